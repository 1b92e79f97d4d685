/*
 * Shared definitions. ServerType holds connection settings such as addresses, ports and proxy.
 * LogType is the severity passed to pLogger.WriteLine. MsgFieldType lists field encodings.
 * UpdateMessage is a callback that receives message-area text and order updates.
 */
using System.Windows.Forms;

namespace SubscribSymbols.gclass
{
    public struct ServerType
    {
        public string m_conntype;
        public string m_connprotocol;
        public string m_serverip;
        public int m_serverport;
        public bool m_bProxy;
        public string m_proxyip;
        public int m_proxyport;
        public string m_webservice;
        public string m_downloadcenter;
        public string m_transip;
        public int m_TCPport;
        public int m_UDPport;
        public int m_HTTPport;
        public string m_SecondaryTransIP;
    }
    public enum LogType
    {
        /// <summary>
        /// Numbering starts at 1, so Warning is 2 and Error is 3.
        /// </summary>
        Info = 1,
        Warning,
        Error
    };

    public enum MsgFieldType
    {
        /// <summary>
        /// Numbering starts at 1, and the unnumbered members go up by one, so FINTEGER is 3 and
        /// FALPHANUMERIC is 7.
        /// </summary>
        FNUMERIC = 1,
        FSIGNEDNUMERIC = 2,
        FINTEGER,
        FLONGINTEGER,
        FSIGNEDINTEGER,
        FBINARY,
        FALPHANUMERIC
    };
    public interface UpdateMessage
    {
        void UpdateMessageArea(SubscribSymbols.MarketWatch.MsgStruct Message);
        void UpdateForRejectedPoolSellOrderFromWrapperClass(OrderInfo objorderinfo);
        void UpdateForSquareOffOrderFromWrapperClass(OrderInfo objorderinfo);
    }
}
