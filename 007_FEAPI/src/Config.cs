using System;
using System.IO;

namespace FEAPI
{
	/// <summary>
	/// Connection, retry, logging and cache settings. The timeout and interval setters take seconds
	/// and store milliseconds, while the field defaults are already in milliseconds.
	/// </summary>
	public class Config
	{
		private bool bUsePacketQueue = false;
		private string _definitionFile = "./Config/FIELDS.DEF";
		private string _aPIProtocolVersion = "4.3.17";
		private int _remoteEndPort;
		private int _localEndPort;
		private bool _UseProxy;
		private int _ProxyPort;
		private string _ProxyServer;
		private string _connectionClass = "";
		private string _helperconnectionClass = "";
		private string _param = " ";
		/// <summary>
		/// All intervals and timeouts below are in milliseconds. For example, 10000 is 10 seconds.
		/// </summary>
		private int _inActivityPollInterval = 10000;
		private int _inActivityRetryInterval = 10000;
		private int _inActivityPingCount = 3;
		private int _msgTimeout = 6000;
		private int _retryCount = 10;
		private int _retryInterval = 30000;
		private int _connectionTimeout = 10000;
		private string _hostNameOrAddress = "192.168.29.12";
		private string _sessionname = "FLIP";
		private string _userCode = "";
		
		private bool _logToConsole = false;
		private string _logName = "";
		private int _maxLogFileSize = 1024000;
		private int _maxLogFileCount = 10;
		private LogLevel _logLevel = LogLevel.ERROR;
		private string _traceSubject = "";
		private bool _disableFERequestLog = false;
		private bool _logSubscriptionState = false;
		private TimeSpan _localToServerTimeSpan = new TimeSpan(0);
		private bool _enableSubscriptionCache = true;
		private bool _enableNetworkMsgCache = false;
		private int _maxSubscriptionCacheCount = 25000;
		private int _maxNetworkCacheCount = 500;
		private int _subscriptionCacheScavengePercentage = 40;
		private int _networkCacheScavengePercentage = 40;
		/// <summary>
		/// Both start as NONE, so ConnectionClass stays empty and ValidateConfig throws until
		/// Protocol is set.
		/// </summary>
		private ConnectionProtocol protocol = ConnectionProtocol.NONE;
		private ConnectionProtocol helperProtocol = ConnectionProtocol.NONE;
		private string _rvServiceName = "";
		private string _rvNetworkName = "";
		private string _rvDaemonName = "";
		private MessagePublishingThreadType messagePublishingThread = MessagePublishingThreadType.FeedConnectionThread;
		
		/// <summary> Filename and path of file to save ( or read) the field definition object.
		/// Like below:
		/// Config.DefinitionFile = "C:\\Temp\\Fields.Def"
		/// Only Beldetra can change this, if anyone wants to change this they have
		/// to share this definition with the client. Ususally a standard option is
		/// used
		/// </summary>
		public string DefinitionFile
		{
			get
			{
				return _definitionFile;
			}
			
			set
			{
				// The directory is whatever precedes the last backslash, or the last forward slash
				// if there is no backslash. A bare file name has neither and is rejected. For
				// example, "C:\\Temp\\Fields.Def" gives the directory "C:\\Temp".
				int lastIndex = value.Trim().LastIndexOf("\\");
				if (lastIndex < 0)
				{
					lastIndex = value.Trim().LastIndexOf("/");
				}
				if (lastIndex >= 0)
				{
					//check if directory is correct
					string sFilePath = value.Trim().Substring(0, (lastIndex) - (0));
					// Both the directory and the file itself must exist. When either check fails
					// the setter throws and the old value is kept.
					bool isValid = Directory.Exists(sFilePath);
					if (isValid == false)
					{
						throw new System.ArgumentException("Give a valid DefinitionFile with fullpath.", "DefinitionFile");
					}
					else
					{
						isValid = File.Exists(value);
						if (isValid)
						{
							_definitionFile = value;
						}
						else
						{
                                throw new System.ArgumentException("Give a valid DefinitionFile with fullpath.", "DefinitionFile");
						}
					}
				}
				else
				{
					throw new System.ArgumentException("Give a valid DefinitionFile with fullpath.", "DefinitionFile");
				}
			}
			
		}
		
