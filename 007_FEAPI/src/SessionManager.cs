using System;
using System.Collections.Generic;
using FEAPI.Utility;
using FEAPI.Common;

namespace FEAPI
{
    /// <summary>
    /// Single process-wide holder of named sessions; sessions are keyed by Config.SessionName and
    /// kept until RemoveSession.
    /// </summary>
    public class SessionManager
    {
        private static SessionManager _sesManager;
        private FileLogger Logger;
        public static SessionManager getInstance()
        {
            // Lazy creation is not locked, so two threads calling at once can each build an
            // instance and one will be lost.
            if (_sesManager == null)
            {
                _sesManager = new SessionManager();
            }
            return _sesManager;
        }

        private IDictionary<String, Session> sessionMap = new Dictionary<String, Session>();

        private SessionManager()
        {
            Logger = FileLogger.getInstance();
            // Console logging starts off until the first CreateSession reinitializes the logger
            // from its config.
            Logger.initialize(false);
        }

        /// <summary>
        /// Method used to create session with mentioned session name. Reads custom client configuration unless request logging is disabled.
        /// </summary>
        /// <param name="pConfig">when sesManager.CreateSession(SessionManager.Config pConfig) method is used session initialization object to be passed here.</param>
        public Session CreateSession(Config pConfig)
        {
            if (pConfig == null) { throw new ArgumentNullException("Config", "Session Manager Init Config null"); }

            // Session names must be unique; a duplicate throws before any config is read or logger
            // changed.
            if (sessionMap.ContainsKey(pConfig.SessionName))
            { throw new ArgumentException("session with given name aready exists", "SessionName"); }

            if (!pConfig.DisableFERequestLog)
            {
                // Passed by ref so custom settings can replace or alter the caller's config object
                // before the session is built.
                Util.ReadCustomConfiguration(ref pConfig);
            }
            // Without a log file the logger keeps its default level, file and size limits; only
            // the console flag changes.
            if (string.IsNullOrEmpty(pConfig.LogFile))
            {
                Logger.initialize(pConfig.LogToConsole);
            }
            else
            {
                Logger.initialize(pConfig.LogToConsole,pConfig.ErrorLogLevel, pConfig.LogFile, pConfig.MaxLogFileSize,pConfig.MaxLogFileCount);
            }
            Logger.Info(Util.GetConfigToString(pConfig));
            Session session = new Session(pConfig);
            // Added only after the Session constructor returns, so a constructor failure leaves no
            // entry behind.
            sessionMap.Add(pConfig.SessionName, session);
            return session;
        }

        /// <summary>
        /// Rereads custom settings into the first session's config and applies its log level; any
        /// failure is only logged.
        /// </summary>
        public void DynamicConfigRead()
        {
            try
            {
                if (sessionMap.Count > 0)
                {
                    Session sesn = null;
                    // Dictionary order is unspecified, so which session's config is reread is not
                    // fixed when several exist.
                    foreach (Session sesVal in sessionMap.Values) { sesn = sesVal; break; }
                    {
                        Config dConfig = sesn.getConfig();
                        Util.ReadCustomConfiguration(ref dConfig);
                        Logger.CurrrentLogLevel = dConfig.ErrorLogLevel;
                        Logger.Info("-----DynamicConfigRead-----" + Util.GetConfigToString(dConfig));
                    }
                }
            }
            catch (Exception ex){ Logger.Error("DynamicConfigRead exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace); }
        }

        /// <summary>
        /// Test Connection to server. This method is used in case of ConSoleAPplication to validate the set of connection configrurations.
        /// This method does not create or Destroys session objcts.
        /// </summary>
        /// <param name="pConfig">Session configrurations/Client init configurations</param>
        public bool TestConnection(Config pConfig)
        {
            try
            {
                if (pConfig == null) { throw new ArgumentNullException("Config", "Configuration object cannot be null."); }
                // Refreshes settings from the first existing session, not from pConfig; does
                // nothing when no session exists.
                DynamicConfigRead();
                string sConnClsPath = pConfig.ConnectionClass;
                // ConnectionClass must name a type that Type.GetType can resolve and that has a
                // public parameterless constructor.
                IConnection sConnObj = (IConnection)Activator.CreateInstance(Type.GetType(sConnClsPath));
                return sConnObj.TestConnection(pConfig);
            }
            catch (Exception ex){ Logger.Error("TestConnection exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);           }
            // Any failure, including a null config or unknown class, yields false rather than an
            // exception.
            return false;
        }
        /// <summary>
        /// Returns session object if session is still in memeory. useful when we explicitly call CreateSesion to create nultiple sessions/Connections pool
        /// </summary>
        public Session getSession(String sessionID)  {            return sessionMap[sessionID];        }
        /// <summary>
        /// While closing Application call this method to explicitly close connection so that sever can be properly informed about termination
        /// </summary>
        public bool RemoveSession(String sessionID)
        {
            try
            {
                bool bReply = false;
                // An unknown ID throws here, so it is logged and rethrown; the rethrow resets the
                // stack trace.
                Session sModuleSes = sessionMap[sessionID];
                if (sModuleSes != null) { bReply = sModuleSes.Disconnect(); }
                // The entry is removed even when Disconnect returns false, freeing the name for
                // reuse.
                sessionMap.Remove(sessionID);
                return bReply;
            }
            catch (Exception ex){Logger.Error("RemoveSession exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);throw ex;            }
        }
    }
}
