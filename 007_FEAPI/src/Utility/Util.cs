/*
 * Static helpers for the API: they build MDSMsg objects for errors, login and subscription
 * acknowledgement, report the assembly version, render a Config as text, and load overrides for
 * Config from an XML file. The error helper also encodes its message, giving RvConnection failure
 * bytes to return instead of throwing. ReadCustomConfiguration maps XML attribute names onto
 * Config properties by reflection and converts each value according to the property's type.
 */
using System;
using System.Text;
using System.Net.Sockets;
using System.Reflection;
using System.IO;
using System.Xml;
using FEAPI.Common;
using FEAPI.Connections;

namespace FEAPI.Utility
{
	public class Util
	{	
        
		/// <summary>
		/// Returns the error as a message object, with the same two error fields that
		/// MakeErrorMessageBytes encodes.
		/// </summary>
		internal static MDSMsg RequestFailedMessage(int errorcode, string description)
		{
			MDSMsg msg = new MDSMsg();
			msg.addField(MDSFields.ERROR_CD, errorcode);
			msg.addField(MDSFields.ERROR_TEXT, description);
			return msg;
		}
        internal static byte[] MakeErrorMessageBytes(int errorcode, string description)
        {
            MDSMsg errormsg = new MDSMsg();
            errormsg.addField(MDSFields.ERROR_CD, errorcode);
            errormsg.addField(MDSFields.ERROR_TEXT, description);
            // Encodes with CodecImp and drops the first four bytes of the result, the same trim
            // RvConnection.Connect applies to a reply, so error bytes and replies are trimmed
            // alike.
            CodecImp encoder = new CodecImp();
            byte[] b = encoder.encodeData(errormsg);
            byte[] bytes = new byte[b.Length - 4];
            Buffer.BlockCopy(b, 4, bytes, 0, (bytes.Length));
            return bytes;
        }
		internal static MDSMsg CreateInitSessionRequest(Config pConfig)
		{
			MDSMsg msg = new MDSMsg();
			// The login request carries the protocol version and user code from the config, plus a
			// fixed send subject.
			msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);			
			msg.addField(MDSFields.MSG_TYPE, "LOGIN");
			msg.addField(MDSFields.GEN_MESSAGE_1, pConfig.APIProtocolVersion);
			msg.addField(MDSFields.USERNAME, pConfig.UserCode);
			msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.0");
			return msg;
		}
		internal static MDSMsg CreateSuccessfulSubscription()
		{
			MDSMsg msg = new MDSMsg();
			msg.addField(MDSFields.REQ_TYPE, MDSRequestType.SUBSCRIBE);
			msg.addField(MDSFields.GEN_MESSAGE_1, "SUBSCRIPTION SUCCESS");
			return msg;
		}
		internal static Version GetFEAPIVersion()
		{
			// Reads the version of the assembly containing this code, not of the calling
			// application.
			Assembly asm = Assembly.GetExecutingAssembly();
			AssemblyName name = asm.GetName();
			Version version = name.Version;
			return version;
		}
        internal static string GetConfigToString(Config pConfig)
        {
            // Builds one CRLF-separated line per setting in a fixed order, each value written
            // through its ToString result.
            StringBuilder value = new StringBuilder();
            value.Append("---------Config Values---------");
            value.Append("\r\n  APIProtocolVersion:" + pConfig.APIProtocolVersion);
            value.Append("\r\n  ErrorLogLevel:" + pConfig.ErrorLogLevel);
            value.Append("\r\n ConnectionClass:" + pConfig.ConnectionClass);
            value.Append("\r\n  HelperConnectionClass:" + pConfig.HelperConnectionClass);
            value.Append("\r\n  HostNameOrAddress:" + pConfig.HostNameOrAddress);
            value.Append("\r\n  LocalEndPort:" + pConfig.LocalEndPort);
            value.Append("\r\n  RemoteEndPort:" + pConfig.RemoteEndPort);
            value.Append("\r\n  ConnectionTimeOut:" + pConfig.ConnectionTimeOut);
            value.Append("\r\n  UserCode:" + pConfig.UserCode);
            value.Append("\r\n  SessionName:" + pConfig.SessionName);
            value.Append("\r\n  RvDaemonName:" + pConfig.RvDaemonName);
            value.Append("\r\n  RvNetworkName:" + pConfig.RvNetworkName);
            value.Append("\r\n  RvServiceName:" + pConfig.RvServiceName);

            value.Append("\r\n  MessagePublishingThread:" + pConfig.MessagePublishingThread);
            value.Append("\r\n  UseConnectionPacketQueue:" + pConfig.UseConnectionPacketQueue);

            value.Append("\r\n  MessageTimeOut:" + pConfig.MessageTimeOut);
            value.Append("\r\n  InActivityPollInterval:" + pConfig.InActivityPollInterval);
            value.Append("\r\n  InActivityPingCount:" + pConfig.InActivityPingCount);
            value.Append("\r\n  RetryInterval:" + pConfig.RetryInterval);
            value.Append("\r\n  RetryCount:" + pConfig.RetryCount);

            value.Append("\r\n  EnableNetworkCache:" + pConfig.EnableNetworkCache);
            value.Append("\r\n  MaxNetworkCacheCount:" + pConfig.MaxNetworkCacheCount);
            value.Append("\r\n  NetworkCacheScavengePercentage:" + pConfig.NetworkCacheScavengePercentage);
            value.Append("\r\n  TraceSubject:" + pConfig.TraceSubject);
            
            value.Append("\r\n  DisableFERequestLog:" + pConfig.DisableFERequestLog);
            value.Append("\r\n  LogSubscriptionState:" + pConfig.LogSubscriptionState);
            value.Append("\r\n  UseProxy:"+ pConfig.UseProxy);
            value.Append("\r\n  ProxyPort:" + pConfig.ProxyPort);
            value.Append("\r\n  ProxyServer:" + pConfig.ProxyServer);
            

            return value.ToString();
        }
		
