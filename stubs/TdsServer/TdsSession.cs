// Stand-in for Microsoft SQL Server: one client connection (TDS packets, PRELOGIN, LOGIN7, requests).
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Text;

namespace TdsServer;

public sealed class TdsSession
{
    // TDS packet types
    const byte PktRpc = 0x03, PktReply = 0x04, PktAttention = 0x06,
        PktLogin7 = 0x10, PktPrelogin = 0x12;

    readonly TcpClient _client;
    readonly NetworkStream _stream;
    readonly int _id;
    readonly Settings _settings;
    readonly ushort _spid;
    int _packetSize = 4096;
    byte _packetId;
    string _database;
    bool _loggedIn;

    public TdsSession(TcpClient client, int id, Settings settings)
    {
        _client = client;
        _stream = client.GetStream();
        _id = id;
        _settings = settings;
        _spid = (ushort)(50 + id % 30000);
        _database = settings.DbName;
    }

    void Log(string text) => Program.Log($"#{_id} {text}");

    public void Run()
    {
        try
        {
            while (true)
            {
                byte type;
                byte[] msg = ReadMessage(out type);
                if (msg == null) break;
                switch (type)
                {
                    case PktPrelogin: OnPrelogin(msg); break;
                    case PktLogin7: OnLogin(msg); break;
                    case PktRpc: OnRpc(msg); break;
                    case PktAttention: OnAttention(); break;
                    default:
                        Log($"unsupported request type 0x{type:X2}");
                        var w = new TokenWriter();
                        // SQL batches, transaction requests and bulk load all get this error,
                        // while SQL Server runs them.
                        w.Error(40000, 1, 16, $"Request type 0x{type:X2} (SQL batches, transactions, bulk load) is not supported by this server.", "", 1);
                        w.Done(TokenWriter.DoneToken, TokenWriter.DoneError, 0, 0);
                        Send(w.ToArray());
                        break;
                }
            }
        }
        catch (Exception ex) when (ex is IOException or SocketException or ObjectDisposedException)
        {
        }
        catch (Exception ex)
        {
            Log("session failed: " + ex);
        }
        finally
        {
            _client.Close();
            if (_loggedIn) Log("closed");
        }
    }

    // Reads one message (all packets up to the end-of-message status bit). Null when the client has gone.
    byte[] ReadMessage(out byte type)
    {
        type = 0;
        var data = new MemoryStream();
        var header = new byte[8];
        while (true)
        {
            if (!ReadExactly(header, 8)) return null;
            type = header[0];
            int length = BinaryPrimitives.ReadUInt16BigEndian(header.AsSpan(2));
            if (length < 8) throw new IOException("bad packet length");
            var body = new byte[length - 8];
            if (!ReadExactly(body, body.Length)) return null;
            data.Write(body, 0, body.Length);
            if ((header[1] & 0x01) != 0) return data.ToArray();
        }
    }

    bool ReadExactly(byte[] buf, int count)
    {
        int got = 0;
        while (got < count)
        {
            int n = _stream.Read(buf, got, count - got);
            if (n <= 0) return false;
            got += n;
        }
        return true;
    }

    // Sends a reply message split into packets of the agreed size.
    void Send(byte[] payload)
    {
        int max = _packetSize - 8;
        int offset = 0;
        do
        {
            int chunk = Math.Min(max, payload.Length - offset);
            bool last = offset + chunk == payload.Length;
            var packet = new byte[chunk + 8];
            packet[0] = PktReply;
            packet[1] = (byte)(last ? 0x01 : 0x00);
            BinaryPrimitives.WriteUInt16BigEndian(packet.AsSpan(2), (ushort)packet.Length);
            BinaryPrimitives.WriteUInt16BigEndian(packet.AsSpan(4), _spid);
            packet[6] = ++_packetId;
            packet[7] = 0;
            Buffer.BlockCopy(payload, offset, packet, 8, chunk);
            _stream.Write(packet, 0, packet.Length);
            offset += chunk;
        } while (offset < payload.Length);
        _stream.Flush();
    }

