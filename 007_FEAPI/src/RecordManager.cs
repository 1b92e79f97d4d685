/*
 * Routes decoded messages to subscribed clients by subject and keeps the latest message per
 * subject in two caches. Subjects with subscribers live in subscriptionPool, and their messages go
 * straight to each client and into the subscription cache. Messages for unsubscribed subjects, and
 * the cached message of a subject losing its last subscriber, are queued to a background reader
 * that writes them into the network cache, but only while that reader runs. A new subscriber gets
 * a cached message at once: from the subscription cache if the subject is already served,
 * otherwise from the network cache.
 */
using FEAPI.Common;
using System;
using System.Collections;
using System.Threading;
using System.Collections.Generic;
namespace FEAPI
{
    /// <summary>
    /// Compares two cache keys by the LastAccessedTime of the CacheItem each maps to in the given
    /// table, in ascending order, so a sort with it puts the least recently accessed keys first.
    /// </summary>
    public class PriorityDateComparer : IComparer
    {
        private Hashtable unsortedItems;

        public PriorityDateComparer(Hashtable unsortedItems)
        {
            this.unsortedItems = unsortedItems;
        }

        public int Compare(Object x, Object y)
        {
            CacheItem xEntry, yEntry;
            int result;
            xEntry = (CacheItem)unsortedItems[(String)x];
            yEntry = (CacheItem)unsortedItems[(String)y];
            // Both entries are locked while their times are read, so other code that locks the
            // same item cannot change a time mid-comparison.
            lock (yEntry)
            {
            lock(xEntry)
            {


                 if ((yEntry == null) && (xEntry == null))
                    result = 0;
                else
                if (xEntry == null)
                    result = -1;
                else
                    if (yEntry == null)
                    result = 1;
                else
                    result = xEntry.LastAccessedTime.CompareTo(yEntry.LastAccessedTime);
            } // inner lock
                } // outer lock

            return result;
        }

    }

    class RecordManager
    {
        /// <summary>
        /// Latest message per subscribed subject; the same cache object is handed to
        /// PacketProcessor in the constructor.
        /// </summary>
        private MessageCache msgCache;
        /// <summary>
        /// Latest message per subject that has no subscribers; only QueueReader writes to it.
        /// </summary>
        private MessageCache msgBroadCastCache;
        private DataDictionary dataDictionary;
        private FileLogger Logger;
        private Thread inputQueueThread;
        private bool bQueueReaderRunning;
        /// <summary>
        /// Maps a subject to its SubscriptionRecord. The table is synchronized for single calls,
        /// while multi-step changes below also take lockObject.
        /// </summary>
        public Hashtable subscriptionPool = Hashtable.Synchronized(new Hashtable());
        private object lockObject = new object();
        /// <summary>
        /// Carries messages from OnMessage and DeleteClient to the QueueReader thread.
        /// </summary>
        private ProducerConsumerQueue inputQueue = new ProducerConsumerQueue();

        public RecordManager(Config oConfig)
        {
            msgCache = new MessageCache(oConfig.MaxSubscriptionCacheCount, oConfig.SubscriptionCacheScavengePercentage, "SubscriptionCache");
            msgBroadCastCache = new MessageCache(oConfig.MaxNetworkCacheCount, oConfig.NetworkCacheScavengePercentage, "NetworkCache");
            PacketProcessor.updatemsgCache(ref msgCache);
            dataDictionary = DataDictionary.getInstance();
            Logger = FileLogger.getInstance();
            ThreadStart oQueueReaderStart = new ThreadStart(QueueReader);
            inputQueueThread = new Thread(oQueueReaderStart);
            // A background thread does not keep the process alive. It is created here but started
            // only by StartNetworkMsgCacheQueueReader.
            inputQueueThread.IsBackground = true;
        }

        internal void StartNetworkMsgCacheQueueReader()
        {
            // The flag keeps a second reader from starting while one runs. A thread cannot be
            // started twice, so a reader that was stopped is replaced by a new thread.
            if (!bQueueReaderRunning)
            {
                bQueueReaderRunning = true;
                if ((inputQueueThread.ThreadState & ThreadState.Unstarted) == 0)
                {
                    inputQueueThread = new Thread(new ThreadStart(QueueReader));
                    inputQueueThread.IsBackground = true;
                }
                inputQueueThread.Start();
            }
        }

        /// <summary>
        /// Clearing the flag ends the loop at its next check and stops OnMessage and DeleteClient
        /// from queueing more messages. Interrupt wakes the thread if it is blocked in a wait,
        /// sleep or join.
        /// </summary>
        internal void StopNetworkMsgCacheQueueReader()
        {
            bQueueReaderRunning = false;
            inputQueueThread.Interrupt();
        }

