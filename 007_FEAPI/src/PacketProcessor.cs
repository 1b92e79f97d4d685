/*
 * Reassembles length-prefixed messages from the raw chunks a connection receives and publishes
 * each one to the data handler. Chunks enter through OfferPackets(Packet) and reach
 * OfferPackets(List) on a background thread: either QueueReader taking them one at a time from a
 * ProducerConsumerQueue, or StartListening swapping out a shared list whenever an event is
 * signalled. OfferPackets(List) appends them after the leftover bytes of the previous call,
 * ProcessMessage cuts out every complete frame and keeps the tail in remainbuffer, and
 * PublishMessage decodes each frame with CodecImp and passes it on, inline or on the thread pool.
 * The list, event, lock, config and message cache are static, so all instances share them.
 */
using System;
using System.Collections.Generic;
using FEAPI.Utility;
using System.Xml.Serialization;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Threading;
using FEAPI.Common;

namespace FEAPI
{
    class PacketProcessor
    {

        /// <summary>
        /// Work area where chunks are joined and frames cut out; it starts at 65535 bytes, grows in
        /// OfferPackets when leftover plus one packet will not fit, and never shrinks.
        /// </summary>
        public byte[] DequeBuffer = new byte[65535];
        /// <summary>
        /// Scratch space for the 4 prefix bytes of the frame being read.
        /// </summary>
        private byte[] lengthBuffer = new byte[4];
        /// <summary>
        /// Bytes of an incomplete frame kept from one OfferPackets(List) call to the next; empty at
        /// start.
        /// </summary>
        byte[] remainbuffer = new byte[0];
        
        /// <summary>
        /// Static, so all PacketProcessor instances share this lock along with the event and packet
        /// list below.
        /// </summary>
        private static object SyncRoot = new Object();
        private static ManualResetEvent PacketReceived = new ManualResetEvent(false);
        private static List<Packet> PacketList = new List<Packet>();
        private DataHandlerImp dataHandle;
        private FileLogger Logger;
        /// <summary>
        /// Static, so the last StartProcessing call sets it for every instance; PublishMessage
        /// reads it.
        /// </summary>
        public static Config oConfig;
        /// <summary>
        /// Sets the static cache that PublishMessage reads for trace logging; until this is called
        /// it is null.
        /// </summary>
        public static void updatemsgCache(ref MessageCache msgCache1)
        {
            msgCache = msgCache1;
        }

        private ProducerConsumerQueue inputQueue = new ProducerConsumerQueue();
        private MessagePublishingThreadType publishingThreadType;

        private static MessageCache msgCache = null;

        /// <summary>
        /// Chooses the path OfferPackets(Packet) takes and keeps QueueReader looping.
        /// </summary>
        bool bQueueReaderRunning;

        Thread PacketProcessingThread;

        /// <summary>
        /// constructor
        /// </summary>
        public PacketProcessor(DataHandlerImp pDatahandler, MessagePublishingThreadType pMessagePublishingThreadType)
        {
            dataHandle = pDatahandler;
            publishingThreadType = pMessagePublishingThreadType;
            Logger = FileLogger.getInstance();
        }

        /// <summary>
        /// The flag is set before the thread starts, so packets offered at once already go to the
        /// queue. TCPConnection.Subscribe calls this before its first receive.
        /// </summary>
        public void StartProcessing(Config pConfig)
        {
            oConfig = pConfig;
            if (pConfig.UseConnectionPacketQueue)
            {
          
                bQueueReaderRunning = true;
                PacketProcessingThread = new Thread(QueueReader);
            }
            else
                PacketProcessingThread = new Thread(StartListening);

            // A background thread does not keep the process alive, and the StartListening loop has
            // no exit of its own.
            PacketProcessingThread.IsBackground = true;
            PacketProcessingThread.Start();
        }

        /// <summary>
        /// Only clears the flag: QueueReader leaves its loop after its current Dequeue returns, and
        /// later OfferPackets calls take the list path.
        /// </summary>
        public void StopProcessing()
        {
            bQueueReaderRunning = false;
        }