		/// <summary> Sets the messagepublishingThread property </summary>
		public MessagePublishingThreadType MessagePublishingThread
		{
			get
			{
				return messagePublishingThread;
			}
			
			set
			{
                messagePublishingThread = value;
			}
			
		}
		/// <summary> Connection Protocol you are using to connect like TCP, TIBCO_Rv
		/// TIBCO_Rv connections takes advantage of exisitng TIBCO infrastructure
		/// with normal performance using API we recommend TCP unless you can' afford
		/// some 500 TCP ports for connections.
		/// </summary>
		/// <example>
		/// Config.Protocol = ConnectionProtocol.TCP
		/// 
		/// </example>
		/// <see cref="ConnectionProtocol">
		/// </see>
		public ConnectionProtocol Protocol
		{
			get
			{
				return protocol;
			}
			
			set
			{
				protocol = value;
				// Choosing the protocol also sets the connection type name held in
				// ConnectionClass.
				switch (value)
				{
					
					
					case ConnectionProtocol.TCP: 
						_connectionClass = "FEAPI.Connections.TCPConnection";
						break;
					
					case ConnectionProtocol.UDP: 
						_connectionClass = "FEAPI.Connections.UDPConnection";
						// UDP also switches on the network message cache. Setting
						// EnableNetworkCache after Protocol overrides this, so the order of the
						// two assignments matters.
						_enableNetworkMsgCache = true;
						break;
					
					case ConnectionProtocol.HTTP: 
						_connectionClass = "FEAPI.Connections.HTTPConnection";
						break;
					
					// TIBCO_Rv is accepted only as HelperProtocol.
					case ConnectionProtocol.TIBCO_Rv: 
						throw new System.NotSupportedException("This version of MDSAPI is not supporting TIBCO_Rv as primary connection protocol.");
					
					// NONE and any other value leave ConnectionClass as it was.
					default: 
						break;
					
				}
			}
			
		}
		internal string ConnectionClass
		{
			get
			{
				return _connectionClass;
			}
			
			set
			{
				_connectionClass = value;
			}
			
		}
		/// <summary> Used for opening back channel for communication in hybrid connection protocol model
		/// like UDP and TCP.
		/// TIBCO_Rv currently not supported.
		/// </summary>
		/// <example>
		/// Config.Protocol = ConnectionProtocol.UDP;
		/// Config.HelperProtocol = ConnectionProtocol.TCP;
		/// IConnection oConnection = new APIConnection(Config);
		/// </example>
		public ConnectionProtocol HelperProtocol
		{
			get
			{
				return helperProtocol;
			}
			
			set
			{
				helperProtocol = value;
				// Unlike Protocol, every value other than TCP and TIBCO_Rv throws here, NONE
				// included.
				switch (value)
				{
					case ConnectionProtocol.TCP: 
						_helperconnectionClass = "FEAPI.Connections.TCPConnection";
						break;
					
					case ConnectionProtocol.TIBCO_Rv: 
						_helperconnectionClass = "FEAPI.Connections.RvConnection";
						break;
					
					default: 
						throw new System.ArgumentException("API currently supports TCP and TIBCO_Rv helper protocols only.", "HelperProtocol");
					
				}
			}
			
		}
		/// <summary> This is used internally so you can use this but we
		/// recommend to you built in property for it.
		/// </summary>
		internal string HelperConnectionClass
		{
			get
			{
				return _helperconnectionClass;
			}
			
			set
			{
				_helperconnectionClass = value;
			}
			
		}
		public string Param
		{
			get
			{
				return _param;
			}
			
			set
			{
				_param = value;
			}
			
		}
		/// <summary> This is the beldetra session name you should ask Beldetra this
		/// to change this default.
		/// Configuration specific session name. Usually Feed sessions are restricted
		/// to send certain data, so product server uses different session name to
		/// have access privilages based on this session name.
		/// </summary>
		public string SessionName
		{
			get
			{
				return _sessionname;
			}
			
			set
			{
				_sessionname = value;
			}
			
		}
		/// <summary> No recommendation from Beldetra, this timeout is used for connection
		/// purpose only not used for remote method calling. usually large network
		/// would recommend to keep it higher for normal networks. Card Auth team
		/// had 10 seconds as connection timeout.
		/// </summary>
		public int ConnectionTimeOut
		{
			get
			{
				return _connectionTimeout;
			}
			
			set
			{
				// Seconds in, milliseconds stored. Setting 10 stores 10000, the same as the
				// default.
				_connectionTimeout = value * 1000;
			}
			
		}
		/// <summary> MessageTimeout value is used for getting response for any request from
		/// FE applications. 
		/// </summary>
		public int MessageTimeOut
		{
			get
			{
				return _msgTimeout;
			}
			
			set
			{
				// Seconds in, milliseconds stored. The default 6000 is 6 seconds.
				_msgTimeout = value * 1000;
			}
			
		}
		/// <summary> API will retry establishing connection to FrontEnd after this timeout,
		/// until it's succcessful or there is no RetryCount
		/// </summary>
		/// <example>
		/// Config.RetryInterval = 5; //timeout interval
		/// Config.RetryCount = 5;
		/// if connection goes down API will retry to connect to FrontEnd it's
		/// corresponding backup for 5 * 5 = 25 seconds ( 5 times with 5 seconds).
		/// once it exceeds connection will never succeed unless application restarts.
		/// </example>
		public int RetryCount
		{
			get
			{
				return _retryCount;
			}
			
			set
			{
				// A plain count, not scaled, unlike RetryInterval.
				_retryCount = value;
			}
			
		}
		/// <summary> Retry after this timeout interval, while establishing connection to Frontend
		/// </summary>
		/// <example>
		/// Config.RetryInterval = 5; //timeout interval
		/// Config.RetryCount = 5; // client will retry connection for 5 * 5 = 25seconds
		/// connection goes down API will retry FrontEnd  corresponding Backup for 5 * 5 = 25 seconds
		/// ( 5 times with 5 seconds).
		/// once it exceeds connection will never succeed unless application restarts.
		/// </example>
		public int RetryInterval
		{
			get
			{
				return _retryInterval;
			}
			
			set
			{
				// Seconds in, milliseconds stored. The default 30000 is 30 seconds, and 5 retries
				// at 5 seconds span 25 seconds.
				_retryInterval = value * 1000;
			}
			
		}
		/// <summary> This value is used for checking session with Frontend and to decide
		/// bad network connection. If value is zero then bad network detection
		/// will be disabled.
		/// </summary>
		public int InActivityRetryInterval
		{
			get
			{
				return _inActivityRetryInterval;
			}
			
			set
			{
				// Seconds in, milliseconds stored. Setting 0 stores 0.
				_inActivityRetryInterval = value * 1000;
			}
			
		}
		/// <summary> This the parameter used in bad network detection. This is the wait time
		/// to check if event is idle and we need to send ping message to FrontEnd
		/// to keep connection alive.
		/// </summary>
		public int InActivityPollInterval
		{
			get
			{
				return _inActivityPollInterval;
			}
			
			set
			{
				// Seconds in, milliseconds stored. The default 10000 is 10 seconds.
				_inActivityPollInterval = value * 1000;
			}
			
		}
		/// <summary> You can increase/decrease this pingcount for checking bad network connections.
		/// and this depends on network speed and distance between data center and FrontEnd
		/// if you are planning for disaster recovery.
		/// </summary>
		public int InActivityPingCount
		{
			get
			{
				return _inActivityPingCount;
			}
			
			set
			{
				// A plain count, not scaled.
				_inActivityPingCount = value;
			}
			
		}
		
