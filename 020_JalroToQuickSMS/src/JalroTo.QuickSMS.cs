/*
 * Sends SMS through an HTTP gateway and turns its XML replies into result objects. SMSClient keeps
 * one account's credentials and endpoint URLs. A send to one number goes out as a GET query.
 * Arrays of numbers or Message objects are flattened into one multi-line text and posted by
 * csvUpload, which also handles a CSV file read from disk. Group sends and group listing post form
 * bodies to their own endpoints. SetProxy changes state that every later request on the instance
 * reads, so call it before sending.
 */
using System;
using System.Xml;
using System.Text;
using System.Net;
using System.Web;
namespace JalroTo.QuickSMS
{
    /// <summary>
    /// Holds one account's credentials and endpoint URLs. The only state that changes after
    /// construction is the proxy pair, which every request reads.
    /// </summary>
    public class SMSClient
    {
        #region Private Member Variable
        private string sUserName;
        private string sPassword;
        private string sSenderid;
        /// <summary>
        /// Set together with useProxy by SetProxy, and never cleared afterwards, so a proxy stays
        /// in force for the rest of the instance's life.
        /// </summary>
        private WebProxy proxy = null;
        private bool useProxy = false;
        /// <summary>
        /// Each endpoint is built once in the constructor by appending a fixed path to Gateway.
        /// </summary>
        private string URL_SMS;
        private string URL_CSVUPLOAD;
        private string URL_BALANCE;
        private string URL_GETGROUP;
        private string URL_GROUPMSG;
        // Base address of the gateway, from the host's config. Read once: under Mono the first
        // HttpUtility.UrlEncode swaps in System.Web's configuration, after which app settings are empty.
        private static readonly string Gateway = System.Configuration.ConfigurationManager.AppSettings["QuickSMSGateway"] ?? "http://gateway.example";


        #endregion

        #region constructors

        /// <summary>
        /// Stores the credentials exactly as given, with no checks. The password is URL-encoded at
        /// each use, not here.
        /// </summary>
        public SMSClient(string UserCode, string Password, string Senderid)
        {
            sUserName = UserCode;
            sPassword = Password;
            sSenderid = Senderid;
            URL_SMS = Gateway + "/SMS/rest/sms";
            URL_CSVUPLOAD = Gateway + "/SMS/rest/fileupload";
            URL_BALANCE = Gateway + "/SMS/rest/balance";
            URL_GETGROUP = Gateway + "/SMS/rest/grouplist";
            URL_GROUPMSG = Gateway + "/SMS/rest/groupmessage";

        }


        #endregion


        #region Public Functions

        /// <summary>
        /// Send Simple SMS using single mobile number and message body.
        /// </summary>
        /// <param name="MobileNumber">Mobile Number</param>
        /// <param name="Message">Message Body</param>
        public Response Send(string MobileNumber, string Message)
        {
            // Any exception, including network errors rethrown by sendGetRequest, becomes
            // ErrorCode -1 with the exception text and a null RequestId. Callers therefore check
            // ErrorCode instead of catching.
            Response GetResponse;
            try
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(@"?");
                // Parameters follow a leading '?' and each ends with '&' except the last. Only the
                // password and message are URL-encoded.
                sb.Append(@"destination=" + MobileNumber + "&");

                sb.Append(@"usercode=" + sUserName + "&");

                sb.Append(@"password=" + HttpUtility.UrlEncode(sPassword) + "&");
                sb.Append(@"message=" + HttpUtility.UrlEncode(Message) + "&");
                sb.Append(@"senderid=" + sSenderid + "");
                // For example, number 123 and message "hi there" give URL_SMS +
                // "?destination=123&usercode=...&password=...&message=hi+there&senderid=...".
                string qsmsresponse = sendGetRequest(URL_SMS + sb.ToString());

                GetResponse = getResponse(qsmsresponse, "sms");
            }
            catch (Exception ex)
            {
                GetResponse = new Response(-1, ex.Message, null);
            }
            return GetResponse;
        }

        /// <summary>
        /// Sending SMS to a multiple mobile numbers and single message body.
        /// </summary>
        /// <param name="MobileNumbers">Array of Mobile Number</param>
        /// <param name="Message">Message Body</param>
        /// <returns>Server Response for Request</returns>
        public Response Send(string[] MobileNumbers, string Message)
        {
            // A null array throws on Length inside the try and is reported as ErrorCode -1.
            Response GetResponse;
            try
            {
                // Each number is paired with the same body, in array order. The batch then goes
                // through the Message[] overload, so the whole array becomes one upload rather
                // than one request per number.
                Message[] lMessages = new Message[MobileNumbers.Length];
                int i = 0;
                foreach (string MobileNumber in MobileNumbers)
                {
                    lMessages[i] = new Message(MobileNumber, Message);
                    i++;
                }
                GetResponse = Send(lMessages);
            }
            catch (Exception ex)
            {
                GetResponse = new Response(-1, ex.Message, null);

            }
            return GetResponse;
        }



