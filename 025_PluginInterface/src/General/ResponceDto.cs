using System;
using System.Xml.Serialization;
using System.Data;

namespace PluginInterface.General
{
    /// <summary>
    /// Responce Message object
    /// </summary>
    public class ResponceDto
    {
        /// <summary>
        /// sets or gets the results
        /// </summary>
        private DataSet dsResult = new DataSet();

        /// <summary>
        /// Error code
        /// </summary>
        private int intErrorCode = int.MinValue;

        /// <summary>
        /// Report Type
        /// </summary>
        private string ReportType = string.Empty;

        /// <summary>
        /// Stores the message.
        /// </summary>
        private string strMessage = string.Empty;

        /// <summary>
        /// Category of error
        /// </summary>
        string strErrorCategory = string.Empty;

        /// <summary>
        /// gets and sets Result set.
        /// </summary>
        public DataSet Result
        {
            // Gives out the same DataSet instance, so a caller's changes show up in this response.
            get { return dsResult; }
            set { dsResult = value; }
        }

        /// <summary>
        /// Error Code
        /// </summary>
        public int ErrorCode
        {
            get { return intErrorCode; }
            set { intErrorCode = value; }
        }

        /// <summary>
        /// sets and gets reportType
        /// </summary>
        public string setgetReportType
        {
            get { return ReportType; }
            set { ReportType = value; }
        }

        /// <summary>
        /// returns messgae.
        /// </summary>
        public string Message
        {
            get { return strMessage; }
            set { strMessage = value; }
        }

        /// <summary>
        /// sets and gets error category
        /// </summary>
        public string ErrorCategory
        {
            get { return strErrorCategory; }
            set { strErrorCategory = value; }
        }
    }
}
