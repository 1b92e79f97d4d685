/*
 * Holds one cached message under its subject, with a last-accessed time that starts at
 * construction. UpdateMessage merges a newer message into the held one, and the internal setters
 * let owning code set the time directly.
 */
using System;

namespace FEAPI
{
	public class CacheItem
	{
		private string subject;
		private FEAPI.Common.MDSMsg message;
		private DateTime lastAccessedTime;

		public CacheItem(string pSubject, FEAPI.Common.MDSMsg cacheItemMsg)
		{
			subject = pSubject;
			message = cacheItemMsg;
			// Stamps local wall-clock time, so a new item counts as accessed when it is created.
			TouchedByUpdate(DateTime.Now);
		}

        /// <summary>
        /// Updates the cached message with the given message.
        /// </summary>
        public void UpdateMessage(FEAPI.Common.MDSMsg pMsg)
        {
            // Merges into the existing instance, so callers holding Message see the change;
            // LastAccessedTime is left unchanged.
            message.UpdateMessage(pMsg);
		}

		public FEAPI.Common.MDSMsg Message
		{
            get{
                return message;
            }
		}

		public string Subject
		{
            get{
                return subject;
            }
		}

        #region "Never use this function it's not here for nothing, but don't use it"
		internal void TouchedByUpdate(DateTime timestamp)
		{
			lastAccessedTime = timestamp;
		}
		
		public DateTime LastAccessedTime
		{
			get
			{
				return lastAccessedTime;
			}
			
		}
		
		internal void SetLastAccessedTime(DateTime specificAccessedTime)
		{
			lastAccessedTime = specificAccessedTime;
		}
        #endregion
    }
}
