/*
 * Extends System.Timers.Timer so each timer carries an integer ID set alongside its interval.
 */
namespace SubscribSymbols.gclass
{
    public class CTimer : System.Timers.Timer
    {
        public int nTimerID = -1;

        //--------------------------------------------------------------
        public CTimer(int a_nID, int nInterval)
        {
            nTimerID = a_nID;
            // Interval is in milliseconds; zero or negative values make the base setter throw.
            this.Interval = nInterval;
            

        }

    }
}
