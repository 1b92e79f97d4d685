/*
 * Accumulates tick totals for decoding and delivery, message counts, partial-message and byte
 * counts, and the largest packet count seen. SaveResults writes these to the shared FileLogger.
 */
using System;

namespace FEAPI
{
    public class PerfomanceResults
    {
        private long decodeTime = 0;
        private long msgDeliveryTime = 0;
        private long gridUpdateTime = 0;
        private long messageCountFE = 0;
        private long messageCountAPI = 0;
        private FileLogger Logger;
        private int partialMsgCount;
        private int msgByteCount;
        private int msgFrequency;
        private int maxPacketcount = 1;

        public PerfomanceResults()
        {
            Logger = FileLogger.getInstance();
        }

        public void AddPartialMsgCount()
        {
            partialMsgCount++;
        }

        public void UpdateMessageFrequency(int count, int freq)
        {
            msgByteCount += count;
            msgFrequency += freq;
        }

        public void AddDecodeTime(TimeSpan processtime)
        {
            // Ticks are 100-nanosecond units, so a 1 ms decode adds 10,000.
            decodeTime += processtime.Ticks;
        }

        public void AddFEDeliveryTime(TimeSpan processtime)
        {
            msgDeliveryTime += processtime.Ticks;
            // Delivery time is paired with the API count here, while grid-update time is paired
            // with the FE count, which matches the labels SaveResults prints.
            messageCountAPI++;
        }

        public void AddGridUpdateTime(TimeSpan processtime)
        {
            gridUpdateTime += processtime.Ticks;
            messageCountFE++;
        }

        public void UpdatePacketCount(int packetCount)
        {
            // Keeps a high-water mark; because it starts at 1, counts of 0 or 1 never change it.
            if (maxPacketcount < packetCount)
            {
                maxPacketcount = packetCount;
            }
        }

        /// <summary>
        /// PrintStatistics has an empty body, so SaveResults is the only output.
        /// </summary>
        public void PrintStatistics()
        {
        }

        public void SaveResults()
        {
            Logger.Info("--------API Statistics---------");
            // Totals are logged as raw tick sums, not averages per message.
            Logger.Info("Message Decode:" + decodeTime);
            Logger.Info("API Message Delivery:" + msgDeliveryTime);
            Logger.Info("FE Message Delivery:" + gridUpdateTime);
            Logger.Info("API msgcount:" + messageCountAPI);
            Logger.Info("FE msgcount:" + messageCountFE);
            Logger.Info("Partial Message count:" + partialMsgCount);
            Logger.Info("MaxPacketCount:" + maxPacketcount);
            Logger.Info("msgByteCount:" + msgByteCount);
            Logger.Info("msgFrequency:" + msgFrequency);
            Logger.Info("--------API Statistics---------");
        }
    }
}