        /// <summary>
        /// Sending Bulk SMS to multiple mobiles numbers.
        /// </summary>
        /// <param name="Messages">Messages with their mobile numbers</param>
        /// <returns>Server Response for Request</returns>
        public Response Send(Message[] Messages)
        {
            Response GetResponse;
            try
            {
                AddLogEntry("INFO", "Messages.Length" + Messages.Length);
                StringBuilder sb = new StringBuilder();
                foreach (Message wMessage in Messages)
                {
                    // Each message becomes one line: the number, a separator character, then the
                    // body between two copies of another character, ended by CRLF. Two messages
                    // give two such lines in array order.
                    sb.Append(wMessage.MobileNumber).Append(Convert.ToChar(44)).Append(Convert.ToChar(34)).Append(wMessage.MessageBody).Append(Convert.ToChar(34)).Append("\r\n");
                }
                // An empty array gives an empty string, which is still posted.
                GetResponse = csvUpload(sb.ToString());
            }
            catch (Exception ex)
            {
                GetResponse = new Response(-1, ex.Message, null);
            }
            return GetResponse;
        }

        /// <summary>
        /// Method which process Bulk SMS.Here you send more than one numbers with message in string format.
        /// </summary>
        /// <param name="csvFileString">String of mobile numbers with message that you want to send.</param>
        /// <returns>Server Response for Request</returns>
        public Response csvUpload(string csvFileString)
        {

            AddLogEntry("INFO", "csvFileString=" + csvFileString);

            try
            {
                // The whole text is URL-encoded as one value, so its line breaks and separators
                // travel inside the single filestring form field.
                csvFileString = HttpUtility.UrlEncode(csvFileString);
                StringBuilder sb = new StringBuilder();

                // Unlike the GET query in Send, this form body names the account field username
                // and passes the sender id as feedid.
                sb.Append(@"username=" + sUserName + "&");
                sb.Append(@"password=" + HttpUtility.UrlEncode(sPassword) + "&");
                sb.Append(@"filestring=" + csvFileString + "&");
                sb.Append(@"feedid=" + sSenderid);
                string responsecsv = sendPostRequest(URL_CSVUPLOAD, sb.ToString());
                // The 'fileupload' rules in getResponse are the same as the 'sms' ones.
                return getResponse(responsecsv, "fileupload");
            }
            catch (Exception ex)
            {
                return new Response(-1, ex.Message, null);
            }


        }

        /// <summary>
        /// Sending Bulk SMS via CSV file.
        /// </summary>
        /// <param name="CSVFilePath">Path to CSV File</param>
        /// <returns>Server Response for Request</returns>
        public Response Send(string CSVFilePath)
        {
            try
            {
                // The file text is passed on unchanged, so it must already be in the format the
                // gateway expects; csvUpload does no parsing. A missing or unreadable file gives
                // ErrorCode -1.
                string s = System.IO.File.ReadAllText(CSVFilePath);
                return csvUpload(s);
            }
            catch (Exception ex)
            {
                return new Response(-1, ex.Message, null);
            }
        }

        /// <summary>
        /// Sending Group with their respective messages
        /// </summary>
        /// <param name="Group">Group id</param>
        /// <param name="Message">Message to be sent</param>
        /// <returns>Server Response for Request</returns>

        public Response SendToGroup(string Group, string Message)
        {

            try
            {

                // A POST form body, so no leading '?' is added; the empty Append adds nothing.
                StringBuilder sb = new StringBuilder();
                sb.Append(@"");

                sb.Append(@"username=" + sUserName + "&");
                sb.Append(@"password=" + HttpUtility.UrlEncode(sPassword) + "&");
                sb.Append(@"groupid=" + Group + "&");
                sb.Append(@"senderid=" + sSenderid + "&");
                sb.Append(@"message=" + HttpUtility.UrlEncode(Message) + "");
                string response = sendPostRequest(URL_GROUPMSG, sb.ToString());
                // Parsed with the 'sms' rules, so a numeric first attribute on the reply's root
                // counts as success.
                return getResponse(response, "sms");
            }

            catch (Exception ex)
            {
                return new Response(-1, ex.Message, null);
            }


        }

