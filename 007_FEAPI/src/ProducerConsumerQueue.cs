/*
 * A blocking FIFO queue. Enqueue adds an item under the lock and wakes one waiting consumer;
 * Dequeue waits while the queue is empty and returns null if its thread is interrupted while
 * waiting.
 */
using System.Collections;
using System.Threading;

namespace FEAPI
{
    public class ProducerConsumerQueue
    {
        private object lockObject = new object();
        private Queue queue = new Queue();

        public int Count
        {
            get { return queue.Count; }
        }

        public object Dequeue()
        {
            lock (lockObject)
            {
                // Monitor.Wait reacquires the lock before returning, and the loop rechecks because
                // another consumer may have taken the item first.
                while (queue.Count == 0)
                    if (WaitUntilInterrupted()) return null;

                return queue.Dequeue();
            }
        }

        public void Enqueue(object queueItem)
        {
            lock (lockObject)
            {
                queue.Enqueue(queueItem);
                Monitor.Pulse(lockObject);
            }
        }

        private bool WaitUntilInterrupted()
        {
            try
            {
                Monitor.Wait(lockObject);
            }
            catch (ThreadInterruptedException)
            {
                // Interruption ends the wait, and the caller gets null instead of the exception.
                return true;
            }

            return false;
        }
    }
}