        private void StartListening()
        {
            List<Packet> localList = null;
            while (true)
            {
                try
                {
                    // The event is reset before the list is swapped, so a Set from a packet added
                    // after the swap wakes another pass, while a packet added before it is already
                    // in the taken list.
                    PacketReceived.WaitOne();
                    PacketReceived.Reset(); //set the signal to wait again
                    lock (SyncRoot)
                    {
                        // Swapping under the lock lets the receive side keep adding to a fresh
                        // list while the taken one is processed outside the lock.
                        localList = PacketList;
                        PacketList = new List<Packet>();
                    }

                    OfferPackets(localList);
                }
                catch (Exception ex)
                {
                    Logger.Error("Exception in StartListening block in TCPConnection. Message:{0} ",
                        ex.Message);
                }
            }
        }

        private void QueueReader()
        {
            while (bQueueReaderRunning)
            {
                // Each item is handled as a one-packet list; anything that is not a Packet is
                // skipped.
                Packet pkt = inputQueue.Dequeue() as Packet;
                try
                {
                    if (pkt != null)
                    {
                        List<Packet> list = new List<Packet>();
                        list.Add(pkt);
                        OfferPackets(list);
                    }
                }
                catch(ThreadInterruptedException e)
                {
                    Logger.Error("PacketProcessor QueueReader ThreadInterruptedException exception Message:{0}  stacktrace:{1}", e.Message, e.StackTrace);
                }
                catch (Exception e)
                {
                    Logger.Error("PacketProcessor QueueReader exception Message:{0}  stacktrace:{1}", e.Message, e.StackTrace);
                }
            }
        }

        public void OfferPackets(Packet pkt)
        {
            if (!bQueueReaderRunning)
            {
                lock (SyncRoot)
                {
                    PacketList.Add(pkt);
                }
                PacketReceived.Set();
            }
            else
            {
                inputQueue.Enqueue(pkt);
                // Past 20 waiting packets this only logs; nothing bounds the queue.
                if (inputQueue.Count > 20)
                {
                    Logger.Info("inputQueue greater than 20. inputQueue.Count:{0}", inputQueue.Count);
                }
            }
        }

        /// <summary>
        /// Appends the packets after the leftover bytes and cuts out every complete frame. It
        /// touches DequeBuffer and remainbuffer without a lock, so it relies on one processing
        /// thread calling it. Example: with 10 leftover bytes and a 65530-byte packet, 65540
        /// exceeds 65535, so the 10 bytes are processed first; being no whole frame they come back
        /// as 10, the sum still does not fit, and the buffer grows to 65540 before the copy.
        /// </summary>
        public void OfferPackets(List<Packet> packets)
        {
            try
            {
                int Offset = 0;
                // Leftover goes to the front first, so a frame split across chunks is joined
                // again.
                Offset = FillRemainBuffer(DequeBuffer);
                foreach (Packet packet in packets)
                {
                    if (Offset + packet.Buffer.Length > DequeBuffer.Length)
                    {
                        ProcessMessage(DequeBuffer, Offset);
                        // ProcessMessage stored the unfinished tail in remainbuffer, and this
                        // copies it back to the front.
                        Offset = FillRemainBuffer(DequeBuffer);
                    }
                    // If the leftover plus one packet still exceeds the buffer, the buffer is
                    // enlarged so the partial data is kept.
                    if (Offset + packet.Buffer.Length > DequeBuffer.Length)
                    {
                        byte[] largerBuffer = new byte[Offset + packet.Buffer.Length];
                        Buffer.BlockCopy(DequeBuffer, 0, largerBuffer, 0, Offset);
                        DequeBuffer = largerBuffer;
                    }
                    Buffer.BlockCopy(packet.Buffer, 0, DequeBuffer, Offset, packet.Buffer.Length);
                    Offset += packet.Buffer.Length;
                }
                ProcessMessage(DequeBuffer, Offset);
            }
            catch (Exception e)
            {
                Logger.Error("Exception in OfferPackets block in PacketProcessor. Message:{0} Stacktrace:{1}",
                    e.Message,
                    e.StackTrace);

                // After a failure the leftover is dropped, so parsing restarts at the start of the
                // next chunk.
                remainbuffer = new byte[0];
            }
        }

