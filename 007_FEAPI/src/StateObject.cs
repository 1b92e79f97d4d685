using System.Net.Sockets;
using System.Net;
using System.IO;

namespace FEAPI
{
    /// <summary>
    /// StateObject class represents the packet state besided it's meta data stored in packet.
    /// </summary>
    public class StateObject
    {
        private const int BUFFER_SIZE = 65535;
        /// <summary>
        /// Represents the Socket
        /// </summary>
        public readonly Socket WorkSocket = null;

        /// <summary>
        /// A byte buffer that keeps track of the number of bytes that have been read so far. if the byte buffer is not complete it keeps track of that as well.
        /// </summary>
        public byte[] byteBuffer = new byte[BUFFER_SIZE];

        /// <summary>
        /// WebRequest used to read and send Http messages
        /// </summary>
        public WebRequest WebRequest;

        /// <summary>
        /// ListenerThread to read the http response messages
        /// </summary>
        public Stream WebResponseStream;

        public StateObject(Socket workSocket)
        {
            WorkSocket = workSocket;
        }

        public StateObject(WebRequest webRequest)
        {
            WebRequest = webRequest;
        }
    }
}//end of namespace FEAPI
