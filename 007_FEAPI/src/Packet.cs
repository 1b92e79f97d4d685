using System;

namespace FEAPI
{
    /// <summary>
    /// The packet class is used to store individual messages backup. we us this while we're receiving data and unable to presist message. 
    /// </summary>
    public class Packet
    {
        public readonly byte[] Buffer;
        public readonly DateTime Timestamp;

        public Packet(DateTime timestamp, byte[] buffer, int size)
        {
            Timestamp = timestamp;
            // Copies the first size bytes, so later reuse of the caller's buffer does not change
            // the packet. size must not be larger than buffer.Length.
            Buffer = new byte[size];
            System.Buffer.BlockCopy(buffer, 0, Buffer, 0, size);
        }
    }

}//end of FEAPI