        /// <summary>
        /// Walks big-endian length-prefixed frames from the start of the buffer and publishes each
        /// whole one. Example: 00 00 00 03 A B C 00 00 publishes the 3-byte frame, stops with 2
        /// bytes too few for a prefix, and keeps them in remainbuffer. A zero prefix is stepped
        /// over; a negative one throws to OfferPackets.
        /// </summary>
        private void ProcessMessage(byte[] srcbuffer, int size)
        {
            int index = 0;
            int totalsize = size;
            while (index < totalsize)
            {
                if ((totalsize - index) < 4)
                {
                    //not enough data to read length
                    break;
                }
                System.Buffer.BlockCopy(srcbuffer, index, lengthBuffer, 0, 4);
                int lengthValue = BitConverter.ToInt32(lengthBuffer, 0);
                lengthValue = IPAddress.NetworkToHostOrder(lengthValue);
                if (lengthValue == 0)
                {
                    index += 4;
                    continue;
                }
                if (lengthValue < 0)
                {
                    Logger.Error("Invalid message length. lengthValue:{0}", lengthValue);
                    throw new Exception("Invalid message length");
                }
                if ((totalsize - index - 4) < lengthValue)
                {
                    //not enough data to read complete message
                    break;
                }
                // The frame is copied out because srcbuffer is reused for later chunks, and a
                // thread-pool publish may run after that.
                byte[] msgBuffer = new byte[lengthValue];
                System.Buffer.BlockCopy(srcbuffer, (index + 4), msgBuffer, 0, lengthValue);
                index = index + lengthValue + 4;
                // With FrameworkPool, frames are published in parallel on pool threads and may be
                // handled out of order; otherwise each is published in order on the processing
                // thread.
                if (publishingThreadType == MessagePublishingThreadType.FrameworkPool)
                {
                    ThreadPool.QueueUserWorkItem(new WaitCallback(
                        delegate(object oState)
                        {
                            PublishMessage(msgBuffer);
                        }
                        )
                    );
                }
                else
                {
                    PublishMessage(msgBuffer);
                }
             }
            // remainbuffer is replaced on every call, with an empty array when nothing is left.
            if (totalsize > index)
            {
                remainbuffer = new byte[totalsize - index];
                System.Buffer.BlockCopy(srcbuffer, index, remainbuffer, 0, remainbuffer.Length);
            }
            else
                remainbuffer = new byte[0];
        }
        
        /// <summary>
        /// Decodes one frame with a new CodecImp, hands it to the data handler, then may log a
        /// cached trace message. Exceptions are logged and not rethrown, so one bad frame stops
        /// neither the processing loop nor a pool thread.
        /// </summary>
        private void PublishMessage(byte[] dataBuffer)
        {
            try
            {
                CodecImp codec = new CodecImp();

                MDSMsg msg = codec.decodeData(dataBuffer);
                dataHandle.OnDataEvent(msg);
                if (oConfig.DisableFERequestLog)
                {
                    return;
                }
                if (string.IsNullOrEmpty(oConfig.TraceSubject) == false)
                {

                    // Re-reads the custom configuration into the shared static oConfig for every
                    // message while TraceSubject is set.
                    Util.ReadCustomConfiguration(ref oConfig);
                    if (msg.Contains(MDSFields.SEND_SUBJECT) == true)
                    {
                        // When the frame's first SEND_SUBJECT element equals TraceSubject, the
                        // message logged is the one msgCache holds for that subject, not the
                        // decoded one.
                        if (msg.getField(MDSFields.SEND_SUBJECT).GetFirstElement().ToString() == oConfig.TraceSubject)
                        {
                            MDSMsg msg1 = msgCache.GetMessage(oConfig.TraceSubject);
                            if (msg1 != null)
                            {
                                Logger.Info("TraceSubject update logging. Message:" + msg1.MsgToString());
                            }
                        }
                    }

                }
            }
            catch (Exception e)
            {
                Logger.Error("Exception in PublishMessage block in PacketProcessor. Message:{0} Stacktrace:{1}",
                    e.Message,
                    e.StackTrace);
            }
        }

        /// <summary>
        /// Copies the leftover to the front of the given buffer and returns its length, which is
        /// the offset where new data goes next.
        /// </summary>
        public int FillRemainBuffer(byte[] DequeBuffer)
        {
            if (remainbuffer.Length > 0)
            {
                System.Buffer.BlockCopy(remainbuffer, 0, DequeBuffer, 0, remainbuffer.Length);
            }
            return remainbuffer.Length;
        }


    }
}
