/*
 * Sends MDS request payloads over TIBCO Rendezvous and feeds unsolicited replies into a packet
 * processor. Connect opens the Rendezvous environment, creates the network transport that later
 * calls use, and makes one synchronous request/reply on subject MDSMSG. Subscribe then starts a
 * PacketProcessor over the handler given to addDataHandler, creates a private inbox and listens on
 * it. sendData publishes on MDSMSG with that inbox as reply subject, so answers come back through
 * OnMessageReceived. Outgoing payloads lose their first four bytes and travel as an opaque field
 * named D.
 */
using System;
using System.Net.Sockets;
using System.Threading;
using TIBCO.Rendezvous;
using System.Collections.Generic;
using FEAPI.Utility;
using System.Reflection;
namespace FEAPI.Connections
{
    /// <summary>
    /// RvConnection Class 
    /// </summary>
    public class RvConnection : IConnection
    {
        private FileLogger Logger;
        /// <summary>
        /// Created by Connect and used by sendData, Subscribe and Disconnect, so each of those
        /// needs Connect to have run first.
        /// </summary>
        private TIBCO.Rendezvous.Transport oTransport;

        /// <summary>
        /// Queue, dispatcher and listener are created together by SubscribeToService.
        /// </summary>
        private TIBCO.Rendezvous.Queue gqQueue;
        private TIBCO.Rendezvous.Dispatcher gdDispatcher;
        private TIBCO.Rendezvous.Listener glListener;
        /// <summary>
        /// Set by addDataHandler and handed to the PacketProcessor in Subscribe, so it must be
        /// assigned before Subscribe is called.
        /// </summary>
        DataHandlerImp dataHandle;
        PacketProcessor oPacketProcessor;

        static RvConnection orvTransport = new RvConnection();
        
        /// <summary>
        /// Empty until Subscribe stores the inbox created on the transport; sendData copies it into
        /// each message's reply subject.
        /// </summary>
        private string strRvInboxSubject = "";

        public RvConnection()
        {
            Logger = FileLogger.getInstance();
            
        }

        #region IConnection Members

        /// <summary>
        /// Test Connection to RV Network. This method doesn't connect to MDS.
        /// This method initializes RV environment, if there are any problems it throws exception. 
        /// </summary>
        /// <param name="pConfig"></param>
        /// <returns></returns>
        public bool TestConnection(Config pConfig)
        {
            try
            {
                TIBCO.Rendezvous.Environment.Open();
                // Building the transport is the test itself: a bad service, network or daemon
                // setting makes the constructor throw, which is logged and reported as false.
                TIBCO.Rendezvous.Transport test = new TIBCO.Rendezvous.NetTransport(pConfig.RvServiceName, pConfig.RvNetworkName, pConfig.RvDaemonName);
                return true;
            }
            catch (Exception e)
            {
                Logger.Error("Exception TIBCO Rv TestConnect. Message:{0} StackTrace:{1}", new object[] { e.Message, e.StackTrace });
                return false;
            }
        }

