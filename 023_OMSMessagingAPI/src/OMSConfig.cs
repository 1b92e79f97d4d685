/*
 * Loads OMSConfig.xml from the application's base folder once, on the first getInstance call, and
 * keeps it as an XmlDocument that every getter queries by child element name. Core settings go
 * through getRequired, which throws InvalidOperationException on a missing or blank element.
 * Numbers, booleans and the encoding are parsed on each call, so a malformed value fails at that
 * getter, not at load. Topic getters go through getValue and return null instead.
 */
using System;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;

namespace OMSMessagingAPI
{
    /// <summary>
    /// Settings of the API, one instance per process (the one OMSAPI.init takes). Values come
    /// from OMSConfig.xml in the program folder: one element per setting, named as its getter
    /// without get/is. A topic getter returns null when its element is absent or empty, which the
    /// services read as "use the default topic".
    /// </summary>
    public class OMSConfig
    {
        public const string FILE_NAME = "OMSConfig.xml";
        /// <summary>
        /// Created lazily; if loading throws, it stays null and the next getInstance call tries the
        /// file again.
        /// </summary>
        private static OMSConfig omsConfig;
        private static readonly Object objlock = new Object();
        private readonly XmlDocument settings = new XmlDocument();

        /// <summary>
        /// Private, so getInstance is the only way in; Load throws for a missing file or malformed
        /// XML.
        /// </summary>
        private OMSConfig(string path)
        {
            settings.Load(path);
        }

        public static OMSConfig getInstance()
        {
            // The lock makes concurrent first calls share one load and one instance.
            lock (objlock)
            {
                if (omsConfig == null)
                {
                    omsConfig = new OMSConfig(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, FILE_NAME));
                }
                return omsConfig;
            }
        }

        private String getValue(String name)
        {
            // The name is an XPath relative to the root element, so only a direct child with that
            // name matches.
            XmlNode node = settings.DocumentElement.SelectSingleNode(name);
            // Whitespace-only text counts as unset: <TimeOut>  </TimeOut> gives null, while
            // <TimeOut> 30 </TimeOut> gives "30".
            if (node == null || node.InnerText.Trim().Length == 0)
            {
                return null;
            }
            return node.InnerText.Trim();
        }

        private String getRequired(String name)
        {
            String value = getValue(name);
            if (value == null)
            {
                throw new InvalidOperationException(name + " is not set in " + FILE_NAME);
            }
            return value;
        }

        public String getProviderURL() { return getRequired("ProviderURL"); }
        /// <summary>
        /// Invariant culture keeps parsing independent of the machine's locale; a non-integer value
        /// throws FormatException, and one beyond int range throws OverflowException.
        /// </summary>
        public int getTransporteID() { return int.Parse(getRequired("TransporteID"), CultureInfo.InvariantCulture); }
        public long getTimeOut() { return long.Parse(getRequired("TimeOut"), CultureInfo.InvariantCulture); }
        public long getRptTimeOut() { return long.Parse(getRequired("RptTimeOut"), CultureInfo.InvariantCulture); }
        /// <summary>
        /// bool.Parse accepts True or False in any letter case, but not 1 or yes.
        /// </summary>
        public bool isEncoding() { return bool.Parse(getRequired("Encoding")); }
        public bool isMultiThread() { return bool.Parse(getRequired("MultiThread")); }
        /// <summary>
        /// The value is an encoding name such as utf-8; an unknown name throws ArgumentException.
        /// </summary>
        public Encoding getUnicodeEncoding() { return Encoding.GetEncoding(getRequired("UnicodeEncoding")); }
        public bool PassWordEncription { get { return bool.Parse(getRequired("PassWordEncription")); } }
        public String getEAPIReqTopic() { return getRequired("EAPIReqTopic"); }

        public String getFeAdminTopic() { return getValue("FeAdminTopic"); }
        public String getAsReqTopic() { return getValue("AsReqTopic"); }
        public String getNewOrdTopic() { return getValue("NewOrdTopic"); }
        public String getModOrdTopic() { return getValue("ModOrdTopic"); }
        public String getCancelOrdTopic() { return getValue("CancelOrdTopic"); }
        public String getReportReqTopic() { return getValue("ReportReqTopic"); }
        public String getOtrReqTopic() { return getValue("OtrReqTopic"); }
        public String getRiskReqTopic() { return getValue("RiskReqTopic"); }
        public String getCliRectTopic() { return getValue("CliRectTopic"); }
        public String getOnLineOrderTopic() { return getValue("OnLineOrderTopic"); }
        public String getOnLineQueryTopic() { return getValue("OnLineQueryTopic"); }
        public String getOnGeneralQueryTopic() { return getValue("OnGeneralQueryTopic"); }
        public String getNestedOrdTopic() { return getValue("NestedOrdTopic"); }
        public String getProductConversionTopic() { return getValue("ProductConversionTopic"); }
        public String getProductConversionCancelTopic() { return getValue("ProductConversionCancelTopic"); }
        public String getNewOfflineOrdTopic() { return getValue("NewOfflineOrdTopic"); }
        public String getMfyOfflineOrdTopic() { return getValue("MfyOfflineOrdTopic"); }
        public String getCanOfflineOrdTopic() { return getValue("CanOfflineOrdTopic"); }
        public String getRmsRptReqTopic() { return getValue("RmsRptReqTopic"); }
        public String getSquareOffOrdTopic() { return getValue("SquareOffOrdTopic"); }
        public String getPossitionMaintananceTopic() { return getValue("PossitionMaintananceTopic"); }
        public String getMarginReqTopic() { return getValue("MarginReqTopic"); }
    }
}
