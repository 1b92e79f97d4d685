/*
 * Read access to price bars by position, plus time and count.
 */
namespace Charts {
    interface IPriceData {
        float Close(int pos);
        int Count();
        float High(int pos);
        float Low(int pos);
        float Open(int pos);
        int Time(int pos);
        float Volume(int pos);
    }
}