        private void QueueReader()
        {
            while (bQueueReaderRunning)
            {
                // The as cast turns anything that is not an MDSMsg into null, which is skipped.
                // The message is keyed by its SUBJECT field, which OnMessage adds before queueing.
                // Errors are logged and the loop keeps running.
                MDSMsg oMsg = inputQueue.Dequeue() as MDSMsg;
                try
                {
                    if (oMsg == null)
                        continue;

                    msgBroadCastCache.UpdateCache((string)oMsg.getField(MDSFields.SUBJECT).GetFirstElement(), oMsg);
                }
                catch (ThreadInterruptedException tiex)
                {
                    Logger.Error("QueueReader ThreadInterruptedException exception Message:{0}  stacktrace:{1}", tiex.Message, tiex.StackTrace);
                }
                catch (Exception ex)
                {
                    Logger.Error("QueueReader exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
                }
            }
        }

        /// <summary>
        /// Nothing is returned; any server request needed for the new client is added to
        /// srvReqMsgBldr by SubscriptionRecord.Add.
        /// </summary>
        public void AddClient(IRecordUpdateClient a_client, ref MessageBuilder srvReqMsgBldr)
        {
            bool bServReqRequired = false;
            string subject = a_client.ListenSubject;
            SubscriptionRecord oRecord = null;

            if (subscriptionPool.ContainsKey(subject))
            {
                lock (lockObject)
                {
                    oRecord = (SubscriptionRecord)subscriptionPool[subject];
                    // Add reports whether a server request is needed for this client. If not, the
                    // subject is already being served, and the last message in the subscription
                    // cache is sent at once. If so, a message from the network cache is sent
                    // instead, when the reader is running.
                    bServReqRequired = oRecord.Add(a_client, ref srvReqMsgBldr);
                    Logger.Debug("AddClient subject{0} bServReqRequired={1} oRecord.Count={2}", subject, bServReqRequired, oRecord.Count);
                    if (!bServReqRequired)
                    {
                        MDSMsg cacheMsg = GetMessageFromCache(msgCache, subject);
                        if (cacheMsg != null)
                            a_client.OnUpdate(cacheMsg);
                    }
                    else if (bQueueReaderRunning)
                    {
                        MDSMsg networkCacheMsg = GetMessageFromCache(msgBroadCastCache, subject);
                        if (networkCacheMsg != null)
                            a_client.OnUpdate(networkCacheMsg);
                    }
                }
            }
            else
            {
                lock (lockObject)
                {
                    // For the first client of a subject, the record is created and pooled, and
                    // only the network cache is checked for a message to send at once.
                    oRecord = new SubscriptionRecord();
                    oRecord.Subject = a_client.ListenSubject;
                    oRecord.Add(a_client, ref srvReqMsgBldr);
                    subscriptionPool.Add(subject, oRecord);
                    if (bQueueReaderRunning)
                    {
                        MDSMsg networkCacheMsg = GetMessageFromCache(msgBroadCastCache, subject);
                        if (networkCacheMsg != null)
                        {
                            a_client.OnUpdate(networkCacheMsg);
                            Logger.Debug("Succesful NetworkCache Hit. networkCacheMsg={0}" + networkCacheMsg.MsgToString());
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Uses the client's RemoveSubject. When the last client leaves, the subject is dropped
        /// from the pool, and its latest cached message is queued for the network cache before
        /// being removed from the subscription cache. A later subscriber can then still get that
        /// message through AddClient.
        /// </summary>
        public void DeleteClient(IRecordUpdateClient a_client, ref MessageBuilder srvReqMsgBldr)
        {
            string subject = a_client.RemoveSubject;
            SubscriptionRecord oRecord = (SubscriptionRecord)subscriptionPool[subject];
            if (oRecord != null)
            {
                lock (lockObject)
                {
                    Logger.Debug("DeleteClient RemoveSubject{0}  oRecord.Count{1}", subject, oRecord.Count);
                    oRecord.Remove(a_client, ref srvReqMsgBldr);
                    if (oRecord.Count == 0)
                    {
                        subscriptionPool.Remove(subject);
                        Logger.Debug("DeleteClient subscriptionPool.Remove(subject)");
                        if (bQueueReaderRunning)
                        {
                            MDSMsg cacheMsg = GetMessageFromCache(msgCache, subject);
                            if (cacheMsg != null)
                                inputQueue.Enqueue(cacheMsg);
                        }
                        msgCache.Remove(subject);
                    }
                }
            }
        }

        /// <summary>
        /// Drops the client's subscription from the request builder and the subject's cached
        /// message, but leaves subscriptionPool unchanged.
        /// </summary>
        public void reUnsubscribe(IRecordUpdateClient a_client, ref MessageBuilder srvReqMsgBldr)
        {
            string subject = a_client.RemoveSubject;
            Logger.Debug("ReUnsubscribe subscriptionPool.Remove(subject)");
            srvReqMsgBldr.RemoveSubscription(a_client);
            msgCache.Remove(subject);
        }

        public void resubscribe(IRecordUpdateClient a_client, ref MessageBuilder srvReqMsgBldr)
        {
            Logger.Debug("Resubscribe subscriptionPool.Remove(subject)");
            // A throwaway record is used only to call Resubscribe; it is not added to
            // subscriptionPool.
            SubscriptionRecord oRecord = new SubscriptionRecord();
            oRecord.Subject = a_client.ListenSubject;
            oRecord.Resubscribe(a_client, ref srvReqMsgBldr);
        }

        public void SubscribeUnsubscribeClient(IRecordUpdateClient a_client, ref MessageBuilder srvReqMsgBldr)
        {
            string listenSubject = a_client.ListenSubject;
            string removeSubject = a_client.RemoveSubject;
            // Deletion runs before addition, so a client moving between subjects leaves the old
            // one first. When both subjects are equal, the client's RemoveSubject is cleared, and
            // DeleteClient looks up the empty subject instead. With listen A and remove A, for
            // example, the client is not taken off A and AddClient runs for A.
            if (listenSubject == removeSubject)
                a_client.RemoveSubject = "";

            if (!String.IsNullOrEmpty(removeSubject))
                DeleteClient(a_client, ref srvReqMsgBldr);

            if (!String.IsNullOrEmpty(listenSubject))
                AddClient(a_client, ref srvReqMsgBldr);
        }

        public void OnMessage(MDSMsg msg)
        {
            try
            {
                // The subject comes from the _SEND_SUBJECT field. If that field is missing,
                // getField returns null, and the resulting exception is logged below and the
                // message dropped. The subject is copied into SUBJECT because QueueReader keys the
                // network cache by that field.
                string subject = (string)msg.getField("_SEND_SUBJECT").GetFirstElement();
                msg.addField(MDSFields.SUBJECT, subject);
                if (subscriptionPool.ContainsKey(subject))
                {
                    SubscriptionRecord oRecord = (SubscriptionRecord)subscriptionPool[subject];
                    foreach (IRecordUpdateClient client in oRecord)
                    {
                        client.OnUpdate(msg);
                    }
                    // Every client receives the message before it is stored in the subscription
                    // cache.
                    msgCache.UpdateCache(subject, msg);
                    if (Logger.CurrrentLogLevel == LogLevel.DEBUG && msg.Contains("GEN_MESSAGE_5"))
                    {
                        Logger.Debug("UI update logging. Message:" + msg.MsgToString());
                    }
                }
                else if (bQueueReaderRunning)
                {
                    // Messages for unsubscribed subjects are queued for the network cache only
                    // while the reader runs; otherwise they are dropped.
                    inputQueue.Enqueue(msg);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Record Manager OnMessage exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
            }
        }

        public Hashtable SubscriptionPoolState()
        {
            // Hashtable.Clone is shallow: callers get their own table, but it holds the same
            // SubscriptionRecord objects.
            return (Hashtable)subscriptionPool.Clone();
        }

        /// <summary>
        /// Returns null both on a cache miss and when the cache throws, after logging the error.
        /// </summary>
        private MDSMsg GetMessageFromCache(MessageCache cache, string subject)
        {
            MDSMsg oMsg = null;
            try
            {
                oMsg = cache.GetMessage(subject);
            }
            catch (Exception ex)
            {
                Logger.Error("GetMessageFromCache exception while retreiving msg from cache. Message:{0}  stacktrace:{1} Cache Name{2}", ex.Message, ex.StackTrace, cache.CacheName);
            }
            return oMsg;
        }

        private bool DeleteMessageFromCache(MessageCache cache, string subject)
        {
            try
            {
                return cache.DeleteMessage(subject);
            }
            catch (Exception ex)
            {
                Logger.Error("GetMessageFromCache exception while retreiving msg from cache. Message:{0}  stacktrace:{1} Cache Name{2}", ex.Message, ex.StackTrace, cache.CacheName);
                return false;
            }
        }

        public void CustomOnMessage(string sLogMessage)
        {
            try
            {
                MDSMsg oMsg = new MDSMsg();
                string subject = "1.1.4.0";
                oMsg.addField(MDSFields.SUBJECT, subject);
                oMsg.addField(MDSFields.SEND_SUBJECT, subject);
                oMsg.addField(22, DateTime.Now.ToString());
                oMsg.addField(36, sLogMessage);
                if (subscriptionPool.ContainsKey(subject))
                {
                    SubscriptionRecord oRecord = (SubscriptionRecord)subscriptionPool[subject];
                    foreach (IRecordUpdateClient client in oRecord)
                    {
                        client.OnUpdate(oMsg);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Record Manager CustomOnMessage exception Message:{0}  stacktrace:{1}", ex.Message, ex.StackTrace);
            }
        }
    }
}
