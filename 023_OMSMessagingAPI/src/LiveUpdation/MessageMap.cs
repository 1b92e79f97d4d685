/*
 * Holds one message as four name-to-value dictionaries, split by value type (int, string, bool,
 * double), plus loose values: a DTO type string, topic, reply destination, report type, result
 * DataSet, error code, message text, error category and three misc strings. Every member is a
 * plain read/write property over a field, with no checks and no derived values, so whatever a
 * caller stores comes back unchanged. The dictionaries are public as fields and also through the
 * Set* properties, and both refer to the same instance until a setter replaces it.
 */
using OMSMessagingAPI.Messages;
using System;
using System.Collections.Generic;
using System.Data;
namespace OMSMessagingAPI.LiveUpdation
{
    public class MessageMap
    {

       /// <summary>
       /// Each dictionary starts empty rather than null, so entries can be added at once; assigning
       /// through a property replaces the instance that the matching public field then refers to.
       /// </summary>
       public Dictionary<String, int> intMap = new Dictionary<string, int>();
       public Dictionary<String, String> stringMap = new Dictionary<string, string>();
       public Dictionary<String, Boolean> boolMap = new Dictionary<string, bool>();
       public Dictionary<String, double> DoubleMap = new Dictionary<string, double>();
        private String Dtotype = String.Empty;
        private String OMSTopic = String.Empty;
        private object ReplyDestnation;

	/// <summary>
	/// Starts as an empty DataSet, so Result is non-null until a caller assigns null.
	/// </summary>
	private DataSet dsResult = new DataSet() ;

        
        
        
        
	/// <summary>
	/// Reads int.MinValue until ErrorCode is assigned, so a 0 here was set by a caller and is not
	/// the default.
	/// </summary>
	private int intErrorCode =int.MinValue;


        private String ReportType = String.Empty;


        private String strMessage = String.Empty;


        private String strErrorCategory = String.Empty;


        /// <summary>
        /// EnableReply and SetGetQueueTopic both start true; the string members start empty and the
        /// reply destination null.
        /// </summary>
        private Boolean boolReply = true;


        private Boolean QueueTopic = true;

        private String misc1 = "";
        private String misc2 = "";
        private String misc3 = "";


        public Dictionary<string, int> SetInt
        {
            get { return intMap; }
            set { intMap = value; }    
        }

        public Dictionary<string, string> SetString
        {
            get { return stringMap; }
            set { stringMap = value; }
        }
        
        public Dictionary<string, bool> SetBool
        {
            get { return boolMap; }
            set { boolMap = value; }
        }

        public Dictionary<string, double> SetDouble
        {
            get { return DoubleMap; }
            set { DoubleMap = value; }
        }


        public String SetGetDtotype
        {
            get { return Dtotype; }
            set { Dtotype = value; }
        }

        public String SetOmsTopc
        {
            get { return this.OMSTopic; }
            set { this.OMSTopic = value; }

        }

        public DataSet Result
        {
            get { return dsResult; }
            set { dsResult = value; }
        }

        public int ErrorCode
        {
            get { return intErrorCode; }
            set { intErrorCode = value; }

        }


        public String setgetReportType
        {
            get { return ReportType; }
            set { ReportType = value; }
        }



        public String Message
        {
            get { return strMessage; }
            set { strMessage = value; }
        }


        public String ErrorCategory
        {
            get { return strErrorCategory; }
            set { strErrorCategory = value; }
        }

        public Boolean EnableReply
        {
            get { return boolReply; }
            set { boolReply = value; }
        }

        public bool SetGetQueueTopic
        {
            get { return QueueTopic; }
            set { QueueTopic = value; }

        }

        public object SetGetReplyDestnation
        {
            get { return ReplyDestnation; }
            set { ReplyDestnation = value; }
        }

        public String SetGetmisc1
        {
            get { return misc1; }
            set { misc1 = value; }
        }

        public String SetGetmisc2
        {
            get { return misc2; }
            set { misc2 = value; }
        }

        public String SetGetmisc3
        {
            get { return misc3; }
            set { misc3 = value; }
        }
    }
}
