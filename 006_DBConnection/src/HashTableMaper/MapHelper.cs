/*
 * Turns numeric codes from order rows into display labels through a set of Hashtables keyed by
 * int. Every table is null until FillHashTable runs, and each call builds all of them anew.
 * Lookups must use an int key, because a boxed long or a string never equals a boxed int. A code
 * with no entry yields null from the Hashtable indexer.
 */
using System.Collections;

namespace DBConnection.HashTableMaper
{
    public class MapHelper
    {
        /// <summary>
        /// Order status labels; codes 13 and 14 have no entry.
        /// </summary>
        public Hashtable HT_Status;
        /// <summary>
        /// Order type labels; codes 6 to 8, 14 and 19 to 25 have no entry.
        /// </summary>
        public Hashtable HT_OrderTypeVal;
        public Hashtable HT_Pricecondition;
        public Hashtable HT_Segment;
        public Hashtable HT_OrdersubType;
        public Hashtable HT_IOC;
        public Hashtable HT_Channel;
        /// <summary>
        /// Each map is assigned a fresh Hashtable before it is filled, so repeated calls do not
        /// fail on duplicate keys.
        /// </summary>
        public void FillHashTable()
        {
            HT_Status = new Hashtable();
            HT_Status.Clear();
            HT_Status.Add(1 , "PEND");
            HT_Status.Add(2 , "SE");
            HT_Status.Add(3 , "CONF");
            HT_Status.Add(4 , "EXE");
            HT_Status.Add(5 , "PEXE");
            HT_Status.Add(6 , "PEXECAN");
            HT_Status.Add(7 , "CAN");
            HT_Status.Add(8 , "REJ");
            HT_Status.Add(9 , "CLBV");
            HT_Status.Add(10 , "PECLBV");
            HT_Status.Add(11 , "SOTR");
            HT_Status.Add(12 , "OPEN");
            HT_Status.Add(15 , "SAVED");
            HT_Status.Add(16 , "QUEUED");
            HT_Status.Add(17 , "SEND");
            HT_Status.Add(18 , "OMS_REJECT");
            HT_Status.Add(19 , "Ord_Rply_Time_Out");
            HT_Status.Add(20 , "DELETED");

            HT_OrderTypeVal = new Hashtable();
            HT_OrderTypeVal.Clear();
            HT_OrderTypeVal.Add(1, "New Order Req");
            HT_OrderTypeVal.Add(2, "Modify Req");
            HT_OrderTypeVal.Add(3, "Cancel Req");
            HT_OrderTypeVal.Add(4, "Modified");
            HT_OrderTypeVal.Add(5, "Cancelled");
            HT_OrderTypeVal.Add(9, "New Order Confirm");
            HT_OrderTypeVal.Add(10, "Modify Confirm");
            HT_OrderTypeVal.Add(11, "Cancel Confirm");
            HT_OrderTypeVal.Add(12, "Cancelled By Venue");
            HT_OrderTypeVal.Add(13, "Execution");
            HT_OrderTypeVal.Add(15, "New Order Reject");
            HT_OrderTypeVal.Add(16, "'Modify Order Reject");
            HT_OrderTypeVal.Add(17, "Cancel Order Reject");
            HT_OrderTypeVal.Add(18, "Stoploss Trigger");
            HT_OrderTypeVal.Add(26, "Offline New Order");





            HT_Pricecondition = new Hashtable();	
            HT_Pricecondition.Add(1 , "MKT");
            HT_Pricecondition.Add(2 , "LMT");
            HT_Pricecondition.Add(3 , "STL");

            HT_Segment = new Hashtable();	
            HT_Segment.Add(1 , "CM");
            HT_Segment.Add(2 , "FO");

            HT_OrdersubType = new Hashtable();	
            HT_OrdersubType.Add(0 , "NORMAL");
            HT_OrdersubType.Add(21 , "SPREAD");
            HT_OrdersubType.Add(22 , "LEG");

            // IOC uses 1 for Y and 0 for N, so an empty cell parsed as 0 by the caller shows as N.
            HT_IOC = new Hashtable();	
            HT_IOC.Add(1 , "Y");
            HT_IOC.Add(0 , "N");


            // Channel labels keyed by code, so insertion order does not matter; code 8 has no
            // entry.
            HT_Channel = new Hashtable();
            HT_Channel.Add(1, "FLIP_CC");
            HT_Channel.Add(2, "FLIP_WEB");
            HT_Channel.Add(3 , "FLIP_THICK_WEB");
            HT_Channel.Add(4 , "FLIP_THICK_TRD");
            HT_Channel.Add(7 , "WEB");
            HT_Channel.Add(9 , "FLIP_RMS");
            HT_Channel.Add(10 , "FLIP_SURV_RMS");
            HT_Channel.Add(5 , "FLIP_LITE");
            HT_Channel.Add(6 , "FLIP_MOBILE");

            HT_OrdersubType = new Hashtable();
            HT_OrdersubType.Add(0, "NORMAL");
            HT_OrdersubType.Add(21, "SPREAD");
            HT_OrdersubType.Add(22, "LEG");
        }
    }
}