		/// <summary> This is for TCP protocol connections, give frontend prot number you want to
		/// connect. Right now once connection established between API and frontend
		/// user can't switch connection to back port or to any other. Currently
		/// per product team recommendation is to use port 6000. But they should
		/// open any other port if needed.
		/// </summary>
		public int RemoteEndPort
		{
			get
			{
				return _remoteEndPort;
			}
			
			set
			{
				// Only 0 to 65535 is accepted. ProxyPort and LocalEndPort have no such check.
				if (value < 0 || value > 65535)
				{
					throw new System.ArgumentOutOfRangeException("RemoteEndPort");
				}
				else
				{
					_remoteEndPort = value;
				}
			}
			
		}

        /// <summary> Proxy port given to this property will be used when UseProxy is true  
        /// </summary>
		public int ProxyPort
		{
			get
			{
                return _ProxyPort;
			}
			
			set
			{
                _ProxyPort = value;
			}
			
		}
		/// <summary> This is port where API listens on for connection
		/// dynamically allocated if not given by user.
		/// </summary>
		public int LocalEndPort
		{
			get
			{
				return _localEndPort;
			}
			
			set
			{
				_localEndPort = value;
			}
			
		}
		/// <summary> You can choose one of IPAddressInfo values or you should pass a resolvable
		/// hostname. if there is a DNS issue with client data center, please contact
		/// Beldetra support so they can add host file entry in to Table data (FrontEnd)
		/// </summary>
		public string HostNameOrAddress
		{
			get
			{
				return _hostNameOrAddress;
			}
			
			set
			{
				_hostNameOrAddress = value;
			}
}
        /// <summary> You can choose one of IPAddressInfo values or you should pass a resolvable
        /// hostname. if there is a DNS issue with client data center, please contact
        /// Beldetra support so they can add host file entry in to Table data (FrontEnd)
        /// </summary>
        public string ProxyServer
        {
            get
            {
                return _ProxyServer;
            }

            set
            {
                _ProxyServer = value;
            }
        }
		/// <summary> This is used when using TIBCO_Rv for data transactions not for request/response
		/// using API</summary>
		public string RvServiceName
		{
			get
			{
				return _rvServiceName;
			}
			
			set
			{
				_rvServiceName = value;
			}
			
		}
		/// <summary> This is used when using TIBCO_Rv for data transactions not for request/response
		/// using API</summary>
		public string RvNetworkName
		{
			get
			{
				return _rvNetworkName;
			}
			
			set
			{
				_rvNetworkName = value;
			}
			
		}
		/// <summary> This is used when using TIBCO_Rv for data transactions not for request/response
		/// using API</summary>
		public string RvDaemonName
		{
			get
			{
				return _rvDaemonName;
			}
			
			set
			{
				_rvDaemonName = value;
			}
			
		}
		
