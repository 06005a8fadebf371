using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace IxdeDex
{
    /// <summary>
    /// This class provides an implentation of a semaphore (restricted concurrency) 
    /// </summary>
    public class AsyncSemaphore
    {
        #region Static internal attributes
        /// <summary>
        /// The queue doubles as the lock object. Waiters are served in FIFO order.
        /// </summary>
        private readonly Queue<TaskCompletionSource<bool>> m_waiters = new Queue<TaskCompletionSource<bool>>();
        private int m_currentCount;
        private int _maxCount;
        /// <summary>
        /// One completed task is shared, so the fast path allocates nothing.
        /// </summary>
        private static readonly Task s_completed = TaskEx.FromResult(true);
        #endregion

        /// <summary>
        /// Crete a Semaphore with an given initial concurrency count
        /// </summary>
        /// <param name="initialCount"></param>
        /// <param name="maxCount"></param>
        public AsyncSemaphore(int initialCount, int maxCount)
        {
            // maxCount is not validated. If it is below initialCount, Release throws until enough
            // waits have consumed slots.
            if (initialCount < 0) throw new ArgumentOutOfRangeException("initialCount should be >= 0");
            m_currentCount = initialCount;
            _maxCount = maxCount;
        }

        /// <summary>
        /// Asynchrously wait for the Semaphore to have at least one available slot
        /// </summary>
        /// <returns></returns>
        public Task WaitAsync()
        {
            lock (m_waiters)
            {
                if (m_currentCount > 0)
                {
                    //  just decrement count
                    --m_currentCount;
                    return s_completed;
                }
                else
                {
                    //  need to wait so queue it
                    var waiter = new TaskCompletionSource<bool>();
                    m_waiters.Enqueue(waiter);
                    return waiter.Task;
                }
            }
        }

        /// <summary>
        /// Signal the Semaphore that an operation was finished, clearing a slot.
        /// The Semaphore max concurrency count is defined in the constructor.
        /// </summary>
        public void Release()
        {
            TaskCompletionSource<bool> toRelease = null;

            lock (m_waiters)
            {
                // A slot is handed straight to the oldest waiter instead of being counted, so the
                // count stays at zero while anyone is queued.
                if (m_waiters.Count > 0)
                {
                    //  some task is waiting for the slot
                    toRelease = m_waiters.Dequeue();
                }
                else if (m_currentCount < _maxCount)
                {
                    //  can accumulate up to the max concurrency count
                    ++m_currentCount;
                }
                else
                {
                    // Calling Release more often than WaitAsync while nobody is waiting hits this
                    // throw once the count reaches maxCount.
                    throw new System.InvalidOperationException("Concurrent count is already maxed, probably Release was called without waiting the semaphore.");
                }
            }

            // The waiter is completed outside the lock, because SetResult may run continuations
            // inline that call back into this semaphore.
            if (toRelease != null)
            {
                //  release the previously queued request
                toRelease.SetResult(true);
            }
        }
    }
}
