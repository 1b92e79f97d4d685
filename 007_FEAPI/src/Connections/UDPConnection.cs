/*
 * Receives data as UDP datagrams, while connect, send, subscribe and disconnect are delegated to a
 * helper IConnection whose class is named in the Config and created by reflection. addDataHandler
 * must run first, since it stores the handler and creates the helper that Connect, sendData and
 * Subscribe use. Subscribe starts the helper and a PacketProcessor, binds a UDP socket on the
 * configured local port and keeps an asynchronous receive loop running. Each datagram is passed to
 * the processor as a timestamped Packet.
 */
using System;
using System.Net;
using System.Net.Sockets;
using FEAPI.Common;
using FEAPI;

namespace FEAPI.Connections
{
    class UDPConnection : IConnection
    {
        private DataHandlerImp dataHandle;
        private Socket oUDPSocket;

       public StateObject state;
       private FileLogger Logger;

        PacketProcessor oPacketProcessor;
        IConnection oHelperConnection;
        public UDPConnection()
        {
            Logger = FileLogger.getInstance();
        }


        /// <summary>
        /// Builds a separate helper instance just for the test, so it does not depend on
        /// addDataHandler having run.
        /// </summary>
        public bool TestConnection(Config pConfig)
        {
            String sHelperConnectionClass = pConfig.HelperConnectionClass;
            IConnection objHelperConnection = (IConnection)Activator.CreateInstance(Type.GetType(sHelperConnectionClass));
            return objHelperConnection.TestConnection(pConfig);
        }

        public void InteruptPacketProcessingThread()
        {
        }
       
        public byte[] Connect(Config oConfig, byte[] msg)
        {
            return oHelperConnection.Connect(oConfig,msg);
        }

        public void Subscribe(Config oConfig)
        {
            // The processor is started before the socket is bound, so it is ready for packets from
            // the first receive callback.
            oPacketProcessor = new PacketProcessor(dataHandle, oConfig.MessagePublishingThread);
            oHelperConnection.addDataHandler(dataHandle, oConfig);           
            oHelperConnection.Subscribe(oConfig);

            oPacketProcessor.StartProcessing(oConfig);

            oUDPSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            // ReuseAddress is set before Bind, so the local port can be bound even while another
            // socket is bound to it.
            oUDPSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
            state = new StateObject(oUDPSocket);

            IPEndPoint localEP = new IPEndPoint(IPAddress.Any, oConfig.LocalEndPort);
            state.WorkSocket.Bind(localEP);
            state.WorkSocket.BeginReceive(state.byteBuffer, 0, state.byteBuffer.Length, SocketFlags.None, new AsyncCallback(ReceiveCallback), state);
        }

        /// <summary>
        /// state exists only after Subscribe has run. The helper is disconnected before the UDP
        /// socket is shut down and closed.
        /// </summary>
        public void Disconnect()
        {
            oHelperConnection.Disconnect();
            state.WorkSocket.Shutdown(SocketShutdown.Both);
            state.WorkSocket.Close();
        }

        public void addDataHandler(DataHandlerImp handle, Config pConfig)
        {
            dataHandle = handle;

            String sHelperConnectionClass = pConfig.HelperConnectionClass;
            oHelperConnection = (IConnection)Activator.CreateInstance(Type.GetType(sHelperConnectionClass));
        }

        public Boolean sendData(byte[] buffer, int timeout  )
        {
            return oHelperConnection.sendData(buffer,timeout);
        }

        /// <summary>
        /// Each completed receive is wrapped with its arrival time and byte count, then the same
        /// buffer is posted for the next datagram. A zero-byte result is not offered, but the
        /// receive is still re-armed. A socket error is logged and receiving is restarted. A
        /// disposed socket or any other exception is logged and ends the loop, because nothing
        /// posts another receive.
        /// </summary>
        public void ReceiveCallback(IAsyncResult ar)
        {
            try
            {
                StateObject so = (StateObject)ar.AsyncState;
                int recv = so.WorkSocket.EndReceive(ar);
                if (recv > 0)
                {
                    Packet oPacket = new Packet(DateTime.Now, so.byteBuffer, recv);
                    oPacketProcessor.OfferPackets(oPacket);
                }
                so.WorkSocket.BeginReceive(so.byteBuffer, 0, so.byteBuffer.Length, SocketFlags.None, new AsyncCallback(ReceiveCallback), so);
            }
            catch (ObjectDisposedException)
            {

                Logger.Error("UDP Socket Disposed");
            }
            catch (SocketException seex)
            {
                Logger.Error("Exception UDP ReceiveCallback. SocketErrorCode:{0} Message:{1} StackTrace:{2}",seex.SocketErrorCode, seex.Message, seex.StackTrace);
                try
                {
                    StateObject so = (StateObject)ar.AsyncState;
                    so.WorkSocket.BeginReceive(so.byteBuffer, 0, so.byteBuffer.Length, SocketFlags.None, new AsyncCallback(ReceiveCallback), so);
                }
                catch (Exception rex)
                {
                    Logger.Error("Exception restarting UDP receive Message:{0}", rex.Message);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Exception in ReceiveCallback Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
            }
        }	
    }
}
