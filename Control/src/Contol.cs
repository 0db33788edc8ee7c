using System.Collections.Generic;
using System.Threading;

namespace Control
{
    public class Contol
    {
        private static Queue<WaitCallback> m_ThreadPoolQueue; //Моя очередь с методами для добавления в ThreadPool

        public static void SetMaxThread(int maxThread)
        {
            // The same cap applies to worker and I/O completion threads; the pool ignores it if it
            // is below the processor count.
            ThreadPool.SetMaxThreads(maxThread, maxThread);   //Ставим максимальное колличество потоков в пуле 
        }

        public static void AddToThreadPool(WaitCallback waitCallBack)
        {
            // Created lazily on the first add, so a null queue means nothing was ever added.
            if (m_ThreadPoolQueue == null)
            {
                m_ThreadPoolQueue = new Queue<WaitCallback>();
            }
            m_ThreadPoolQueue.Enqueue(waitCallBack); //добавляем в очередь 
        }

        public static void RunningThreadPool(bool exit)   //Опрашиваем и запускаем методы из очереди в ThreadPool
        {
            if (m_ThreadPoolQueue == null)
            {
                return;
            }
            // Items are not dequeued, so each call queues every callback added so far again.
            foreach (WaitCallback item in m_ThreadPoolQueue)
            {
                ThreadPool.QueueUserWorkItem(item, exit);
            }
        }


    }
}
