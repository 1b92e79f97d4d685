/*
 * Plain holder of one chosen instrument's descriptive fields as strings, each starting empty so
 * readers see no null unless a caller assigns one.
 */
namespace SubscribSymbols.gclass
{
    public class SelectedSymbol
    {
        public string strExchange="";
        public string strSymbol="";
        public string strSeries="";
        public string strInstType="";
        public string strExpDate="";
        public string strStrike="";
        public string strOptType="";
        public string strVenuScripCode="";
        public string strSector="";
        public string strCompanyName="";
        public string strUserCode="";
        public string strProductType="";
        public string ISIN="";      
        
    }
}
