/*
 * Pairs a thread-pool callback with a priority level from this namespace's own enum.
 */
using System.Threading;

namespace Control
{
    public class ThreadInfo
    {
        public WaitCallback m_threadCallBack;
        public ThreadPriority m_threadPriority;

        /// <summary>
        /// Private, so only code inside this class can create instances.
        /// </summary>
        private ThreadInfo(WaitCallback threadCallBack, ThreadPriority threadPriority)
        {
            m_threadCallBack = threadCallBack;
            m_threadPriority = threadPriority;
        }

    }
}
