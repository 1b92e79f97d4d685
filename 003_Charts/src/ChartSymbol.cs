/*
 * Declares what a charted symbol must supply: addresses and file names for two kinds of data,
 * numeric tokens and venue, yes/no checks, and a way to get a symbol from a form.
 */
using System.Windows.Forms;

namespace Charts {
    public interface ChartSymbol {
        string GetEODURL(int pos);
        string GetIntradayURL(int pos);
        ChartSymbol GetSymbol(Form form);
        bool CAAllowed();
        int CAToken();
        string GetNameForSavedFile();
        string GetEODFileName();
        bool IsNSEStock();
        int GetToken();
        int GetVenue();

        string GetIntradayHistoryURI();
        string GetIntradayFileName();
    }
}