		/// <summary>
		/// Get/set the userCode
		/// </summary>
		public string UserCode
		{
			get
			{
				return _userCode;
			}
			
			set
			{
				_userCode = value;
			}
			
		}
		
		/// <summary>
		/// Enables to receive and send packet thru a dedicate thread which runs inside Connection class.
		/// </summary>
		public bool UseConnectionPacketQueue
		{
			get
			{
				return bUsePacketQueue;
			}
			
			set
			{
				bUsePacketQueue = value;
			}
		}
		
		public bool UseProxy
		{
			get
			{
				return _UseProxy;
			}
			
			set
			{
				_UseProxy = value;
			}
		}
		
		public TimeSpan LocalToServerTimeSpan
		{
			get
			{
				return _localToServerTimeSpan;
			}
			
			set
			{
				_localToServerTimeSpan = value;
			}
			
		}
		public bool LogToConsole
		{
			get
			{
				return _logToConsole;
			}
			
			set
			{
				_logToConsole = value;
			}
			
		}
        /// <summary>Enables the client specific message logs, 
        /// valid only when FE is set to ALL on your session. 
		/// </summary>
		public string LogFile
		{
			get
			{
				return _logName;
			}
			
			set
			{
				// Same path rule as DefinitionFile, except that only the directory must exist. The
				// log file itself need not exist yet.
				int lastIndex = value.Trim().LastIndexOf("\\");
				if (lastIndex < 0)
				{
					lastIndex = value.Trim().LastIndexOf("/");
				}
				if (lastIndex >= 0)
				{
					//check if directory is correct
					string sFilePath = value.Trim().Substring(0, (lastIndex) - (0));
					bool isValid = Directory.Exists(sFilePath);
					if (isValid == false)
					{
						throw new System.ArgumentException("Give a valid logfile with fullpath.", "LogFile");
					}
					else
					{
						_logName = value;
					}
				}
				else
				{
				    throw new System.ArgumentException("Give a valid logfile with fullpath.", "LogFile");
				}
			}
			
		}
		public LogLevel ErrorLogLevel
		{
			get
			{
				return _logLevel;
			}
			
			set
			{
				_logLevel = value;
			}
			
		}
		/// <summary> Default size is 1 MB and max files is set to 10. Default size of the file
		/// matches to the size of MSDFE CORBA process log.
		/// </summary>
		public int MaxLogFileSize
		{
			get
			{
				return _maxLogFileSize;
			}
			
			set
			{
				_maxLogFileSize = value;
			}
			
		}
		public int MaxLogFileCount
		{
			get
			{
				return _maxLogFileCount;
			}
			
			set
			{
				_maxLogFileCount = value;
			}
			
		}
		public string TraceSubject
		{
			get
			{
				return _traceSubject;
			}
			
			set
			{
				_traceSubject = value;
			}
			
		}
		/// <summary> Disable FE fieldRequests to Bloller server( MSDFE Server), which could come from
		/// cache or directly to processes, some times using SubCon command from
		/// client side side.
		/// by default it's disabled.
		/// </summary>
		public bool DisableFERequestLog
		{
			get
			{
				return _disableFERequestLog;
			}
			
			set
			{
				_disableFERequestLog = value;
			}
			
		}
		/// <summary> This is only for debugging to even monitor if there are any irregularities
		/// in sending subscription messages to frontend. If you have erooeneous ( which
		/// might be very use less, since API does all check before it goes to FE.
		/// down data from FrontEnd, or there might be case broadcasts are not
		/// dropping from FrontEnd. it's not that much harmful unless your not
		/// using LogFile to write to another file handle.
		/// </summary>
		public bool LogSubscriptionState
		{
			get
			{
				return _logSubscriptionState;
			}
			
			set
			{
				_logSubscriptionState = value;
			}
			
		}
		internal bool EnableSubscriptionCache
		{
			get
			{
				return _enableSubscriptionCache;
			}
			
			set
			{
				_enableSubscriptionCache = value;
			}
		}
		/// <summary> Cache is your local client cache, which has grid data for one session,
		/// and which also enables api to apply the 14 rule field diff information
		/// automatically for your grid data. Each API has fixed memory map of the grid
		/// data this property lets you decide number of plots you can have with in
		/// your api. 
		/// </summary>
		internal int MaxSubscriptionCacheCount
		{
			get
			{
				return _maxSubscriptionCacheCount;
			}
			
			set
			{
				_maxSubscriptionCacheCount = value;
			}
			
		}
		/// <summary> Cache is your local client cache, which has grid data for one session,
		/// and which also enables api to apply the 14 rule field diff information
		/// automatically for your grid data. Each API has fixed memory map of the grid
		/// data this property lets you decide Cache clean out size.
		/// Percentage of cache to be cleaned, once reached max. cache will be cleared
		/// some extent and new plots added this is set to 40 by default.
		/// </summary>
		internal int SubscriptionCacheScavengePercentage
		{
			get
			{
				return _subscriptionCacheScavengePercentage;
			}
			
			set
			{
				_subscriptionCacheScavengePercentage = value;
			}
			
		}
		/// <summary> Is a local client cache, which has grid data for latest network
		/// message one per session, this tracks last network message per session. this
		/// should be only enabled for specific apps when client wants to capture latest
		/// modification to the grid.
		/// </summary>
		public bool EnableNetworkCache
		{
			get
			{
				return _enableNetworkMsgCache;
			}
			
			set
			{
				_enableNetworkMsgCache = value;
			}
			
		}
		/// <summary> Is a local client cache, which has grid data for latest network
		/// message one per session, this tracks last network message per session. this
		/// should be only enabled for specific apps when client wants to capture latest
		/// modification to the grid.
		/// </summary>
		public int MaxNetworkCacheCount
		{
			get
			{
				return _maxNetworkCacheCount;
			}
			
			set
			{
				_maxNetworkCacheCount = value;
			}
			
		}
		/// <summary> Is a local client cache, which has grid data for latest network
		/// message one per session, this tracks last network message per session. this
		/// should be only enabled for specific apps when client wants to capture latest
		/// modification to the grid. this property lets you decide Cache clean out size.</summary>
		public int NetworkCacheScavengePercentage
		{
			get
			{
				return _networkCacheScavengePercentage;
			}
			
			set
			{
				// Values outside 1 to 99 fall back to 40 rather than throwing, so the stored value
				// always stays between 1 and 99.
				if (value > 0 && value < 100)
				{
					_networkCacheScavengePercentage = value;
				}
				else
				{
					_networkCacheScavengePercentage = 40;
				}
			}
			
		}
		/// <summary>
		/// Read-only. The protocol version is fixed in code.
		/// </summary>
		public string APIProtocolVersion
		{
			get
			{
				return _aPIProtocolVersion;
			}
			
		}
		
