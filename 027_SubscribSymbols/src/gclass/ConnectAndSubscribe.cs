using System;
using FEAPI;
using SubscribSymbols;

using System.Net.Sockets;

namespace SubscribSymbols.gclass
{
	/// <summary>
	/// Builds the MDS API configuration and registers the session that MdsRequests hands out to the
	/// rest of the program.
	/// </summary>
	public class ConnectAndSubscribe
	{
		private Session session;

		/// <summary>
		/// To start a session in MDS API (Version 1.0)
		/// </summary>
		/// <param name="address">Host name or IP Address to establish session</param>
		/// <param name="port">Port</param>
		/// <param name="udpPort">UDP Port number to set in config object</param>
		/// <param name="remPort">UDP Remote Port number to set in config object</param>
		/// <param name="protocol">For Network protocol enter "TCP" and for Rendezvous enter "RV"</param>
		public void initSession(string address, int port,int udpPort,int remPort, String protocol)
		{
			// Any failure is logged, and the session is left unset, so MdsRequests.GetSession
			// still returns whatever it held before.
			try
			{
				//Initialize config object with Network Properties.
				Config config = new Config();
				config.Param = " ";
				config.HostNameOrAddress = address;
				string[] rvParams;
				int timeOut = 20;


				// Parsing ignores case and surrounding spaces, so "tcp " selects TCP. An unknown
				// name throws and is logged by the catch below.
				config.Protocol = (ConnectionProtocol)Enum.Parse(typeof(ConnectionProtocol), protocol.Trim(),true);
                // Rendezvous uses the remote port argument with UDP as the helper protocol. Every
                // other protocol uses the plain port.
                if (config.Protocol == ConnectionProtocol.TIBCO_Rv)
                {
                    config.RemoteEndPort = remPort;
                    config.NetworkCacheScavengePercentage = 10;
                    string stRvParams = "";

                    // The RV settings expect three parts split by '-', in the order daemon,
                    // service, network. A string with fewer parts makes the index lookups below
                    // throw.
                    rvParams = stRvParams.Split('-');
                    config.HelperProtocol = ConnectionProtocol.UDP;
                    config.RvDaemonName = rvParams[0];
                    config.RvServiceName = rvParams[1];
                    config.RvNetworkName = rvParams[2];
                }
                else
                {
                    config.RemoteEndPort = port;
                }

				config.LocalEndPort = udpPort;
                config.UseConnectionPacketQueue = true;

				// The same value of 20 is used for both the connection timeout and the message
				// timeout.
				config.ConnectionTimeOut = timeOut;

				config.MessageTimeOut = timeOut;
				config.RetryInterval = 10;
				config.ErrorLogLevel = LogLevel.INFO;
                // One log file per day, named with the date in dd-MM-yyyy form, under the log
                // folder of the application path.
                config.LogFile = @MdiTrading.AppPath + @"/log/MDSAPI-"+ DateTime.Now.ToString("dd-MM-yyyy") + ".LOG";
                config.DefinitionFile = @MdiTrading.AppPath + @"/Config/FIELDS.DEF";
				config.SessionName = "DRABEVO";
                config.UserCode = MdiTrading.loginID;
				config.InActivityPollInterval=10;
				// This replaces the retry interval of 10 set above, so 5 is the value the session
				// gets.
				config.RetryInterval=5;
				config.InActivityPingCount =2;

                config.MaxNetworkCacheCount = setCacheSizeValue();
                config.EnableNetworkCache = true;
                config.RetryCount = 0;
				//create a session object.
				SessionManager manager = SessionManager.getInstance(); 
                manager.CreateSession(config);
                // The name must match config.SessionName above, or the lookup will not find the
                // session just created.
                session = manager.getSession("DRABEVO");

                MdsRequests.SetSession(session);

			}
			catch(Exception exc)
			{
                MdiTrading.pLogger.WriteLine(LogType.Error, "Unable to Connect MDS server " + exc.ToString());
			}
		}
        /// <summary>
        /// Returns a fixed cache count of 19000 and logs it.
        /// </summary>
        private int setCacheSizeValue()
        {
            int UDPCacheCount = 0;
            
            UDPCacheCount = 19000;

            MdiTrading.pLogger.WriteLine(LogType.Info, " UDP Cache size---" + UDPCacheCount.ToString());
            return UDPCacheCount;

            
        }
    }
}