		public static readonly string ADDRESS_HTTP = "http://";
        
		#region ReadCustomConfiguration
        internal static void ReadCustomConfiguration(ref Config pConfig)
        {
            FileLogger Logger = FileLogger.getInstance();
            try
            {
                // Properties are looked up by exact, case-sensitive attribute name among Config's
                // public properties; unknown names are skipped.
                Type config = typeof(FEAPI.Config);
                string strProp = "";
                Config cfg = pConfig;
                if (cfg == null)
                    return;
                // The path is relative to the process's current directory; when the file is
                // absent, the config is left untouched.
                if (File.Exists(@"./Config/FEAPIConfig.xml"))
                {
                    XmlTextReader rdr = new XmlTextReader("./Config/FEAPIConfig.xml");//Give full path including directory name
                    // With no resolver set, external resources the file refers to are not
                    // resolved.
                    rdr.XmlResolver = null;
                    rdr.MoveToContent();
                    XmlDocument reader = new XmlDocument();
                    // Only the root element's outer XML is loaded, so the XPath below matches only
                    // when that root is named APIConfig.
                    reader.LoadXml(rdr.ReadOuterXml());
                    // Locking the config object keeps threads that lock the same instance from
                    // seeing a half-applied set of values.
                    lock (pConfig)
                    {
                        XmlNode nodeCol = reader.SelectSingleNode("APIConfig/Elements");
                        if (nodeCol != null)
                        {

                            foreach (System.Xml.XmlAttribute node in nodeCol.Attributes)
                            {
                                strProp = node.Name;
                                PropertyInfo pi = config.GetProperty(strProp);
                                if (pi != null)
                                {
                                    if (pi.PropertyType.Equals(Type.GetType("System.Int32")))
                                    {
                                        // Integers apply only when positive: "30" sets 30, while
                                        // "0", "-5" or text that fails to parse leave the current
                                        // value.
                                        int intVal = 0;
                                        int.TryParse(node.Value.ToString(), out intVal);
                                        if (intVal > 0)
                                        {
                                            pi.SetValue(cfg, intVal, null);
                                        }
                                    }
                                    else if (pi.PropertyType.BaseType.FullName.Equals("System.Enum"))
                                    {
                                        // Enum properties receive the parsed integer; text that
                                        // does not parse becomes 0.
                                        int intEnumval = 0;
                                        int.TryParse(node.Value.ToString(), out intEnumval);
                                        pi.SetValue(cfg, intEnumval, null);
                                    }
                                    else if (pi.PropertyType.Equals(Type.GetType("System.String")))
                                    {
                                        // Empty string attributes are ignored, so a string setting
                                        // cannot be cleared from the file.
                                        if (!string.IsNullOrEmpty(node.Value.ToString()))
                                        {
                                            pi.SetValue(cfg, node.Value.ToString(), null);
                                        }
                                    }
                                    else if (pi.PropertyType.Equals(Type.GetType("System.Boolean")))
                                    {
                                        // "1" sets true and "0" sets false; other numbers are
                                        // ignored, but text that does not parse leaves 0 and so
                                        // also sets false.
                                        int intIsDebugLoggingEnabled = 0;
                                        int.TryParse(node.Value.ToString(), out intIsDebugLoggingEnabled);
                                        bool bIsDebugEnabled = false;
                                        if (intIsDebugLoggingEnabled == 1)
                                        {
                                            bIsDebugEnabled = true;
                                        }
                                        if ((intIsDebugLoggingEnabled >= 0) && (intIsDebugLoggingEnabled < 2))
                                        {
                                            pi.SetValue(cfg, bIsDebugEnabled, null);
                                        }
                                    }

                                }

                            }
                        }//close for node
                    }
                    rdr.Close();
                }//file exists
            }
            catch (Exception e)
            {
                // Any failure, such as malformed XML or a failing SetValue, is logged, and the
                // config keeps whatever values were applied before it.
                Logger.Error("Unexpected Exception in ConnectionExpiration Message{0} StackTrace:{1}", new object[] { e.Message, e.StackTrace });
            }
        }
        #endregion
    }
}