		/// <summary>
		/// Validate the config.
		/// Raises ArgumentNullException when protocl or helper protocol is not set in Config.
		/// </summary>
		public bool ValidateConfig()
		{
			// Checks run in order and the first failure throws. The method returns true otherwise
			// and never returns false. An empty ConnectionClass means Protocol was never set to
			// TCP, UDP or HTTP.
			if (UserCode == "")
				throw new System.ArgumentNullException("UserCode", "UserCode not given Config");
			if (this.ConnectionClass == "")
				throw new System.ArgumentNullException("Protocol", "Protocol not given Config");
			// Only UDP also requires a helper connection class.
			if (protocol == ConnectionProtocol.UDP)
			{
				if (this.HelperConnectionClass == "")
					throw new System.ArgumentNullException("HelperProtocol", "HelperProtocol not given Config");
			}
			
			// After this check the current definition file is passed through its own setter again,
			// which throws if the file or its directory does not exist. That includes the default
			// relative path.
			if (MaxNetworkCacheCount > 0 && NetworkCacheScavengePercentage <= 0)
				throw new System.ArgumentException("NetworkCacheScavengePercentage must be greater than zero if", "NetworkCacheScavengePercentage");
			
			
			// Checks to determine whether the path exists or not !
			DefinitionFile = _definitionFile;
            return true;
		}
	}
}
