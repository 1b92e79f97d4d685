/*
 * Drives one client session against the MDS server: login, subscription requests, liveness
 * polling, reconnection and logout. LoginMDS creates a connection and a codec, exchanges an
 * encoded init request for a reply, stores the session key, starts the poll timer and re-sends
 * every pooled subscription. OnSubscribe turns a SubscriptionRequest into messages through
 * RecordManager and MessageBuilder, stamps the request type and send subject on each, and sends
 * each through SendRequest. Incoming data arrives in OnDataEvent, which clears a status bit that
 * the timer callback ConnectionExpiration sets on each tick. A bit still set at the next tick
 * means silence, which leads to pings and, if those fail, to DoReconnecting.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Collections;
using System.Text;
using System.Threading;
using System.Security.Cryptography;
using FEAPI.Common;
using FEAPI.Utility;

namespace FEAPI
{
    public class DataHandlerImp 
    {
        private static PerfomanceResults performResults = new PerfomanceResults();
        /// <summary>
        /// Static, so shared by every DataHandlerImp in the process. It is set true at the end of
        /// each poll tick and cleared by OnDataEvent on any message, so true at the next tick means
        /// nothing arrived during the interval.
        /// </summary>
        private static bool bConnectionStatusBit = false;
        /// <summary>
        /// True after a successful login and false again from DoReconnecting. While it is false,
        /// OnSubscribe and OnReSubscribe refuse to send and LogOutMDS skips the logout message.
        /// </summary>
        private static bool bConnectedMDS = false;
        /// <summary>
        /// Set by RequestCriticalReconnect and consumed by the next poll tick that finds the status
        /// bit cleared.
        /// </summary>
        private static bool bCriticalReConnectRequired = false;

        private Session session;

        private DataDictionary dataDictionary;

        private CodecImp codec;

        private Config oConfig;
        private IConnection oConnection;
        
        /// <summary>
        /// Created anew by each successful LoginMDS through StartPolling, and disposed by
        /// DoReconnecting and LogOutMDS.
        /// </summary>
        private System.Threading.Timer ConnectionPollTimer = null;

        private FileLogger Logger ;
        private RecordManager recordManager;

        public delegate void MessageReceivedEventHandler(MDSMessageEventArgs msgReceivedEventArgs);
   
        protected void OnMessageReceived(MDSMessageEventArgs msgReceivedEventArgs)
        {
        }

        

        public DataHandlerImp(Session session)
        {
            try
            {
                oConfig = session.getConfig();
                DataDictionary.setDefFile(oConfig.DefinitionFile);
                dataDictionary = DataDictionary.getInstance();

                recordManager = new RecordManager(oConfig);
                this.session = session;

                Logger = FileLogger.getInstance();
                // This connection is replaced when LoginMDS asks the session for a new one.
                oConnection = session.getNewConnection() ;
            }
            catch (Exception e)
            {
                throw;
            }
        }

        /// <summary>
        /// LoginMDS main loggedIn methode.
        /// </summary>
        /// <returns></returns>
        internal MDSMsg LoginMDS()
        {
            // Performs one login attempt and returns the server's decoded reply, with ERROR_CD 0
            // on success. When an exception is thrown inside the connect and decode block, it
            // returns a locally built UNKNOWN_ERROR message instead.
            Logger.Info("Executing internal method LoginMDS");
            // A fresh connection object is made for every attempt, so a reconnect never reuses the
            // one DoReconnecting disconnected; the session also keeps this one as its current
            // connection.
            oConnection = session.getNewConnection();
            oConnection.addDataHandler(this, oConfig);
            string TempErrorText = null;
            CodecImp codeObj = new CodecImp();
            // SendRequest encodes with this codec, so no request can be sent before the first
            // LoginMDS has reached this point.
            SetCodec(codeObj);

            // The init request is built and encoded before the try, so exceptions here propagate
            // to the caller rather than becoming an UNKNOWN_ERROR reply.
            MDSMsg initConnMsg = Utility.Util.CreateInitSessionRequest(oConfig);

            byte[] b = codeObj.encodeData(initConnMsg);
            try
            {
                // Connect sends the encoded init request and hands back the raw reply bytes, which
                // are decoded with the same codec.
                byte[] returnbytes = oConnection.Connect(oConfig, b);
                MDSMsg receivedMDSMsg = codeObj.decodeData(returnbytes);
                // The cast requires ERROR_CD to hold an int; any other type throws and falls into
                // the generic catch.
                if ((int)receivedMDSMsg.getField(MDSFields.ERROR_CD).GetFirstElement() == 0)
                {
                    Logger.Info("Succesfully LoginMDS.");
                    // The session key must be stored before Subscribe and ResubscribeAll, because
                    // SendRequest stamps it on every outgoing message. An empty key makes
                    // setSessionId throw, which also ends in the generic catch.
                    session.setSessionId((string)receivedMDSMsg.getField(MDSFields.SESSION_KEY).GetFirstElement());
                    oConnection.Subscribe(oConfig);
                    // Set before polling starts, so OnSubscribe calls made from now on are sent.
                    bConnectedMDS = true;
                    // Each login starts its own timer; when this is reached through
                    // DoReconnecting, the previous timer has already been disposed.
                    StartPolling();
                    Logger.Info("oConfig.EnableNetworkCache ={0} ", oConfig.EnableNetworkCache);
                    if (oConfig.EnableNetworkCache)
                    {
                        recordManager.StartNetworkMsgCacheQueueReader();
                        
                    }
                    // Sends one stream request for every subject still in the subscription pool,
                    // which restores subscriptions after a reconnect.
                    ResubscribeAll();

                    return receivedMDSMsg;
                }
                // A reply with a non-zero ERROR_CD is returned unchanged, so RetryConnection can
                // act on the server's code.
                Logger.Error("Failed LoginMDS. ERROR_CD:{0}  ERROR_TEXT:{1}", receivedMDSMsg.getField(MDSFields.ERROR_CD).GetFirstElement(), receivedMDSMsg.getField(MDSFields.ERROR_TEXT).GetFirstElement());
                return receivedMDSMsg;
            }
            catch (SocketException socketEx)
            {
                TempErrorText = socketEx.Message;
                Logger.Error("LoginMDS exception SocketErrorCode:{0} Message:{1}  stacktrace:{2}",
                    socketEx.SocketErrorCode, socketEx.Message, socketEx.StackTrace);
            }
            catch (Exception ex)
            {
                TempErrorText = ex.Message;
                Logger.Error("LoginMDS exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
            }
            Logger.Error("Unable LoginMDS.");

            // Ensures the failure message carries text even when the exception message was empty.
            if (string.IsNullOrEmpty(TempErrorText))
            {
                TempErrorText = "Unidentified exception in LoginMDS.";
            }
            return Utility.Util.RequestFailedMessage(ErrorCodes.UNKNOWN_ERROR, TempErrorText);

        }

        
        /// <summary>
        /// Calls LoginMDS until it succeeds, the server reports ERROR_CD 3, or the attempt budget
        /// runs out; a RetryCount of zero or less means no limit. With RetryCount 3 and
        /// RetryInterval 5000, a server that keeps refusing gets three attempts with a 5000 ms
        /// sleep after each, including the last. It blocks the calling thread, which is the poll
        /// timer thread when reached through ConnectionExpiration.
        /// </summary>
        private void RetryConnection()
        {
            int Count = 0;
            int ErrorCD = -1;
            do
            {
                Count++;
                Logger.Info("RetryConnection: Count:{0} out of {1} Thread:{2}", Count, oConfig.RetryCount, Thread.CurrentThread.GetHashCode());
                MDSMsg msg = LoginMDS();
                ErrorCD = (int)msg.getField(MDSFields.ERROR_CD).GetFirstElement();
                if (ErrorCD == 0)
                {
                    return;
                }

                // ERROR_CD 3 is treated as a version mismatch and stops retrying at once, without
                // sleeping.
                if (ErrorCD == 3)
                {
                    Logger.Error("Version mismatch error. ErrorCD:{0}", ErrorCD);
                    return;
                }
                Logger.Error("Sleeping in RetryConnection : {0}", oConfig.RetryInterval);
                System.Threading.Thread.Sleep(oConfig.RetryInterval);
            } while (oConfig.RetryCount <= 0 || Count < oConfig.RetryCount);
           }

        /// <summary>
        /// 
        /// </summary>
        public void StartPolling()
        {
            // The same value serves as the first delay and the repeat period, so the first check
            // happens one full interval after login.
            int period = oConfig.InActivityPollInterval;
            System.Threading.TimerCallback tcb = new System.Threading.TimerCallback(ConnectionExpiration);
            Logger.Info("Starting connection polling. InActivityPollInterval:" + oConfig.InActivityPollInterval);
            ConnectionPollTimer = new System.Threading.Timer(tcb, null, period, period);
        }



        /// <summary>
        /// Timer callback for the inactivity check. If nothing arrived since the previous tick, it
        /// sends up to InActivityPingCount pings. It calls DoReconnecting when a ping is sent but 8
        /// seconds of silence follow, or when no ping can be sent at all. If data did arrive, it
        /// acts only on a pending critical reconnect request. In paths that start no reconnect, the
        /// finally block re-arms the timer.
        /// </summary>
        private void ConnectionExpiration(object notUsed)
        {
            //temporarily Disable the timer        
            ConnectionPollTimer.Change(-1, -1);
            // The timer was stopped on entry so a slow tick, with its pings and sleeps, cannot
            // overlap the next one; this flag decides whether the timer is restarted at the end.
            bool ReenableConnectionPollTimer = true;
            try
            {
                // Still true means OnDataEvent saw no message since the last tick set it.
                if (bConnectionStatusBit)
                {
                    int pingCount = 0;
                    bool bSuccessfulPing = false;
                    Logger.Info("ConnectionStatusBit found untoggled.");
                    // With InActivityPingCount at zero or below the loop never runs,
                    // bSuccessfulPing stays false and a reconnect follows straight away.
                    for (; pingCount < oConfig.InActivityPingCount; pingCount++)
                    {
                        MDSMsg pingMsg = new MDSMsg();
                        pingMsg.addField(MDSFields.SUBJECT, "CLIENT.PING.MDS");
                        pingMsg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);
                        pingMsg.addField(MDSFields.MSG_TYPE, "I");
                        pingMsg.addField(MDSFields.SESSION_KEY, session.getSessionId());
                        pingMsg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");

                        // True only says the connection accepted the bytes; whether the server
                        // answered is judged by the status bit being cleared during the wait
                        // below.
                        if (SendRequest(pingMsg, oConfig.MessageTimeOut))
                        {
                            bSuccessfulPing = true;
                            Logger.Info("Client Ping message send Success. Waiting for MDS Heart Beat.");
                            // Fixed 8 second wait on the timer thread, during which any incoming
                            // message, heartbeat or data, can clear the status bit.
                            System.Threading.Thread.Sleep(8000);

                            //Check the connection status bit to see if we done get thte mds heartbeat
                            if (bConnectionStatusBit)
                            {
                                Logger.Info("Reconnecting after Succesful ping but no heartbeat received.");
                                // The timer must not be re-armed here, because DoReconnecting
                                // disposes it and a successful login creates a new one.
                                ReenableConnectionPollTimer = false;
                                DoReconnecting();
                                break;
                            }
                            else
                            {
                                // Heart beat toggled
                                Logger.Info("MDS Heart Beat received after Client Ping message .");
                                break;
                            }
                        }
                        else
                        {
                            Logger.Info("Client Ping message send failed. Sleeping Intervel:{0} InActivityPingCount:{1}", oConfig.InActivityRetryInterval, pingCount);
                            // A failed send waits InActivityRetryInterval and tries again, so with
                            // a count of 3 and a 2000 ms interval, three failed sends take about 6
                            // seconds before the reconnect below.
                            System.Threading.Thread.Sleep(oConfig.InActivityRetryInterval);
                        }
                    }
                    if (!bSuccessfulPing)
                    {
                        ReenableConnectionPollTimer = false;
                        DoReconnecting();
                    }
                }
                else
                {
                    // Data is flowing but a critical reconnect was requested; such a request is
                    // honoured only on a tick where the status bit was found cleared.
                    if (bCriticalReConnectRequired)
                    {
                        ReenableConnectionPollTimer = false;
                        DoReconnecting();
                        // The flag is cleared once DoReconnecting returns, whether or not
                        // RetryConnection managed to log in, since DoReconnecting does not report
                        // the outcome.
                        bCriticalReConnectRequired = false;
                    }
                }
                // Arms the silence check for the next tick; any message through OnDataEvent before
                // then clears it again.
                bConnectionStatusBit = true;
            }
            catch (Exception ex)
            {
                // Exceptions are logged and not rethrown, since an exception escaping a thread
                // pool timer callback would end the process.
                Logger.Error("Unexpected Exception in ConnectionExpiration Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
            }
            finally
            {
                if (ReenableConnectionPollTimer)
                {
                    //enable the timer
                    try
                    {
                        ConnectionPollTimer.Change(oConfig.InActivityPollInterval, oConfig.InActivityPollInterval);
                    }
                    catch (ObjectDisposedException)
                    {
                        // LogOutMDS may have disposed the timer while this tick ran; Change then
                        // throws, and the timer is left as it is.
                        Logger.Info("Connection poll timer already disposed; not re-enabled.");
                    }
                }
            }
        }




        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public bool LogOutMDS()
        {

            // The poll timer is disposed first so no inactivity check can start a reconnect during
            // logout.
            if (ConnectionPollTimer != null)
            {
                ConnectionPollTimer.Dispose();
            }
            // When not connected, nothing is sent and false is returned, though the timer is
            // already gone.
            if (!bConnectedMDS) { return false; }

            MDSMsg logoutCode = new MDSMsg();
            logoutCode.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);
            logoutCode.addField(MDSFields.MSG_TYPE, "LOGOUT");
            logoutCode.addField(MDSFields.SEND_SUBJECT, "0.0.0.0");

            // Performance results are saved before any network call, so they are kept even if the
            // logout exchange throws.
            performResults.SaveResults();

            try
            {
                // The network cache reader is stopped before the logout request goes out.
                recordManager.StopNetworkMsgCacheQueueReader();
                // Only exceptions change the result; a send that returns false still lets the
                // method disconnect and return true.
                SendRequest(logoutCode, oConfig.MessageTimeOut);
                oConnection.Disconnect();
            }
            catch (Exception ex)
            {
                Logger.Error("Exception in LogOut block. Message:{0} Stacktrace:{1}", ex.Message, ex.StackTrace);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Only raises a flag. The reconnect happens on the poll timer thread at its next tick, and
        /// only if that tick finds the status bit cleared. With a 30000 ms poll interval, for
        /// example, it can start up to about 30 seconds after this call.
        /// </summary>
        internal void RequestCriticalReconnect()
        {
            bCriticalReConnectRequired = true;
        }

        /// <summary>
        /// Tears down the current link and loops through RetryConnection on the caller's thread,
        /// which is the poll timer thread when started from ConnectionExpiration.
        /// </summary>
        private void DoReconnecting()
        {
            try
            {
                if (ConnectionPollTimer != null)
                {
                    // Stopped before disposal so no further callback is scheduled; a successful
                    // LoginMDS creates a replacement.
                    ConnectionPollTimer.Change(-1, -1);  
                    ConnectionPollTimer.Dispose();
                }
                // Cleared so that OnSubscribe returns SESSION_NOTCONNECTED while reconnection is
                // under way; LoginMDS sets it again on success.
                bConnectedMDS = false;

                if (oConnection != null)
                {
                    oConnection.Disconnect();
                }
                // If every retry fails, the flag stays false and no poll timer exists, so no
                // further automatic reconnect is attempted.
                RetryConnection();

            }
            catch (Exception ex)
            {
                // Exceptions are logged and swallowed, so the timer callback that called this does
                // not see them.
                Logger.Error("Exception in DoReconnecting block. Message:{0} Stacktrace:{1}", ex.Message, ex.StackTrace);
            }
        }

        /// <summary>
        /// LoginMDS installs a fresh codec on each attempt, and SendRequest uses whichever was set
        /// last.
        /// </summary>
        public void SetCodec(CodecImp codec)
        {
            this.codec = codec;
        }

        public CodecImp GetCodec()
        {
            return codec;
        }

        /// <summary>
        /// Called for each decoded incoming message. The status bit is cleared first, so heartbeats
        /// count as activity just like data.
        /// </summary>
        public void OnDataEvent(MDSMsg receivedMsg)
        {
            try
            {
                bConnectionStatusBit = false;

                // Messages without a _SEND_SUBJECT field are neither logged nor forwarded, but
                // they still count as activity.
                if (receivedMsg.getField("_SEND_SUBJECT") != null)
                {
                    if (((string)receivedMsg.getField("_SEND_SUBJECT").GetFirstElement())
                       == "MDS.HEARTBEAT")
                    {
                        Logger.Debug("MDS.HEARTBEAT  Received");
                    }
                    else
                    {
                        // Every message with any other send subject is handed on, so heartbeats
                        // never reach the record manager.
                        recordManager.OnMessage(receivedMsg);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and swallowed, so they do not propagate back to the connection
                // that delivered the message.
                Logger.Error("Exception while Datahandler onDataEvent. Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
            }
        }

        public MDSMsg OnSubscribe(SubscriptionRequest request)
        {
            // A positive per-request timeout wins; 0 or a negative value falls back to the
            // configured MessageTimeOut. A request with 0 and a config of 5000 is therefore sent
            // with 5000.
            int timeout = request.MessageTimeOut > 0 ? request.MessageTimeOut : oConfig.MessageTimeOut;
            return OnSubscribe(request, timeout);
        }   
        
        /// <summary>
        /// Works in two passes. First, each client in the request is added to or removed from
        /// recordManager, which fills the MessageBuilder. Then each built message gets its request
        /// type and send subject and is sent. Any exception becomes an MDS_OPERATION_FAILED reply
        /// instead of propagating.
        /// </summary>
        public MDSMsg OnSubscribe(SubscriptionRequest request, int timeout)
        {
            try
            {
                // Because == binds tighter than |, and | tighter than &&, this reads as
                // (LogThisRequest or DEBUG level) and not DisableFERequestLog.
                if (request.LogThisRequest | Logger.CurrrentLogLevel == LogLevel.DEBUG &&
                     !oConfig.DisableFERequestLog)
                {
                    Logger.Info("SubscriptionRequest logged. " + request.RequestToString());
                }

                // Resubscribe requests take their own two-phase path and return from there.
                if (request.RequestType == SubscriptionReqType.Resubscribe)
                {
                    return OnReSubscribe(request, timeout);
                }

                // These keep the subject of the last client enumerated, which the Single and
                // RequestReply cases put into SEND_SUBJECT; with several clients only the last
                // one's subject is used.
                string tempSingleUnsubscribeSubject = "";
                string tempSingleUnsubscribeRemoveSubject = "";

                MDSMsg returnMsg = null;
                MessageBuilder mdsMsgBuilder = new MessageBuilder(request.RequestType);
                IEnumerator i = request.GetEnumerator();
                while (i.MoveNext())
                {
                  
                    // The request enumerates name and client pairs, and only the client is used.
                    IRecordUpdateClient client = ((KeyValuePair<string, IRecordUpdateClient>)i.Current).Value;
                    switch (request.RequestType)
                    {
                        case SubscriptionReqType.SingleSubscribe:
                            recordManager.AddClient(client, ref mdsMsgBuilder);
                            tempSingleUnsubscribeSubject = client.ListenSubject;
                            break;
                        case SubscriptionReqType.SingleUnsubscribe:
                            tempSingleUnsubscribeRemoveSubject = client.RemoveSubject;
                            recordManager.DeleteClient(client, ref mdsMsgBuilder);
                            break;
                        case SubscriptionReqType.BatchSubscribe:
                            recordManager.AddClient(client, ref mdsMsgBuilder);
                            break;
                        case SubscriptionReqType.BatchUnsubscribe:
                            recordManager.DeleteClient(client, ref mdsMsgBuilder);
                            break;
                        case SubscriptionReqType.SubcribeUnsubscribe:
                            // For a refresh, the client is first deleted under its listen subject.
                            // RemoveSubject is swapped for ListenSubject, used by DeleteClient,
                            // then restored. With ListenSubject A and RemoveSubject B, the delete
                            // runs with A and the client keeps B afterwards; an empty
                            // ListenSubject leaves B in place for the delete.
                            if (request.IsRefresh)
                            {
                                string tempSubject = client.RemoveSubject;
                                if (!string.IsNullOrEmpty(client.ListenSubject))
                                {
                                    client.RemoveSubject = client.ListenSubject;
                                }
                                recordManager.DeleteClient(client, ref mdsMsgBuilder);
                                client.RemoveSubject = tempSubject;
                            }
                            recordManager.SubscribeUnsubscribeClient(client, ref mdsMsgBuilder);
                            break;
                        case SubscriptionReqType.RequestReply:
                            recordManager.AddClient(client, ref mdsMsgBuilder);
                            tempSingleUnsubscribeSubject = client.ListenSubject;
                            break;
                        case SubscriptionReqType.Resubscribe :
                            recordManager.resubscribe(client, ref mdsMsgBuilder);
                            tempSingleUnsubscribeRemoveSubject = client.RemoveSubject;
                            tempSingleUnsubscribeSubject = client.ListenSubject;
                            break;    
                    }
                }

                returnMsg = null;
                // The connection check comes after the recordManager calls, so a not-connected
                // reply does not undo the AddClient or DeleteClient calls already made.
                if (!bConnectedMDS)
                {
                    return Util.RequestFailedMessage(ErrorCodes.SESSION_NOTCONNECTED,"Session not connected to MDS");
                }

                foreach (MDSMsg msg in mdsMsgBuilder)
                {
                    switch (request.RequestType)
                    {
                        case SubscriptionReqType.SingleSubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeSubject);
                            break;
                        case SubscriptionReqType.SingleUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeRemoveSubject);
                            break;
                        case SubscriptionReqType.BatchSubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                            break;
                        case SubscriptionReqType.BatchUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                            break;
                        case SubscriptionReqType.SubcribeUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.2");
                            break;
                        case SubscriptionReqType.RequestReply:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeSubject);
                            msg.addField(MDSFields.MSG_TYPE, "I");
                            break;
                        case SubscriptionReqType.Resubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeRemoveSubject);
                            break;
                    }
                    Logger.Info("MDS Request message logged. " + msg.MsgToString());

                    // A failed send marks the result as SENDREQUEST_FAILED, but the remaining
                    // messages are still sent.
                    if (!SendRequest(msg, timeout))
                    {
                        returnMsg = Util.RequestFailedMessage(ErrorCodes.SENDREQUEST_FAILED,"Unable to send request to MDS server");
                    }
                }

                //Log our subcription pool state
                if (oConfig.LogSubscriptionState)
                {
                    // When enabled, writes one state line per pooled subscription record after the
                    // sends.
                    StringBuilder sb = new StringBuilder();
                    Hashtable ht = recordManager.SubscriptionPoolState();
                    foreach (DictionaryEntry de in ht)
                    {
                        SubscriptionRecord r = (SubscriptionRecord)de.Value;
                        sb.Append(r.GetSubscriptionState());
                        sb.Append(Environment.NewLine);
                    }
                    Logger.Info(sb.ToString());

                }
               
                // When no send failed, including the case where no messages were built at all, the
                // standard success reply is returned.
                if (returnMsg == null)
                {
                    returnMsg = Util.CreateSuccessfulSubscription();
                }

                return returnMsg;
            }
            catch (Exception ex)
            {
                // Any exception, including one from recordManager or the builder, is reported as
                // MDS_OPERATION_FAILED with its message.
                Logger.Error("Exception while OnSubscribe. Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
                return Util.RequestFailedMessage(ErrorCodes.MDS_OPERATION_FAILED, ex.Message);
                 
            }            
        }


        /// <summary>
        /// Stamps the current session key, encodes with the codec from the latest LoginMDS, and
        /// sends with the given timeout. Encoding happens outside the try, so an encoding
        /// exception, or a missing codec before any login, reaches the caller; only send exceptions
        /// are turned into false.
        /// </summary>
        public bool SendRequest(MDSMsg reqMsg, int timeout)
        {
            reqMsg.addField(MDSFields.SESSION_KEY, session.getSessionId());
            byte[] encodedMsg = codec.encodeData(reqMsg);
            bool result = false;
            try
            {
                result = oConnection.sendData(encodedMsg, timeout);
            }
            catch (Exception ex)
            {
                Logger.Error("Exception while sending MDS request. Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
            }
            return result;

        }

        public void ResubscribeAll() 
        {
            MDSMsg reqMsg = new MDSMsg();
            foreach (string sub in recordManager.SubscriptionPoolState().Keys)
            {
                reqMsg.addField(MDSFields.SUBJECT, sub);
            }
            reqMsg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
            reqMsg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
            Logger.Info("MDS Request message logged. ResubscribeAll " + reqMsg.MsgToString());
            SendRequest(reqMsg, oConfig.MessageTimeOut);            
        }

        public Hashtable SubscriptionPoolState()
        {
            return recordManager.SubscriptionPoolState();
        }

        /// <summary>
        /// Static, so every handler in the process shares one results object.
        /// </summary>
        public static PerfomanceResults getPerfomanceStats()
        {
            return performResults;
        }

        public void onPublish(string msg)
        {
            MDSMessageEventArgs msgReceivedEventArgs = new MDSMessageEventArgs(msg);
        }

        /// <summary>
        /// Runs a resubscribe in two phases over the same clients. First,
        /// recordManager.reUnsubscribe fills a single-unsubscribe builder whose messages are sent
        /// as REQUEST_CLOSE to the remove subject. Then recordManager.resubscribe fills a
        /// single-subscribe builder whose messages are sent as REQUEST_STREAM to the listen
        /// subject. Only the second phase's result is returned, so a failed close send is not
        /// reported to the caller.
        /// </summary>
        public MDSMsg OnReSubscribe(SubscriptionRequest request, int timeout)
        {
            try
            {
                if (request.LogThisRequest | Logger.CurrrentLogLevel == LogLevel.DEBUG &&
                     !oConfig.DisableFERequestLog)
                {
                    Logger.Info("SubscriptionRequest logged. " + request.RequestToString());
                }


                string tempSingleUnsubscribeSubject = "";
                string tempSingleUnsubscribeRemoveSubject = "";

                MDSMsg returnMsg = null;
                // The builder type is fixed to SingleUnsubscribe, whatever the request's own type.
                MessageBuilder singleUnSubMdsMsgBuilder = new MessageBuilder(SubscriptionReqType.SingleUnsubscribe);
                IEnumerator i = request.GetEnumerator();
                while (i.MoveNext())
                {

                    IRecordUpdateClient client = ((KeyValuePair<string, IRecordUpdateClient>)i.Current).Value;
                    // Only Resubscribe requests are handled; for clients of any other request
                    // type, no recordManager call is made.
                    switch (request.RequestType)
                    {
                        case SubscriptionReqType.Resubscribe:
                            recordManager.reUnsubscribe(client, ref singleUnSubMdsMsgBuilder);
                            tempSingleUnsubscribeRemoveSubject = client.RemoveSubject;
                            tempSingleUnsubscribeSubject = client.ListenSubject;
                            break;
                    }
                }

                returnMsg = new MDSMsg();
                // Checked after reUnsubscribe has run for every client, so those calls stand even
                // when nothing is sent.
                if (!bConnectedMDS)
                {
                    return Util.RequestFailedMessage(ErrorCodes.SESSION_NOTCONNECTED,"Session not connected to MDS");
                }

                foreach (MDSMsg msg in singleUnSubMdsMsgBuilder)
                {
                    // When reached from OnSubscribe the type is Resubscribe, so each message gets
                    // REQUEST_CLOSE and the last client's remove subject.
                    switch (request.RequestType)
                    {
                        case SubscriptionReqType.SingleSubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeSubject);
                            break;
                        case SubscriptionReqType.SingleUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeRemoveSubject);
                            break;
                        case SubscriptionReqType.BatchSubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                            break;
                        case SubscriptionReqType.BatchUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                            break;
                        case SubscriptionReqType.SubcribeUnsubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                            msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.2");
                            break;
                        case SubscriptionReqType.RequestReply:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeSubject);
                            msg.addField(MDSFields.MSG_TYPE, "I");
                            break;
                        case SubscriptionReqType.Resubscribe:
                            msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                            msg.addField(MDSFields.SEND_SUBJECT, tempSingleUnsubscribeRemoveSubject);
                            break;
                    }
                    Logger.Info("MDS Request message logged. " + msg.MsgToString());

                    if (!SendRequest(msg, timeout))
                    {
                        returnMsg = Util.RequestFailedMessage(ErrorCodes.SENDREQUEST_FAILED,"Unable to send request to MDS server");
                    }
                }

                //Log our subcription pool state
                if (oConfig.LogSubscriptionState)
                {
                    StringBuilder sb = new StringBuilder();
                    Hashtable ht = recordManager.SubscriptionPoolState();
                    foreach (DictionaryEntry de in ht)
                    {
                        SubscriptionRecord r = (SubscriptionRecord)de.Value;
                        sb.Append(r.GetSubscriptionState());
                        sb.Append(Environment.NewLine);
                    }
                    Logger.Info(sb.ToString());

                }

                if (returnMsg == null)
                {
                    returnMsg = Util.CreateSuccessfulSubscription();
                }

                //--------------------- SUBSCRIBING BACK ---------------------
                try
                {
                    // Second phase: the request is logged again under the same rule, and each
                    // client is passed to recordManager.resubscribe.
                    if (request.LogThisRequest | Logger.CurrrentLogLevel == LogLevel.DEBUG &&
                         !oConfig.DisableFERequestLog)
                    {
                        Logger.Info("SubscriptionRequest logged. " + request.RequestToString());
                    }

                    string tempSingleSubscribeSubject = "";
                    string tempSingleSubscribeRemoveSubject = "";

                    MDSMsg returnMsgTemp = null;
                    MessageBuilder singleSubMdsMsgBuilder = new MessageBuilder(SubscriptionReqType.SingleSubscribe);
                    IEnumerator i1 = request.GetEnumerator();
                    while (i1.MoveNext())
                    {

                        IRecordUpdateClient client = ((KeyValuePair<string, IRecordUpdateClient>)i1.Current).Value;
                        switch (request.RequestType)
                        {
                            case SubscriptionReqType.Resubscribe:
                                recordManager.resubscribe(client, ref singleSubMdsMsgBuilder);
                                tempSingleSubscribeRemoveSubject = client.RemoveSubject;
                                tempSingleSubscribeSubject = client.ListenSubject;
                                break;
                        }
                    }

                    returnMsgTemp = null;
                    if (!bConnectedMDS)
                    {
                        // A disconnect between the phases leaves the closes already sent and
                        // returns SESSION_NOTCONNECTED without re-subscribing.
                        return Util.RequestFailedMessage(ErrorCodes.SESSION_NOTCONNECTED,"Session not connected to MDS");
                    }

                    foreach (MDSMsg msg in singleSubMdsMsgBuilder)
                    {
                        switch (request.RequestType)
                        {
                            case SubscriptionReqType.SingleSubscribe:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                                msg.addField(MDSFields.SEND_SUBJECT, tempSingleSubscribeSubject);
                                break;
                            case SubscriptionReqType.SingleUnsubscribe:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                                msg.addField(MDSFields.SEND_SUBJECT, tempSingleSubscribeRemoveSubject);
                                break;
                            case SubscriptionReqType.BatchSubscribe:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                                msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                                break;
                            case SubscriptionReqType.BatchUnsubscribe:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_CLOSE);
                                msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.1");
                                break;
                            case SubscriptionReqType.SubcribeUnsubscribe:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                                msg.addField(MDSFields.SEND_SUBJECT, "0.0.0.2");
                                break;
                            case SubscriptionReqType.RequestReply:
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_REPLAY);
                                msg.addField(MDSFields.SEND_SUBJECT, tempSingleSubscribeSubject);
                                msg.addField(MDSFields.MSG_TYPE, "I");
                                break;
                            case SubscriptionReqType.Resubscribe:
                                // Resubscribe streams to the last client's listen subject,
                                // completing the close-then-open sequence.
                                msg.addField(MDSFields.REQ_TYPE, MDSRequestType.REQUEST_STREAM);
                                msg.addField(MDSFields.SEND_SUBJECT, tempSingleSubscribeSubject);
                                break;
                        }
                        Logger.Info("MDS Request message logged. " + msg.MsgToString());

                        if (!SendRequest(msg, timeout))
                        {
                            returnMsgTemp = Util.RequestFailedMessage(ErrorCodes.SENDREQUEST_FAILED,"Unable to send request to MDS server");
                        }
                    }

                    //Log our subcription pool state
                    if (oConfig.LogSubscriptionState)
                    {
                        StringBuilder sb = new StringBuilder();
                        Hashtable ht = recordManager.SubscriptionPoolState();
                        foreach (DictionaryEntry de in ht)
                        {
                            SubscriptionRecord r = (SubscriptionRecord)de.Value;
                            sb.Append(r.GetSubscriptionState());
                            sb.Append(Environment.NewLine);
                        }
                        Logger.Info(sb.ToString());

                    }

                    if (returnMsgTemp == null)
                    {
                        returnMsgTemp = Util.CreateSuccessfulSubscription();
                    }

                    // The returned message reflects only the sends of this phase.
                    return returnMsgTemp;
                }
                catch (Exception ex)
                {
                    // Failures in the second phase are reported as MDS_OPERATION_FAILED after the
                    // first phase's closes have already gone out.
                    Logger.Error("Exception while OnSubscribe. Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
                    return Util.RequestFailedMessage(ErrorCodes.MDS_OPERATION_FAILED, ex.Message);

                }
            
                //---------------------------ENDS HERE -----------------


            }
            catch (Exception ex)
            {
                // Exceptions from the first phase, raised before any re-subscribe is attempted,
                // end up here.
                Logger.Error("Exception while OnSubscribe. Message{0} StackTrace:{1}", ex.Message, ex.StackTrace);
                return Util.RequestFailedMessage(ErrorCodes.MDS_OPERATION_FAILED, ex.Message);

            }
        }

    }
}
