// Stand-in for the LTE router device: serves its HTTP API (http://ADDRESS/api/...) on port 80.
// Usage: RouterDevice ADDRESS [--old-firmware] [--user NAME] [--password TEXT]
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;

class Session
{
    public string Token;
    public bool LoggedIn;
}

static class Program
{
    static readonly Dictionary<string, Session> sessions = new();
    static string user = "admin", password = "admin";
    static bool oldFirmware;
    static string networkMode = "00", networkBand = "3FFFFFFF", lteBand = "7FFFFFFFFFFFFFFF";

    static int Main(string[] args)
    {
        if (args.Length == 0) { Console.Error.WriteLine("usage: RouterDevice ADDRESS [--old-firmware] [--user NAME] [--password TEXT]"); return 2; }
        string address = args[0];
        for (int i = 1; i < args.Length; i++)
        {
            switch (args[i])
            {
                case "--old-firmware": oldFirmware = true; break;
                case "--user": user = args[++i]; break;
                case "--password": password = args[++i]; break;
                default: Console.Error.WriteLine("unknown argument " + args[i]); return 2;
            }
        }
        var listener = new HttpListener();
        listener.Prefixes.Add("http://" + address + ":80/");
        listener.Start();
        Log("router on http://{0}/ ({1} firmware), user {2}, mode {3}", address, oldFirmware ? "old" : "new", user, networkMode);
        while (true)
        {
            var ctx = listener.GetContext();
            try { Handle(ctx); }
            catch (Exception e) { Log("error: {0}", e.Message); ctx.Response.StatusCode = 500; ctx.Response.Close(); }
        }
    }

    static void Log(string format, params object[] args)
    {
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff ") + string.Format(format, args));
    }

    static string Random(int bytes) => Convert.ToHexString(RandomNumberGenerator.GetBytes(bytes)).ToLowerInvariant();

    // SHA-256 as lowercase hex, then Base64 of that hex text.
    static string Sha256Base64(string text) =>
        Convert.ToBase64String(Encoding.UTF8.GetBytes(Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(text))).ToLowerInvariant()));

    static string SessionId(HttpListenerRequest req)
    {
        foreach (var part in (req.Headers["Cookie"] ?? "").Split(';'))
        {
            var kv = part.Trim().Split('=', 2);
            if (kv.Length == 2 && kv[0] == "SessionID") return kv[1];
        }
        return null;
    }

    static string Error(int code) => "<error><code>" + code + "</code><message></message></error>";

    static string Response(params (string name, string value)[] items) =>
        new XElement("response", items.Select(i => new XElement(i.name, i.value))).ToString(SaveOptions.DisableFormatting);

    static void Handle(HttpListenerContext ctx)
    {
        var req = ctx.Request;
        string path = req.Url.AbsolutePath;
        string body = "";
        if (req.HasEntityBody)
            using (var sr = new StreamReader(req.InputStream, Encoding.UTF8)) body = sr.ReadToEnd();
        string sid = SessionId(req);
        sessions.TryGetValue(sid ?? "", out Session session);
        string reply;
        string freshToken = null;

        switch (path)
        {
            case "/api/webserver/SesTokInfo" when !oldFirmware:
                sid = Random(16);
                session = new Session { Token = Random(16) };
                sessions[sid] = session;
                reply = Response(("SesInfo", "SessionID=" + sid), ("TokInfo", session.Token));
                break;
            case "/api/webserver/token" when oldFirmware:
                reply = Response(("token", Random(16)));
                break;
            case "/api/user/login" when req.HttpMethod == "POST":
                var login = XDocument.Parse(body).Root;
                string name = (string)login.Element("Username");
                bool ok = name == user && (oldFirmware
                    ? (string)login.Element("Password") == Convert.ToBase64String(Encoding.UTF8.GetBytes(password))
                    : session != null && (string)login.Element("password_type") == "4"
                      && (string)login.Element("Password") == Sha256Base64(user + Sha256Base64(password) + session.Token));
                if (ok)
                {
                    if (oldFirmware)
                    {
                        // Old firmware has no SesTokInfo: the login opens the session and sends its id as a cookie.
                        sessions[sid = Random(16)] = session = new Session();
                        ctx.Response.AppendCookie(new Cookie("SessionID", sid, "/"));
                    }
                    session.LoggedIn = true;
                    session.Token = freshToken = Random(16);
                    reply = "<response>OK</response>";
                }
                else
                    reply = Error(108006);
                Log("login of '{0}' {1}", name, ok ? "accepted" : "refused");
                break;
            case "/api/net/net-mode":
                if (session == null || !session.LoggedIn)
                    reply = Error(125002);
                else if (req.HttpMethod == "POST")
                {
                    var mode = XDocument.Parse(body).Root;
                    string old = networkMode;
                    networkMode = (string)mode.Element("NetworkMode") ?? networkMode;
                    networkBand = (string)mode.Element("NetworkBand") ?? networkBand;
                    lteBand = (string)mode.Element("LTEBand") ?? lteBand;
                    Log("mode {0} -> {1}", old, networkMode);
                    reply = "<response>OK</response>";
                }
                else
                    reply = Response(("NetworkMode", networkMode), ("NetworkBand", networkBand), ("LTEBand", lteBand));
                break;
            default:
                reply = Error(100002);
                break;
        }

        Log("{0} {1} session={2} -> {3}", req.HttpMethod, path, sid ?? "-", reply);
        byte[] data = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"UTF-8\"?>" + reply);
        if (freshToken != null) ctx.Response.Headers["__RequestVerificationToken"] = freshToken;
        ctx.Response.ContentType = "text/xml; charset=UTF-8";
        ctx.Response.ContentLength64 = data.Length;
        ctx.Response.OutputStream.Write(data);
        ctx.Response.Close();
    }
}
