/*
 * Holds counters and timings in public fields that other code sets, and prints them to the
 * console.
 */
using System;

namespace FEAPI
{
    /// <summary>
    /// PerfomanceStats class holds the performance statsistics like publish time, read time,message send time 
    /// </summary>
    public class PerfomanceStats
    {
        public int DequeBufferLen;
        public int totalmsgcount;
        public int packetcount;

        public TimeSpan msgpublishtimespan;
        public TimeSpan msgreadtimespan;

        /// <summary>
        /// Writes one labelled line per field between separator lines; the TimeSpan fields use
        /// their default hh:mm:ss form.
        /// </summary>
        public void PrintStatistics()
        {
            Console.WriteLine("===============================================================");
            Console.WriteLine("    DequeBuffer Length:" + DequeBufferLen);
            Console.WriteLine("    totalmsgcount:" + totalmsgcount);
            Console.WriteLine("    Last Read Packetcount:" + packetcount);
            Console.WriteLine("    Messagesg Publish timespan:" + msgpublishtimespan);
            Console.WriteLine("    Messagesg Read timespan:" + msgreadtimespan);
            
            Console.WriteLine("===============================================================");
        }
    }
}//end of namespace FEAPI
