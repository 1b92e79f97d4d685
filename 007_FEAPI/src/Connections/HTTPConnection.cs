/*
 * Carries the feed over HTTP POST requests sent to the proxy when UseProxy is set, otherwise to
 * the host and RemoteEndPort. Connect posts the opening message, reads one length-prefixed reply
 * frame, and keeps the response stream open in state. Subscribe must come after addDataHandler and
 * Connect, because it uses the handler and that stream. It starts a PacketProcessor and an
 * asynchronous read loop in which each callback hands the received bytes to the processor and
 * posts the next read. sendData posts each outgoing buffer as a separate request to the URL that
 * Connect last built.
 */
using System;
using System.IO;
using System.Net;
using FEAPI.Utility;
using FEAPI.Connections;

namespace FEAPI.Connections
{
	internal class HTTPConnection : IConnection
	{
		private DataHandlerImp dataHandle;

		private string URL = "http://192.168.39.12:8003";
		public StateObject state;
		private FileLogger Logger;
		
		private PacketProcessor oPacketProcessor;

		public HTTPConnection()
		{
			Logger = FileLogger.getInstance();
		}

		/// <summary>
		/// Checks only that a request stream to the target opens within ConnectionTimeOut; no body
		/// is sent and no response is read, and any exception is logged and gives false.
		/// </summary>
		public bool TestConnection(Config pConfig)
		{
			try
			{
				bool useproxy = pConfig.UseProxy;
				string syslogin_url = "";
				if (useproxy)
				{
					syslogin_url = Util.ADDRESS_HTTP + pConfig.ProxyServer + ":" + pConfig.ProxyPort;
				}
				else
				{
					syslogin_url = Util.ADDRESS_HTTP + pConfig.HostNameOrAddress + ":" + pConfig.RemoteEndPort;
				}
				Uri u = new Uri(syslogin_url);

				WebRequest request = WebRequest.Create(u);
				request.Method = "POST";
				// The Config setter turns the seconds it is given into milliseconds, which is the
				// unit WebRequest.Timeout expects.
				request.Timeout = pConfig.ConnectionTimeOut;

				Stream reqStream = request.GetRequestStream();
				reqStream.Close();
				return true;
			}
			catch (Exception e)
			{
				Logger.Error("Exception HTTP TestConnect. Message:{0} StackTrace:{1}", e.Message, e.StackTrace);
				return false;
			}
		}

		public void InteruptPacketProcessingThread()
		{
		}

		public byte[] Connect(Config oConfig, byte[] msg)
		{
			try
			{
				bool useproxy = oConfig.UseProxy;
				if (useproxy)
				{
					URL = Util.ADDRESS_HTTP + oConfig.ProxyServer + ":" + oConfig.ProxyPort;
				}
				else
				{
					URL = Util.ADDRESS_HTTP + oConfig.HostNameOrAddress + ":" + oConfig.RemoteEndPort;
				}

				Uri u = new Uri(URL);
				WebRequest request = WebRequest.Create(u);
				request.Method = "POST";
				request.Timeout = oConfig.ConnectionTimeOut;

				Stream reqStream = request.GetRequestStream();
				reqStream.Write(msg, 0, msg.Length);
				reqStream.Close();

				//responsestream
				state = new StateObject(request);
				WebResponse response = request.GetResponse();
				Stream responseStream = response.GetResponseStream();
				state.WebResponseStream = responseStream;
				byte[] buf = new byte[4];

				reqStream = state.WebResponseStream;
				// Reads the 4-byte length prefix, then exactly the frame it announces, however the
				// reply is split; the prefix is dropped. What follows stays for Subscribe.
				int readcount = 0;
				int received;
				// Example: prefix bytes 00 00 00 0A convert to 10 in host order, so buf grows to
				// 14 and reading continues until readcount is 14 or the stream ends.
				while (readcount < buf.Length && (received = reqStream.Read(buf, readcount, buf.Length - readcount)) > 0)
				{
					readcount += received;
					if (readcount == 4)
						Array.Resize(ref buf, 4 + IPAddress.NetworkToHostOrder(BitConverter.ToInt32(buf, 0)));
				}
				// If the stream ends before all 4 prefix bytes arrive, the size here is negative,
				// the constructor throws, and the catch returns an error message.
				byte[] mbuf = new byte[readcount - 4];
						
				Buffer.BlockCopy(buf, 4, mbuf, 0, readcount - 4);
				return mbuf;
			}
			catch (Exception e)
			{
				Logger.Error("Exception HTTP Connect. Message{0} StackTrace:{1}", e.Message, e.StackTrace);
				// Failure is reported as an encoded error message rather than an exception, so
				// callers must inspect the returned bytes.
				return Util.MakeErrorMessageBytes(ErrorCodes.CONNECTION_ERROR, e.Message);
			}
		}

        public void Subscribe(Config oConfig)
        {
            // Each call builds a new processor around the handler stored by addDataHandler.
            oPacketProcessor = new PacketProcessor(dataHandle, oConfig.MessagePublishingThread);           
            oPacketProcessor.StartProcessing(oConfig);
            Stream responseStream = state.WebResponseStream;
            // Only one read is pending at a time, because each later read is posted from
            // ReceiveCallback after the previous one completes.
            responseStream.BeginRead(state.byteBuffer, 0, state.byteBuffer.Length, new AsyncCallback(ReceiveCallback), state);
        }

		public void Disconnect()
		{
		    state.WebResponseStream.Close();
		}

		public void addDataHandler(DataHandlerImp handle, Config pConfig)
		{
			dataHandle = handle;
		}


		/// <summary>
		/// Each call opens a new POST to the URL set by Connect and closes the response unread; it
		/// returns true unless something throws, and exceptions reach the caller.
		/// </summary>
		public bool sendData(byte[] buffer, int timeout)
		{
			Uri u = new Uri(URL);

			WebRequest request = WebRequest.Create(u);
			request.Timeout = timeout;
			request.Method = "POST";
			
			Stream reqStream = request.GetRequestStream();
			reqStream.Write(buffer, 0, buffer.Length);
			reqStream.Close();

			request.GetResponse().Close();
			request = null;
			return true;
		} // SendData


        private void ReceiveCallback(IAsyncResult asyncResult)
        {
            try
            {
                StateObject stateObject = (StateObject)asyncResult.AsyncState;
                Stream receiveStream = stateObject.WebResponseStream;               

                int iRx = receiveStream.EndRead(asyncResult);
                // An empty read is the end of the stream: no further read is posted.
                if (iRx > 0)
                {                                          
                    // The packet records the receive time and only the iRx bytes that were
                    // actually read into the shared buffer.
                    Packet packet = new Packet(DateTime.Now, stateObject.byteBuffer, iRx);
                    oPacketProcessor.OfferPackets(packet);
                }

                if (iRx > 0)
                receiveStream.BeginRead(stateObject.byteBuffer, 0, stateObject.byteBuffer.Length, new AsyncCallback(ReceiveCallback), stateObject);
            }
            catch (System.ObjectDisposedException)
            {
                // This is the path taken once Disconnect has closed the response stream.
                Logger.Error("HTTP request Disposed");
            }
            catch (Exception e)
            {
                Logger.Error("Exception in ReceiveCallback Message:{0}  stacktrace:{1}", e.Message, e.StackTrace);
            }
        }
	}
}
