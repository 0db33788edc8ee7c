// Stand-in for Microsoft SQL Server: listens for TDS clients (SqlClient) and runs their procedure calls on MariaDB.
using System.Net;
using System.Net.Sockets;

namespace TdsServer;

public sealed class Settings
{
    public string Address = "127.0.0.1";
    public int Port = 14330;
    public string DbHost = "127.0.0.1";
    public int DbPort = 3307;
    public string DbName = "Control";
    public string DbUser = "control";
    public string DbPassword = "control";
}

public static class Program
{
    static readonly object LogLock = new object();

    public static void Log(string text)
    {
        lock (LogLock)
            Console.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " " + text);
    }

    public static int Main(string[] args)
    {
        var s = new Settings();
        string Env(string name, string dflt) => Environment.GetEnvironmentVariable(name) is { Length: > 0 } v ? v : dflt;
        s.Address = Env("TDS_ADDRESS", s.Address);
        s.Port = int.Parse(Env("TDS_PORT", s.Port.ToString()));
        s.DbHost = Env("DB_HOST", s.DbHost);
        s.DbPort = int.Parse(Env("DB_PORT", s.DbPort.ToString()));
        s.DbName = Env("DB_NAME", s.DbName);
        s.DbUser = Env("DB_USER", s.DbUser);
        s.DbPassword = Env("DB_PASSWORD", s.DbPassword);
        for (int i = 0; i < args.Length; i++)
        {
            string val = i + 1 < args.Length ? args[i + 1] : null;
            switch (args[i])
            {
                case "--address": s.Address = val; i++; break;
                case "--port": s.Port = int.Parse(val); i++; break;
                case "--db-host": s.DbHost = val; i++; break;
                case "--db-port": s.DbPort = int.Parse(val); i++; break;
                case "--db-name": s.DbName = val; i++; break;
                case "--db-user": s.DbUser = val; i++; break;
                case "--db-password": s.DbPassword = val; i++; break;
                default:
                    Console.Error.WriteLine("usage: TdsServer [--address A] [--port P] [--db-host H] [--db-port P] [--db-name D] [--db-user U] [--db-password W]");
                    return 2;
            }
        }

        var listener = new TcpListener(IPAddress.Parse(s.Address), s.Port);
        listener.Start();
        Log($"listening on {s.Address}:{s.Port}, MariaDB {s.DbUser}@{s.DbHost}:{s.DbPort}/{s.DbName}");
        int next = 0;
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            int id = Interlocked.Increment(ref next);
            var session = new TdsSession(client, id, s);
            new Thread(session.Run) { IsBackground = true }.Start();
        }
    }
}
