using System;
using System.Collections;
using FEAPI.Common;

namespace FEAPI
{
    /// <summary>
    /// Latest message per subject, merged field by field. When more than MaxCount subjects are
    /// held, ScavengePercentage percent of them, least recently touched first, are dropped.
    /// </summary>
    public class MessageCache
    {
        private Hashtable items = new Hashtable();
        private int maxCount;
        private int scavengePercentage;
        private string cacheName;

        public MessageCache(int maxCount, int scavengePercentage, string cacheName)
        {
            this.maxCount = maxCount;
            this.scavengePercentage = scavengePercentage;
            this.cacheName = cacheName;
        }

        public string CacheName
        {
            get { return cacheName; }
        }

        /// <summary>
        /// A new subject gets its own copy of the message, so later merges do not change the
        /// message object that was handed to clients.
        /// </summary>
        public void UpdateCache(string subject, MDSMsg msg)
        {
            lock (items)
            {
                CacheItem item = (CacheItem)items[subject];
                if (item != null)
                {
                    item.UpdateMessage(msg);
                    item.TouchedByUpdate(DateTime.Now);
                    return;
                }
                MDSMsg copy = new MDSMsg();
                copy.UpdateMessage(msg);
                items[subject] = new CacheItem(subject, copy);
                if (items.Count > maxCount)
                {
                    Scavenge();
                }
            }
        }

        public MDSMsg GetMessage(string subject)
        {
            lock (items)
            {
                CacheItem item = (CacheItem)items[subject];
                if (item == null)
                {
                    return null;
                }
                item.SetLastAccessedTime(DateTime.Now);
                return item.Message;
            }
        }

        public void Remove(string subject)
        {
            lock (items)
            {
                items.Remove(subject);
            }
        }

        /// <summary>
        /// True when the subject was in the cache.
        /// </summary>
        public bool DeleteMessage(string subject)
        {
            lock (items)
            {
                if (!items.ContainsKey(subject))
                {
                    return false;
                }
                items.Remove(subject);
                return true;
            }
        }

        private void Scavenge()
        {
            string[] keys = new string[items.Count];
            items.Keys.CopyTo(keys, 0);
            Array.Sort(keys, new PriorityDateComparer(items));
            int removeCount = Math.Max(1, keys.Length * scavengePercentage / 100);
            for (int i = 0; i < removeCount && i < keys.Length; i++)
            {
                items.Remove(keys[i]);
            }
        }
    }
}
