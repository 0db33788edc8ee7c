/*
 * Declares what a router wrapper exposes: setup with gateway and login, refresh, connection
 * control with boolean results, and read-only connection, traffic and device details.
 */
namespace Routers
{
    public interface Interface
    {
        int UpdateIntervalMS { get; set; }

        /// <summary>
        /// Base.Init stores these three values and then starts its timer at the update interval.
        /// </summary>
        void Init(string gateway, string username, string password);
        void Refresh();

        bool Connect();
        bool Disconnect();
        bool Restart();

        bool IsConnected { get; }
        string ISPName { get; }
        string WanIP { get; }
        string MacAddress { get; }
        int ConnectionStrength { get; }
        int ConnectionMaxStrength { get; }
        string ConnectionType { get; }
        int SentMegaBytes { get; }
        int SentMegaBytesTotal { get; }
        int ReceivedMegaBytes { get; }
        int ReceivedMegaBytesTotal { get; }
        string DeviceName { get; }
        string HardwareVersion { get; }
        int UptimeSeconds { get; }
        string Uptime { get; }
    }
}
