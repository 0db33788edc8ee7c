using System;
using System.Timers;

namespace Routers
{
    public class Base
    {
        string gateway;
        string username;
        string password;

        Timer Timer;
        double interval = 1000;

        public double UpdateIntervalMS
        {
            // Before Init there is no timer, so this reports the kept interval (1000 unless set),
            // which Init then uses as the first interval.
            get { return (Timer == null) ? interval : Timer.Interval; }
            set { interval = value; if (Timer != null) Timer.Interval = value; }
        }

        public void Init(string gateway, string username, string password)
        {
            Console.WriteLine("base.Init()");
            this.gateway = gateway;
            this.username = username;
            this.password = password;

            // The timer starts here, so Timer_Elapsed fires every UpdateIntervalMS.
            Timer = new Timer(UpdateIntervalMS);
            Timer.Elapsed += Timer_Elapsed;
            Timer.Start();
        }

        /// <summary>
        /// Runs on a thread pool thread, not the caller's thread.
        /// </summary>
        private void Timer_Elapsed(object sender, ElapsedEventArgs e)
        {
            Console.WriteLine("TIMER FIRED!");
        }

        public void Refresh()
        {
            
        }
    }
}
