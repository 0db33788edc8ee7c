/*
 * Adapts this device to the shared router interface by handing login and restart to an API object
 * built in Init. Most readings and Connect/Disconnect throw NotImplementedException. Only Login,
 * Restart, DeviceName and Refresh return normally. Init must run, directly or through the
 * three-argument constructor, before Login or Restart.
 */
using Routers;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Galvorio
{
    public class Router : Base, Interface, INotifyPropertyChanged
    {
        /// <summary>
        /// Set only in Init. After the parameterless constructor it stays null until Init is
        /// called, so Login and Restart fail until then.
        /// </summary>
        private API api;

        public bool IsConnected => throw new NotImplementedException();

        public string ISPName => throw new NotImplementedException();

        public string WanIP => throw new NotImplementedException();

        public string MacAddress => throw new NotImplementedException();

        public int ConnectionStrength => throw new NotImplementedException();

        public int ConnectionMaxStrength => throw new NotImplementedException();

        public string ConnectionType => throw new NotImplementedException();

        public int SentMegaBytes => throw new NotImplementedException();

        public int SentMegaBytesTotal => throw new NotImplementedException();

        public int ReceivedMegaBytes => throw new NotImplementedException();

        public int ReceivedMegaBytesTotal => throw new NotImplementedException();

        public Router() : base() { }

        public Router(string gateway, string username, string password) : base()
        {
            this.Init(gateway, username, password);
        }

        /// <summary>
        /// The new modifier hides the base Init. A call made through a Base-typed reference runs
        /// only the base version and never creates api.
        /// </summary>
        public new void Init(string gateway, string username, string password)
        {
            base.Init(gateway, username, password);
            this.api = new API(gateway, username, password);
        }

        public string DeviceName 
        {
            get
            {
                return "THIS IS WORKING";
            }
        }

        public string HardwareVersion => throw new NotImplementedException();

        public int UptimeSeconds => throw new NotImplementedException();

        public string Uptime => throw new NotImplementedException();

        /// <summary>
        /// Explicit implementation, reachable only through an Interface reference. The getter
        /// always throws, and the setter returns quietly only when the value is unchanged.
        /// </summary>
        int Interface.UpdateIntervalMS 
        {
            get => throw new NotImplementedException(); 
            set
            {
                if (UpdateIntervalMS == value) return;

                throw new NotImplementedException();
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public bool Login()
        {
            return this.api.Login();
        }

        public bool Connect()
        {
            throw new NotImplementedException();
        }

        public bool Disconnect()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Restarting is done by switching the network mode. The result is whatever API reports.
        /// </summary>
        public bool Restart() 
        {
            return this.api.SwitchNetMode();
        }

        void Interface.Refresh()
        {
            base.Refresh();
        }

        /// <summary>
        /// The null-conditional call makes raising the event a no-op when nobody has subscribed.
        /// </summary>
        public virtual void OnPropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