        /// <summary>
        /// Connect to RV Middeleware
        /// </summary>
        /// <param name="oConfig"></param>
        /// <returns></returns>
        public byte[] Connect(Config oConfig, byte[] msg)
        {
            try
            {
                // Converts the timeout from milliseconds to seconds, keeping the fractional part.
                double rvTimeOut = oConfig.MessageTimeOut / 1000.0;
                TIBCO.Rendezvous.Environment.Open();
                oTransport = new TIBCO.Rendezvous.NetTransport(oConfig.RvServiceName, oConfig.RvNetworkName, oConfig.RvDaemonName);

                // The first four bytes of msg are dropped and the rest is sent, so a 20-byte msg
                // gives a 16-byte payload; a msg shorter than four bytes makes the array size
                // negative and lands in the catch.
                byte[] b = new byte[msg.Length - 4];
                Buffer.BlockCopy(msg, 4, b, 0, (b.Length));

                byte[] oResult=null;

                TIBCO.Rendezvous.Message oSendMsg = new TIBCO.Rendezvous.Message();
                oSendMsg.SendSubject = "MDSMSG";
                TIBCO.Rendezvous.Opaque oPacket = new TIBCO.Rendezvous.Opaque();
                oPacket.Value = b;
                oSendMsg.AddField("D", oPacket, 0);

                // SendRequest blocks for up to rvTimeOut seconds and returns null when no reply
                // arrives, which is turned into a CONNECTION_ERROR message rather than an
                // exception.
                TIBCO.Rendezvous.Message oResultMsgObj = oTransport.SendRequest(oSendMsg, rvTimeOut);
                if (oResultMsgObj == null)
                {
                    return Utility.Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, "Timeout occured. Unable establish RV connection.");
                }
                else
                {
                    oResult = (byte[])oResultMsgObj.GetField("D").Value;
                    
                }//close else

                // The reply's D field is also trimmed by four leading bytes, so a 10-byte reply
                // yields 6 bytes; the error paths return bytes from MakeErrorMessageBytes, which
                // trims its own encoding the same way.
                b = new byte[oResult.Length - 4];
                Buffer.BlockCopy(oResult, 4, b, 0, (b.Length));
                return b;
            }
            catch (Exception e)
            {
                Logger.Error("Exception RV Connect. Message{0} StackTrace:{1}", new object[] { e.Message,e.StackTrace });
                return Utility.Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, e.Message);
            }
        }
        /// <summary>
        /// This Method destroys rv transport
        /// </summary>
        public void Disconnect()
        {
            try
            {
                // Only the transport is destroyed here; the listener and dispatcher from
                // SubscribeToService are left as they are, and any failure is logged and rethrown.
                oTransport.Destroy();
            }
            catch (Exception e)
            {
                Logger.Error("Exception Rv Disconnect. Message:{0} StackTrace:{1}", new object[] { e.Message, e.StackTrace });
                throw e;
            }
        }

        public void addDataHandler(DataHandlerImp handle, Config pConfig)
        {
            dataHandle = handle;
        }

        /// <summary>
        /// Publishes one request without waiting for a reply, unlike Connect; any answer is
        /// expected on the inbox set up by Subscribe. Any exception, including a buffer shorter
        /// than four bytes, is logged and gives false.
        /// </summary>
        public bool sendData(byte[] buffer, int timeout)
        {
            try
            {
                    byte[] b = new byte[buffer.Length - 4];
                    Buffer.BlockCopy(buffer, 4, b, 0, (b.Length));
                    // Integer division truncates here. The value is not used by Send.
                    double rvTimeOut = timeout / 1000;

                    TIBCO.Rendezvous.Message msg = new TIBCO.Rendezvous.Message();
                    msg.SendSubject = "MDSMSG";
                    msg.ReplySubject = strRvInboxSubject;

                    TIBCO.Rendezvous.Opaque oPacket = new TIBCO.Rendezvous.Opaque();
                    oPacket.Value = b;
                    msg.AddField("D", oPacket, 0);
                    
                    oTransport.Send(msg);

                    return true;
                
            }
            catch(Exception e)
            {
                Logger.Error("Rv Connection message sendData exception Message:{0} StackTrace:{1}", new object[] { e.Message, e.StackTrace });
                return false;
            }
        }

        public void Subscribe(Config oConfig)
        {
            // The processor is built and started before the listener exists, so OfferPackets has a
            // running target from the first message; CreateInbox needs the transport made by
            // Connect.
            oPacketProcessor = new PacketProcessor(dataHandle, oConfig.MessagePublishingThread);
            oPacketProcessor.StartProcessing(oConfig);
            strRvInboxSubject = oTransport.CreateInbox();
            SubscribeToService(strRvInboxSubject);  
        }

        #endregion

        /// <summary>
        /// Not Implemented.
        /// </summary>
        public void InteruptPacketProcessingThread()
        {
        }

        /// <summary>
        /// This method subscribeds to inbox subject.
        /// </summary>
        /// <param name="Subject">Inbox Subject</param>
        /// <returns></returns>
        private bool SubscribeToService(string Subject)
        {
            try
            {
                object closure = null;
                gqQueue = new Queue();
                // The dispatcher services gqQueue, the same queue the listener below posts to;
                // without it MessageReceived would not be raised.
                gdDispatcher = new Dispatcher(gqQueue);

                try
                {

                    glListener = new Listener(gqQueue, oTransport, Subject, closure);
                    glListener.MessageReceived += new MessageReceivedEventHandler(OnMessageReceived);
                    return true;
                }
                catch (RendezvousException re)
                {
                    throw re;
                }
            }
            catch (Exception)
            {
                // Any failure, including the rethrown RendezvousException, ends as false with
                // nothing logged.
                return false;
            }
        }
        public void OnMessageReceived(object listener, MessageReceivedEventArgs messageReceivedEventArgs)
        {
            try
            {
                // The D field is copied into a Packet stamped with local receive time; unlike
                // Connect, no four-byte prefix is removed here.
                Message msg = messageReceivedEventArgs.Message;
                byte[] oPacket = (byte[])msg.GetField("D").Value;
                int dataLen = oPacket.Length;

                // Empty payloads are dropped; a message without a D field throws inside the try
                // and is only logged.
                if (dataLen > 0)
                {
                    Packet wrapPacket = new Packet(DateTime.Now, oPacket, oPacket.Length);
                    oPacketProcessor.OfferPackets(wrapPacket);
                }
            }
            catch (Exception e)
            {
                Logger.Error("Rv Connection OnMessageReceived exception Message:{0} StackTrace:{1}", new object[] { e.Message, e.StackTrace });
            }
        }

    }//End Of Class
}//End of namespace
