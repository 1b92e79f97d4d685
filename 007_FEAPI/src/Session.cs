/*
 * Holds one client session: the configuration, the server-issued session key, the current
 * connection and a single DataHandlerImp created with it. Connect, Disconnect and the subscription
 * methods forward to that handler, which calls back here for the configuration, new connections
 * and the session key.
 */
using System;
using System.Collections;
using FEAPI.Utility;
using FEAPI.Common;
using System.Net.Sockets;

namespace FEAPI
{
    public class Session
    {
        private string session_id = "";
        private DataHandlerImp dataHandle;
        private IConnection oSesionConnection;
        private Config oConfig;
        private FileLogger Logger;

        public Session(Config pConfig)
        {
            oConfig = pConfig;
            Logger = FileLogger.getInstance();
            // Created last because the handler's constructor reads the configuration and asks for
            // a connection through this session.
            dataHandle = new DataHandlerImp(this);
        }

        internal IConnection getConnection()
        {
            return oSesionConnection;
        }

        internal IConnection getNewConnection()
        {
            string objName = oConfig.ConnectionClass;
            // The connection class is loaded by type name from the configuration, and each call
            // replaces the stored connection.
            oSesionConnection = (IConnection)Activator.CreateInstance(System.Type.GetType(objName));
            return oSesionConnection;
        }

        internal void setSessionId(string id)
        {
            if (String.IsNullOrEmpty(id)) { throw new ArgumentNullException("Session ID IsNullOrEmpty."); }
            session_id = id;
        }

        public string getSessionId()
        {
            return session_id;
        }

        public Config getConfig()
        {
            return oConfig;
        }

        public Hashtable SubscriptionPoolState()
        {
            return dataHandle.SubscriptionPoolState();
        }
        
        public MDSMsg subscribe(SubscriptionRequest request)
        {
            return dataHandle.OnSubscribe(request);
        }

        public MDSMsg resubscribe(SubscriptionRequest request)
        {
            // Goes through OnSubscribe, which sends Resubscribe requests down its two-phase path.
            return dataHandle.OnSubscribe(request);
        }

        public MDSMsg Connect()
        {
            Logger.Info("Session Connect. API Version: " + Utility.Util.GetFEAPIVersion());
            return dataHandle.LoginMDS();
        }

        internal bool Disconnect()
        {
            Logger.Info("Session Disconnect.");
            return dataHandle.LogOutMDS();
        }

        public void SubscribeStatusMessage(DataHandlerImp.MessageReceivedEventHandler eventHandler)
        {
        }
    }

}
