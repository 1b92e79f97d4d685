using System.Collections.Generic;
using System.Drawing;
using System.Data;

namespace PluginInterface.Settings
{
    /// <summary>
    /// Class that holds all the data.
    /// </summary>
    public class Configuration
    {
        #region private datamembers

        /// <summary>
        /// The role id.
        /// </summary>
        private int intRoleId = int.MinValue;

        /// <summary>
        /// User code of the user.
        /// </summary>
        private string strUserCode = string.Empty;

        /// <summary>
        /// Password of the user.
        /// </summary>
        private string strPassword = string.Empty;

        /// <summary>
        /// IP of the user.
        /// </summary>
        private string strTrasIp = string.Empty;

        /// <summary>
        /// Location of the user.
        /// </summary>
        private string strLocation = string.Empty;

        /// <summary>
        /// Stores session key
        /// </summary>
        private string strSessionKey = string.Empty;

        /// <summary>
        /// Stores venue permissions
        /// </summary>
        private string VenuePermissions = string.Empty;

        /// <summary>
        /// Errorcode
        /// </summary>
        private Dictionary<int, string> m_Errorcode = new Dictionary<int, string>();

        /// <summary>
        /// Stores client mapping type.
        /// </summary>
        private string strClientMappingType = string.Empty;

        /// <summary>
        /// Stores client details
        /// </summary>
        private DataTable dtClientDetails = new DataTable();

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc1 = "";

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc2 = "";

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc3 = "";

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc4 = "";

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc5 = "";

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        private string strmisc6 = "";

        /// <summary>
        /// Stores smtp host
        /// </summary>
        private string strSmtpHost = "";

        /// <summary>
        /// Stores user id
        /// </summary>
        private string strUserID = "";

        /// <summary>
        /// Stores mail password.
        /// </summary>
        private string strMailPassword = "";

        /// <summary>
        /// true if selected outlook relay
        /// </summary>
        private bool bOutlookFlag = false;

        /// <summary>
        /// Stores send mail address.
        /// </summary>
        private string strSendMailAddress = "";

        /// <summary>
        /// Application icon.
        /// </summary>
        private Image Icon;

        #endregion private datamembers

        #region Property

        /// <summary>
        /// Send Mail Address
        /// </summary>
        public string SendMailAddress
        {
            get { return strSendMailAddress; }
            set { strSendMailAddress = value; }
        }

        /// <summary>
        /// Outlook Flag
        /// </summary>
        public bool OutlookFlag
        {
            get { return bOutlookFlag; }
            set { bOutlookFlag = value; }
        }

        /// <summary>
        /// Mail password
        /// </summary>
        public string MailPassword
        {
            get { return strMailPassword; }
            set { strMailPassword = value; }
        }

        /// <summary>
        /// Mail userID
        /// </summary>
        public string MailUserID
        {
            // Backed by strUserID, which holds the mail login. It is separate from UserCode, the
            // trading user.
            get { return strUserID; }
            set { strUserID = value; }
        }

        /// <summary>
        /// SMTP Host
        /// </summary>
        public string SmtpHost
        {
            get { return strSmtpHost; }
            set { strSmtpHost = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc6
        {
            get { return strmisc6; }
            set { strmisc6 = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc5
        {
            get { return strmisc5; }
            set { strmisc5 = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc4
        {
            get { return strmisc4; }
            set { strmisc4 = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc3
        {
            get { return strmisc3; }
            set { strmisc3 = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc2
        {
            get { return strmisc2; }
            set { strmisc2 = value; }
        }

        /// <summary>
        /// Miscellaneous.
        /// </summary>
        public string Misc1
        {
            get { return strmisc1; }
            set { strmisc1 = value; }
        }

        /// <summary>
        /// User code
        /// </summary>
        public string UserCode
        {
            get { return strUserCode; }
            set { strUserCode = value; }
        }

        /// <summary>
        /// Password
        /// </summary>
        public string Password
        {
            get { return strPassword; }
            set { strPassword = value; }
        }

        /// <summary>
        /// Role ID
        /// </summary>
        public int RoleId
        {
            get { return intRoleId; }
            set { intRoleId = value; }
        }

        /// <summary>
        /// Transaction IP
        /// </summary>
        public string TransactionIp
        {
            get { return strTrasIp; }
            set { strTrasIp = value; }
        }

        /// <summary>
        /// Location
        /// </summary>
        public string Location
        {
            get { return strLocation; }
            set { strLocation = value; }
        }

        /// <summary>
        /// Venue session key.
        /// </summary>
        public string SessionKey
        {
            get { return strSessionKey; }
            set { strSessionKey = value; }
        }

        /// <summary>
        /// Application Icon.
        /// </summary>
        public Image AppIcon
        {
            get { return Icon; }
            set { Icon = value; }
        }

        /// <summary>
        /// Sets or gets permissions.
        /// </summary>
        public string Permissions
        {
            get { return VenuePermissions; }
            set { VenuePermissions = value; }
        }

        /// <summary>
        /// Sets or gets the error code
        /// </summary>
        public Dictionary<int, string> Errorcode
        {
            // Gives out the live dictionary, so a plugin's Add or Remove changes the host's error
            // table.
            get { return m_Errorcode; }
            set { m_Errorcode = value; }
        }

        /// <summary>
        /// Backed by the private int declared at the end of the class. It starts at 0 because it
        /// has no initial value, unlike the int.MinValue convention used for RoleId.
        /// </summary>
        public int getsetRMS_MARGIN_LOSS
        {
            get
            {
                return RMS_MARGIN_LOSS;
            }
            set
            {
                RMS_MARGIN_LOSS = value;
            }
        }
        public int getsetRMS_SQUARE_OFF
        {
            get
            {
                return RMS_SQUARE_OFF;
            }
            set
            {
                RMS_SQUARE_OFF = value;
            }
        }

        public int getsetRMS_CANCEL_ORDER
        {
            get
            {
                return RMS_CANCEL_ORDER;
            }
            set
            {
                RMS_CANCEL_ORDER = value;
            }
        }

        /// <summary>
        /// Sets or gets clientMappingType
        /// </summary>
        public string ClientMappingType
        {
            get { return strClientMappingType; }
            set { strClientMappingType = value; }
        }

        /// <summary>
        /// Sets or gets client details.
        /// </summary>
        public DataTable ClientDetails
        {
            // Gives out the live table, so rows a caller adds or removes change the shared
            // configuration.
            get { return dtClientDetails; }
            set { dtClientDetails = value; }
        }
        #endregion Property

        private int RMS_MARGIN_LOSS;
        private int RMS_SQUARE_OFF;
        private int RMS_CANCEL_ORDER;
    }
}
