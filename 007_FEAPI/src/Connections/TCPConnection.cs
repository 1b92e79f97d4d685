/*
 * Opens a TCP connection to the configured host, or to a proxy when UseProxy is set, and hands
 * what arrives to a PacketProcessor. The calls are meant to run in order: addDataHandler, then
 * Connect, which sends a first message and returns the body of the server's first length-prefixed
 * reply, then Subscribe, which starts the processor and an asynchronous receive loop on the same
 * socket through the shared state field, and finally Disconnect. ReceiveCallback wraps each chunk
 * it reads into a Packet and posts the next receive until the peer closes or an exception ends it.
 * TestConnection stands apart, opening and closing its own socket only to report whether a
 * connection can be made.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using FEAPI.Utility;

namespace FEAPI.Connections
{
    class TCPConnection : IConnection
    {
        /// <summary>
        /// Set by addDataHandler and passed to the PacketProcessor built in Subscribe, so
        /// addDataHandler has to run before Subscribe.
        /// </summary>
        private DataHandlerImp dataHandle;
        private Socket oSocket;
        /// <summary>
        /// Static, so every instance shares it; each addDataHandler call replaces it with
        /// DataHandlerImp.getPerfomanceStats().
        /// </summary>
        public static PerfomanceResults pResults;
        /// <summary>
        /// Created by Connect around the new socket; sendData, Subscribe, ReceiveCallback and
        /// Disconnect all reach the socket through it, so none of them works before Connect has
        /// run.
        /// </summary>
        public StateObject state;
        /// <summary>
        /// Created in Subscribe; ReceiveCallback offers every received chunk to it and Disconnect
        /// stops it.
        /// </summary>
        private PacketProcessor oPacketProcessor;
        FileLogger Logger;

        /// <summary>
        /// Returns true only when a TCP connect to the host or proxy endpoint succeeds; every
        /// exception, including a name that neither resolves nor parses as an IP address, is logged
        /// and turns into false.
        /// </summary>
        public bool TestConnection(Config pConfig)
        {
            try
            {
                bool bResolvedHostName = false;
                Socket socket = null;
                bool bUseProxy = false;

                IPHostEntry ipHost =null;
                IPAddress ipAddress =null;
                bool bHasIp = false;

                bUseProxy = pConfig.UseProxy;

                //Resolve the IP address, accessing the host entry on the DNS
                //This may not succeed an must be wrapped in a try/catch block
                //There are timeouts built in for DNS lookups
                
                try
                {
                    if (bUseProxy)
                    {
                        ipHost = Dns.GetHostEntry(pConfig.ProxyServer);
                    }
                    else
                    {
                        ipHost = Dns.GetHostEntry(pConfig.HostNameOrAddress);
                    }

                    bHasIp = true;
                }
                catch (SocketException sockEx)
                {
                    Logger.Error("Exception TCP TestConnection GetHostEntry. SocketErrorCode:{0} Message{1} ",
                       sockEx.SocketErrorCode, sockEx.Message);
                }

                if (bHasIp)
                {
                    // Only the first resolved address is tried.
                    ipAddress = ipHost.AddressList[0];
                }
                else if (bUseProxy)
                {
                    ipAddress = IPAddress.Parse(pConfig.ProxyServer);
                }
                else
                {
                    ipAddress = IPAddress.Parse(pConfig.HostNameOrAddress);
                }

                IPEndPoint ep;

                if (bUseProxy)
                {
                    ep = new IPEndPoint(ipAddress, pConfig.ProxyPort);
                }
                else
                {
                    ep = new IPEndPoint(ipAddress, pConfig.RemoteEndPort);
                }

                socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                IAsyncResult ar = socket.BeginConnect(ep, null, state);
                // The wait's result is not checked: EndConnect then waits for the attempt to end
                // and throws its SocketException on failure, which the catch below turns into
                // false.
                ar.AsyncWaitHandle.WaitOne(pConfig.ConnectionTimeOut, true);

                socket.EndConnect(ar);
                
                if (socket.Connected)
                {
                    bResolvedHostName = true;
                    // The probe socket is closed right away, so the test leaves nothing open for
                    // Connect.
                    socket.Shutdown(SocketShutdown.Both);
                    socket.Close();
                }
                
                return bResolvedHostName;


            }
            catch (SocketException sockEx)
            {
                Logger.Error("SocketException TCP TestConnect. SocketErrorCode:{0} Message:{1} StackTrace:{2}",
                   sockEx.SocketErrorCode, sockEx.Message, sockEx.StackTrace);
                return false;

            }
            catch (Exception ex)
            {
                Logger.Error("Exception TCP TestConnect. Message:{0} StackTrace:{1}",
                   ex.Message, ex.StackTrace);

                return false;
            }
        }

        /// <summary>
        /// Returns the body of the server's first frame on success; every failure (a timeout, a
        /// short reply, a socket error or an unusable host) instead returns bytes built by
        /// Util.MakeErrorMessageBytes with CONNECTION_ERROR, so the caller gets a byte array either
        /// way.
        /// </summary>
        public byte[] Connect(Config oConfig, byte[] msg)
        {
            try
            {
                bool bHasIP = false;
                bool useProxy = false;

                IPHostEntry ipHost = null;
                IPAddress ipAddress = null;

                useProxy = oConfig.UseProxy;
                //Resolve the IP address, accessing the host entry on the DNS
                //This may not succeed an must be wrapped in a try/catch block
                //There are timeouts built in for DNS lookups
                try
                {
                    if (useProxy)
                    {
                        ipHost = Dns.GetHostEntry(oConfig.ProxyServer);
                    }
                    else
                    {
                        ipHost = Dns.GetHostEntry(oConfig.HostNameOrAddress);
                    }

                    bHasIP = true;
                    // Logs every resolved address, though only the first is used below.
                    for (int i = 0; i < ipHost.AddressList.Length; i++)
                    {
                        Logger.Info("Resolved Ip's ", 15, ipHost.AddressList[i].ToString());
                    }
                }
                catch (SocketException sockEx)
                {
                    Logger.Error("Exception TCP Connect GetHostEntry. SocketErrorCode:{0} Message{1} ",
                       sockEx.SocketErrorCode, sockEx.Message);
                }

                if (bHasIP)
                {
                    ipAddress = ipHost.AddressList[0];
                }
                else if (useProxy)
                {
                    ipAddress = IPAddress.Parse(oConfig.ProxyServer);
                }
                else
                {
                    ipAddress = IPAddress.Parse(oConfig.HostNameOrAddress);
                }

                IPEndPoint ep;

                if (useProxy)
                {
                    ep = new IPEndPoint(ipAddress, oConfig.ProxyPort);
                }
                else
                {
                    ep = new IPEndPoint(ipAddress, oConfig.RemoteEndPort);
                }

                oSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                // Socket timeouts are in milliseconds; these bound the synchronous Send calls in
                // sendData and the Receive calls below, and a Receive that runs past it throws a
                // SocketException, which the catch at the end reports as an error message.
                oSocket.SendTimeout = oConfig.MessageTimeOut;
                oSocket.ReceiveTimeout = oConfig.MessageTimeOut;
                // Replaces any earlier state; sendData and Subscribe reach this socket through it,
                // which is why it is set before the first send.
                state = new StateObject(oSocket);
                string ipAddressString=ipAddress.ToString();
                Logger.Info("Socket BeginConnect to Server ipAddress:{0}", ipAddressString);
                IAsyncResult ar;
                // This overload connects by name and port and resolves the name itself.
                if (useProxy)
                {
                    ar = oSocket.BeginConnect(oConfig.ProxyServer, oConfig.ProxyPort, null, state);
                }
                else
                {
                    ar = oSocket.BeginConnect(oConfig.HostNameOrAddress, oConfig.RemoteEndPort, null, state);
                }
                // WaitOne returns false when ConnectionTimeOut milliseconds pass first, and the
                // method then reports a timeout without calling EndConnect.
                bool success = ar.AsyncWaitHandle.WaitOne(oConfig.ConnectionTimeOut, true);

                if (success)
                {
                    StateObject stateObj = (StateObject)ar.AsyncState;
                    // The async state is the StateObject passed above, so this ends the connect on
                    // oSocket; a refused connection throws a SocketException here.
                    stateObj.WorkSocket.EndConnect(ar);
                    Logger.Info("Socket Connected state:{0}", oSocket.Connected);
                }
                else
                {
                    return Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, "Timeout occured. Unable establish TCP connection.");
                }
                // Receives the 4-byte length prefix, then exactly the frame it announces, however
                // the reply is split across TCP segments. What follows the frame stays on the
                // socket for the receive loop that Subscribe starts.
                byte[] message = new byte[4];
                // The first message goes out before any receive, and its reply is read
                // synchronously here, before Subscribe starts the asynchronous loop.
                sendData(msg, oConfig.MessageTimeOut);
                int bytesRec = 0;
                int received;
                while (bytesRec < message.Length && (received = oSocket.Receive(message, bytesRec, message.Length - bytesRec, SocketFlags.None)) > 0)
                {
                    bytesRec += received;
                    // At exactly 4 bytes the buffer grows to 4 plus the big-endian length, so the
                    // loop goes on until the frame is in too: prefix bytes 00 00 00 1A (26) grow
                    // it to 30, while a prefix of 0 leaves it at 4 and ends the loop at once.
                    if (bytesRec == 4)
                        Array.Resize(ref message, 4 + IPAddress.NetworkToHostOrder(BitConverter.ToInt32(message, 0)));
                }
                // Fewer than 4 bytes means Receive returned 0, the peer closing, before the whole
                // prefix came in.
                if (bytesRec < 4)
                {
                    Logger.Error("Invalid response from server. Bytes received:{0}", bytesRec);
                    return Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, "Invalid response received from server.");
                }
                // Everything after the first 4 bytes is returned. For example, a prefix of 26
                // gives a 26-byte result, or fewer bytes if the server closed before sending them.
                byte[] preData = new byte[bytesRec - 4];
                System.Buffer.BlockCopy(message, 4, preData, 0, bytesRec - 4);
                return preData;
                

            }
            catch (SocketException sockEx)
            {
                // Also covers Send and Receive timeouts and refused connections.
                Logger.Error("Exception TCP Connect. SocketErrorCode:{0} Message{1} StackTrace:{2} ",
                   sockEx.SocketErrorCode, sockEx.Message, sockEx.StackTrace);
                return Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, sockEx.Message);

            }
            catch (FormatException fmtEx)
            {
                // The host name did not resolve (logged above) and is no IP address either.
                return Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, fmtEx.Message);
            }
        }

        public void InteruptPacketProcessingThread()
        {
        }

        /// <summary>
        /// Needs a successful Connect first. The processor is created and started before the first
        /// BeginReceive so that ReceiveCallback always finds oPacketProcessor set.
        /// </summary>
        public void Subscribe(Config oConfig)
        {

            oPacketProcessor = new PacketProcessor(dataHandle, oConfig.MessagePublishingThread);
            oPacketProcessor.StartProcessing(oConfig);

            StateObject state = this.state;
            Socket handler = state.WorkSocket;
            // Any bytes the server sent after the first frame are read by this first receive.
            handler.BeginReceive(state.byteBuffer, 0, state.byteBuffer.Length, 0,
                        new AsyncCallback(ReceiveCallback), state);

        }

        /// <summary>
        /// Stops the processor before closing the socket; a SocketException from the shutdown is
        /// logged and rethrown to the caller.
        /// </summary>
        public void Disconnect()
        {

            try
            {
                oPacketProcessor.StopProcessing();
                state.WorkSocket.Shutdown(SocketShutdown.Both);
                state.WorkSocket.Close();

            }
            catch (SocketException sockEx)
            {
                Logger.Error("Exception TCP Disconnect. SocketErrorCode:{0} Message:{1} StackTrace:{2}",
                   sockEx.SocketErrorCode, sockEx.Message, sockEx.StackTrace);
                throw (sockEx);
            }
        }

        /// <summary>
        /// Must be called before Subscribe, which passes dataHandle on to the PacketProcessor.
        /// </summary>
        public void addDataHandler(DataHandlerImp handle,Config pConfig)
        {

            dataHandle = handle;
            pResults = DataHandlerImp.getPerfomanceStats();

        }

        /// <summary>
        /// Sends the whole buffer through state.WorkSocket, looping because Send may accept fewer
        /// bytes than asked. The timeout in milliseconds is checked before each attempt against the
        /// start tick: with timeout 5000 started at tick 1000, a retry after tick 6000 throws.
        /// Buffer-full errors sleep 30 ms and retry; any other SocketException, including the
        /// socket's own send timeout, is logged and rethrown. It returns true whenever it returns.
        /// </summary>
        public bool sendData(byte[] buffer, int timeout)
        {
            int tickBefore = Environment.TickCount;

            int bytesWritten = 0;
            do
            {
                if (Environment.TickCount > tickBefore + timeout)
                    throw new Exception("Timeout.");

                try
                {
                    // Adding the count moves the offset past what was accepted, so the next pass
                    // sends only the rest.
                    bytesWritten += state.WorkSocket.Send(buffer, bytesWritten, buffer.Length - bytesWritten, SocketFlags.None);
                }
                catch (SocketException e)
                {
                    if (e.SocketErrorCode.Equals(SocketError.WouldBlock) ||
                    e.SocketErrorCode.Equals(SocketError.IOPending) ||
                    e.SocketErrorCode.Equals(SocketError.NoBufferSpaceAvailable))
                    {

                        // socket buffer is probably full, wait and try again 
                        Thread.Sleep(30);
                    }
                    else
                    {
                        Logger.Error("Exception TCP sendData. SocketErrorCode:{0} Message:{1} StackTrace:{2}",
                           e.SocketErrorCode, e.Message, e.StackTrace);
                        throw e;
                    }
                }

            } while (bytesWritten < buffer.Length);

            return true;
        }

        public TCPConnection()
        {
            Logger = FileLogger.getInstance();
        }

        /// <summary>
        /// Runs for each completed receive on the socket from Subscribe. A chunk is offered to the
        /// processor before the next receive is posted, so the shared byteBuffer is refilled only
        /// after OfferPackets has returned.
        /// </summary>
        public void ReceiveCallback(IAsyncResult ar)
        {
            // Any exception caught below ends the loop, since the next BeginReceive is posted only
            // when this block runs through.
            try
            {
                StateObject state = (StateObject)ar.AsyncState;
                int bytesRead = state.WorkSocket.EndReceive(ar);

                // Zero bytes means the peer closed: no further receive is posted.
                if (bytesRead > 0)
                {
                    // Built from the first bytesRead bytes of the shared byteBuffer, stamped with
                    // the local time.
                    Packet pkt = new Packet(DateTime.Now, state.byteBuffer, bytesRead);
                    oPacketProcessor.OfferPackets(pkt);

                }

                if (bytesRead > 0)
                state.WorkSocket.BeginReceive(state.byteBuffer, 0, state.byteBuffer.Length, 0,
                                new AsyncCallback(ReceiveCallback), state);

            }
            catch (ObjectDisposedException)
            {
                Logger.Error("TCP Socket Disposed");
            }
            catch (SocketException sockEx)
            {
                Logger.Error("Exception TCP ReceiveCallback. SocketErrorCode:{0} Message:{1} StackTrace:{2}",
                   sockEx.SocketErrorCode, sockEx.Message, sockEx.StackTrace);
            }
            catch (Exception ex)
            {
                Logger.Error("Exception in ReceiveCallback Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
            }
        }

        /***********  Socket call back method  ************/
        /*============================================================*/
        private void ConnectCallback(IAsyncResult ar)
        {
            try
            {
                StateObject state = (StateObject)ar.AsyncState;
                state.WorkSocket.EndConnect(ar);
            }
            catch (Exception err)
            {
                Console.WriteLine(err.ToString());
            }
        }

    }
}