    void OnAttention()
    {
        var w = new TokenWriter();
        w.Done(TokenWriter.DoneToken, TokenWriter.DoneAttn, 0, 0);
        Send(w.ToArray());
    }

    void OnPrelogin(byte[] msg)
    {
        // Options: VERSION, ENCRYPTION (not supported), INSTOPT (ok), THREADID, MARS (off).
        var options = new (byte token, byte[] data)[]
        {
            (0x00, new byte[] { 16, 0, 0x0F, 0xA0, 0, 0 }), // 16.0.4000, subbuild 0
            (0x01, new byte[] { 0x02 }),                   // ENCRYPT_NOT_SUP
            (0x02, new byte[] { 0x00 }),
            (0x03, new byte[] { 0, 0, 0, 0 }),
            (0x04, new byte[] { 0x00 }),
        };
        // The client's PRELOGIN message is never read. Every client gets the same fixed answer,
        // with encryption marked as not supported. SQL Server weighs the client's options and can
        // encrypt the connection.
        int headerLen = options.Length * 5 + 1;
        var ms = new MemoryStream();
        int offset = headerLen;
        foreach (var (token, data) in options)
        {
            ms.WriteByte(token);
            ms.WriteByte((byte)(offset >> 8)); ms.WriteByte((byte)offset);
            ms.WriteByte((byte)(data.Length >> 8)); ms.WriteByte((byte)data.Length);
            offset += data.Length;
        }
        ms.WriteByte(0xFF);
        foreach (var (_, data) in options) ms.Write(data, 0, data.Length);
        Send(ms.ToArray());
    }

    void OnLogin(byte[] msg)
    {
        // Only the packet size, user, application and database are read. The password is never
        // looked at and every login succeeds, unlike SQL Server, which authenticates it.
        int requested = BinaryPrimitives.ReadInt32LittleEndian(msg.AsSpan(8));
        string user = LoginString(msg, 40);
        string app = LoginString(msg, 48);
        string db = LoginString(msg, 68);
        if (!string.IsNullOrEmpty(db)) _database = db;
        int agreed = requested < 512 ? 4096 : Math.Min(requested, 32767);
        Log($"login from {_client.Client.RemoteEndPoint} user={user} app={app} database={_database} packetsize={agreed}");
        _loggedIn = true;

        var w = new TokenWriter();
        w.EnvChangeString(1, _database, "master");
        w.EnvChangeCollation(TokenWriter.Collation);
        w.EnvChangeString(2, "us_english", "");
        w.EnvChangeString(4, agreed.ToString(), _packetSize.ToString());
        w.LoginAck("Microsoft SQL Server", 16, 0, 4000);
        w.Done(TokenWriter.DoneToken, 0, 0, 0);
        Send(w.ToArray());
        _packetSize = agreed;
    }

    static string LoginString(byte[] msg, int at)
    {
        int off = BinaryPrimitives.ReadUInt16LittleEndian(msg.AsSpan(at));
        int len = BinaryPrimitives.ReadUInt16LittleEndian(msg.AsSpan(at + 2));
        return len == 0 ? "" : Encoding.Unicode.GetString(msg, off, len * 2);
    }

    void OnRpc(byte[] msg)
    {
        var w = new TokenWriter();
        var exec = new Executor(_settings, _database, s => Log(s));
        List<RpcRequest> requests;
        try
        {
            requests = RpcRequest.ParseAll(msg);
        }
        catch (Exception ex)
        {
            Log("bad RPC request: " + ex.Message);
            w.Error(8003, 1, 16, "The incoming request could not be read: " + ex.Message, "", 1);
            w.Done(TokenWriter.DoneToken, TokenWriter.DoneError, 0, 0);
            Send(w.ToArray());
            return;
        }
        for (int i = 0; i < requests.Count; i++)
        {
            exec.RunRpc(requests[i], w, i == requests.Count - 1);
        }
        Send(w.ToArray());
    }
}
