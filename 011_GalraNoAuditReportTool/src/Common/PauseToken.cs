/*
 * Lets asynchronous work wait at chosen points while a pause is in force. The source holds a
 * TaskCompletionSource only while paused. Handing out tokens creates small structs that query that
 * source. Unpausing completes the pending task, which releases every awaiter at once.
 */
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Common
{
    public class PauseTokenSource
    {
        /// <summary>
        /// A single completed task is shared so that waits while not paused need no new allocation.
        /// </summary>
        internal static readonly Task s_completedTask = Task.FromResult(true);
        TaskCompletionSource<bool> m_paused;

        public bool IsPaused
        {
            get { return m_paused != null; }
            set
            {
                // CompareExchange installs a new TaskCompletionSource only when none exists.
                // Setting true twice therefore keeps the same pending task, and earlier waiters
                // are not stranded.
                if (value)
                    System.Threading.Interlocked.CompareExchange(ref m_paused, new TaskCompletionSource<bool>(), null);
                else
                {
                    // Retries if another thread swapped m_paused between the read and the
                    // exchange. Only the thread that clears the field calls SetResult, so the task
                    // is completed exactly once.
                    while (true)
                    {
                        var tcs = m_paused;
                        if (tcs == null) return;
                        if (System.Threading.Interlocked.CompareExchange(ref m_paused, null, tcs) == tcs)
                        {
                            tcs.SetResult(true);
                            break;
                        }
                    }
                }
            }
        }

        public PauseToken Token { get { return new PauseToken(this); } }

        internal Task WaitWhilePausedAsync()
        {
            // Reads the field once so that a concurrent unpause cannot null it between the check
            // and the use.
            var cur = m_paused;
            return cur != null ? cur.Task : s_completedTask;
        }
    }

    public struct PauseToken
    {
        readonly PauseTokenSource m_source;
        internal PauseToken(PauseTokenSource source) { m_source = source; }

        /// <summary>
        /// A default token has no source and always reports not paused.
        /// </summary>
        public bool IsPaused { get { return m_source != null && m_source.IsPaused; } }

        public Task WaitWhilePausedAsync()
        {
            return IsPaused ?
                m_source.WaitWhilePausedAsync() :
                PauseTokenSource.s_completedTask;
        }
    }
}