        /// <summary>
        /// Getting All Groups
        /// </summary>
        /// <returns>Group ids</returns>
        public string[] GetGroups()
        {
            // Unlike the Send methods, this one rethrows failures instead of wrapping them in a
            // Response. Callers must catch network and XML errors themselves.
            try
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(@"");

                sb.Append(@"username=" + sUserName + "&");
                sb.Append(@"password=" + HttpUtility.UrlEncode(sPassword));
                string response = sendPostRequest(URL_GETGROUP, sb.ToString());
                XmlDocument xdoc = new XmlDocument();
                // A null resolver stops external resources referenced by the reply from being
                // fetched during LoadXml.
                xdoc.XmlResolver = null;
                xdoc.LoadXml(response);
                // Every GROUPID element anywhere in the reply is collected in document order. With
                // none, a zero-length array is returned, not null.
                XmlNodeList nd = xdoc.GetElementsByTagName("GROUPID");
                string[] group = new string[0];

                if (nd.Count > 0)
                {
                    Array.Resize(ref group, nd.Count);
                    int i = 0;
                    foreach (XmlNode node in nd)
                    {
                        group[i] = node.InnerText;
                        i++;
                    }
                }
                return group;
            }
            catch (Exception ex)
            {

                throw ex;

            }
        }



        private Boolean ChangePassword(string NewPassword)
        {
            return false;
        }

        /// <summary>
        /// Get Current Balance Status
        /// </summary>


        private string GetBalance()
        {
            try
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(@"?");
                sb.Append(@"usercode=" + sUserName + "&");
                sb.Append(@"password=" + sPassword);
                string response = sendGetRequest(URL_BALANCE + sb.ToString());
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return "0";
        }

        /// <summary>
        /// Set and Enable for Proxy
        /// </summary>
        /// <param name="Host">Proxy host</param>
        /// <param name="Port">Proxy port</param>
        public void SetProxy(string Host, int Port)
        {
            // No connection is made here, so a bad host or port shows up only as an error from the
            // next send. This applies to GET and POST requests alike.
            this.useProxy = true;
            this.proxy = new WebProxy(Host, Port);
        }

        #endregion

        #region Private Methods
        /// <summary>
        /// Both service branches apply the same rules. The reply must contain "&lt;RESULT", load as
        /// XML, and the first attribute of its first top-level node must parse as an int. Then
        /// ErrorCode is 0, Message is "Sucess" and RequestId is that text. A non-numeric attribute
        /// gives 2000 with the attribute text as Message. Any other reply gives 2000 with the raw
        /// reply. Any other service name returns ErrorCode 0 with an empty message and id.
        /// </summary>
        private Response getResponse(string response, string service)
        {
            int _value = 0;
            string _message = "";
            string _reqId = "";
            if (service == "sms")
            {
                if (response.Contains("<RESULT"))
                {
                    try
                    {
                        XmlDocument xmlresponse = new XmlDocument();
                        xmlresponse.XmlResolver = null;
                        xmlresponse.LoadXml(response);
                        // If the first node has no attributes, Item(0) returns null and reading
                        // Value throws. The catch below then reports 2000 with the raw reply. The
                        // same happens if the first node is an XML declaration, whose Attributes
                        // is null.
                        string res = xmlresponse.ChildNodes[0].Attributes.Item(0).Value;
                        int _out;
                        // For example, <RESULT id="4521"/> gives ErrorCode 0 and RequestId "4521",
                        // while an attribute value of "abc" gives ErrorCode 2000 with Message
                        // "abc".
                        if (int.TryParse(res, out _out))
                        {
                            _value = 0;
                            _message = "Sucess";
                            _reqId = res;
                        }
                        else
                        {
                            _value = 2000;
                            _message = res;
                        }
                    }
                    catch (Exception)
                    {
                        _value = 2000;
                        _reqId = "";
                        _message = response;
                    }
                }
                else
                {
                    // Plain-text replies, such as the fixed status text from sendGetRequest, land
                    // here unchanged.
                    _value = 2000;
                    _reqId = "";
                    _message = response;
                }
            }
            else if (service == "fileupload")
            {
                if (response.Contains("<RESULT"))
                {
                    try
                    {
                        XmlDocument xmlresponse = new XmlDocument();
                        xmlresponse.XmlResolver = null;
                        xmlresponse.LoadXml(response);
                        string res = xmlresponse.ChildNodes[0].Attributes.Item(0).Value;
                        int _out;
                        if (int.TryParse(res, out _out))
                        {
                            _value = 0;
                            _message = "Sucess";
                            _reqId = res;
                        }
                        else
                        {
                            _value = 2000;
                            _message = res;

                        }
                    }
                    catch (Exception)
                    {
                        _value = 2000;
                        _reqId = "";
                        _message = response;
                    }
                }
                else
                {
                    _value = 2000;
                    _reqId = "";
                    _message = response;
                }
            }
            return new Response(_value, _message, _reqId);
        }


        /// <summary>
        /// Sends postData as a UTF-8 form body and returns the whole response text. ContentLength
        /// is taken from the encoded byte count, not the string length, and must be set before
        /// GetRequestStream opens the body.
        /// </summary>
        private string sendPostRequest(string url, string postData)
        {
            string responseText = "";
            try
            {
                WebRequest req = WebRequest.Create(url);
                req.Method = "POST";
                byte[] sentData = Encoding.UTF8.GetBytes(postData);
                req.ContentType = "application/x-www-form-urlencoded";
                req.ContentLength = sentData.Length;
                // Without SetProxy, POST uses DefaultWebProxy, while sendGetRequest falls back to
                // GetSystemWebProxy.
                if (this.useProxy)
                {
                    req.Proxy = proxy;
                }
                else
                {
                    req.Proxy = WebRequest.DefaultWebProxy;
                }
                System.IO.Stream sendStream = req.GetRequestStream();
                sendStream.Write(sentData, 0, sentData.Length);
                sendStream.Close();
                // For HTTP error statuses GetResponse throws WebException. This is rethrown, so
                // Send and SendToGroup turn it into -1 and GetGroups passes it on.
                WebResponse res = req.GetResponse();
                sendStream = res.GetResponseStream();
                System.IO.StreamReader sr = new System.IO.StreamReader(sendStream);
                responseText = sr.ReadToEnd();
                sr.Close();
                sendStream.Close();
                res.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return responseText;
        }

        private string sendGetRequest(string url)
        {
            string responseText = "";
            try
            {
                HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
                HttpWebResponse resp = null;

                if (this.useProxy)
                {
                    req.Proxy = proxy;
                }
                else
                {
                    req.Proxy = WebRequest.GetSystemWebProxy();
                }
                // The using block disposes the response once the switch finishes.
                using (resp = (HttpWebResponse)req.GetResponse())
                switch (resp.StatusCode)
                {
                    // Only 200 OK reads the body, with any "<br>" removed before parsing. Other
                    // non-error statuses return a fixed text without "<RESULT", so getResponse
                    // reports 2000 with that text.
                    case HttpStatusCode.OK:
                        var receiveStream = resp.GetResponseStream();
                        var encode = System.Text.Encoding.UTF8;
                        var readStream = new System.IO.StreamReader(receiveStream, encode);
                        responseText = readStream.ReadToEnd();
                        responseText = responseText.Replace("<br>", "");
                        break;
                    default:
                        responseText = String.Format("Unable to read response content. StatusCode={0}.", resp.StatusCode);
                        break;
                }
                resp.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return responseText;
        }

        private void AddLogEntry(string Type, string Msg)
        {
        }
        #endregion

    }

    /// <summary>
    /// Holds one recipient and body. The default constructor sets both to empty strings; the other
    /// stores whatever is passed, null included, and a null body adds nothing to the upload line.
    /// </summary>
    public class Message
    {
        #region Private Member Variable
        private string sMobileNumber;
        private string sMessage;
        #endregion

        #region constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public Message()
        {
            sMobileNumber = "";
            sMessage = "";
        }

        /// <summary>
        /// Parameterized Constructor for Message with string
        /// </summary>
        /// <param name="mobileNumber">Mobile Number</param>
        /// <param name="messageBody">Message String</param>
        public Message(string mobileNumber, string messageBody)
        {
            sMobileNumber = mobileNumber;
            sMessage = messageBody;
        }

        #endregion

        #region Public Properties
        /// <summary>
        /// Get or Set Property for Mobile Number
        /// </summary>
        public string MobileNumber
        {
            get { return sMobileNumber; }
            set { sMobileNumber = value; }
        }

        /// <summary>
        /// Get or Set Property for Message Text
        /// </summary>
        public string MessageBody
        {
            get { return sMessage; }
            set { sMessage = value; }
        }
        #endregion
    }

    /// <summary>
    /// Result of every SMSClient send. 0 means success, with the gateway's number in RequestId.
    /// 2000 means a reply that was not a numeric success, and RequestId is empty. -1 means an
    /// exception on the client side, and RequestId is null. Only code in this assembly can create
    /// one, and it never changes afterwards.
    /// </summary>
    public class Response
    {
        private int _errorCode;
        private string _errormsg;
        private string _reqId;

        internal Response(int errorCode, string errorMessage, string requestId)
        {
            _errorCode = errorCode;
            _errormsg = errorMessage;
            _reqId = requestId;
        }

        /// <summary>
        /// Resposed Error Code
        /// </summary>
        public int ErrorCode
        {
            get { return _errorCode; }
        }

        /// <summary>
        /// Response Message
        /// </summary>
        public string Message
        {
            get { return _errormsg; }
        }

        /// <summary>
        /// Request ID
        /// </summary>
        public string RequestId
        {
            get { return _reqId; }
        }
    }

}
