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

        public double UpdateIntervalMS
        {
            // Before Init there is no timer, so this reports 1000, which Init then uses as the
            // first interval.
            get { return (Timer == null) ? 1000 : Timer.Interval; }
            // Setting this before Init throws, because the timer does not exist yet.
            set { Timer.Interval = value; }
        }

        public void Init(string gateway, string username, string password)
        {
            Console.WriteLine("base.Init()");
            this.gateway = gateway;
            this.username = username;
            this.password = password;

            // The timer is created but not started, so Timer_Elapsed fires only after something
            // enables it.
            Timer = new Timer(UpdateIntervalMS);
            Timer.Elapsed += Timer_Elapsed;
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
