/*
 * Wraps the router's HTTP API behind one object that holds the gateway host and credentials. Every
 * call goes through Request, which builds the URL with MakeUri, attaches the verification token
 * and session cookies when a Token is given, sends an XML body as POST if one is supplied, and
 * returns the response text, or null if the router reports a positive error code. The Token
 * property fetches its value once on first use and then reuses it. Request also writes any
 * refreshed token header and cookies from the router back into that object. Login, SwitchNetMode
 * and Restart all read Token, so the first of them to run also performs the token fetch.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.IO;
using System.Text;

using XML;

namespace Galvorio
{
    /// <summary>
    /// Writes its progress and any router error text to the console rather than throwing for
    /// router-level failures.
    /// </summary>
    class API
    {
        private String gateway;
        private String username;
        private String password;

        /// <summary>
        /// Lazy: the first read calls GetToken, and later reads return the same object, so header
        /// and cookie updates made by Request carry over between calls.
        /// </summary>
        public Token Token
        {
            get
            {
                if (_token == null)
                {
                    _token = GetToken();
                }
                return _token;
            }
        }

        /// <summary>
        /// Set only when the newer token endpoint fails, and only used for logging. Login branches
        /// on Token.oldVersion instead.
        /// </summary>
        bool oldVersion = false;
        private enum versions { Old = 1, New = 2 };
        versions version = versions.New;

        /// <summary>
        /// Backing field for Token; null until the first read of the property.
        /// </summary>
        Token _token = null;


        public API(string gateway, string username, string password)
        {
            this.gateway = gateway;
            this.username = username;
            this.password = password;
        }

        // используем в случае старой версии прошивки
        public Token GetTokenEx()
        {
            // Only TokInfo is filled here, so no SessionID cookie is added to later requests.
            var uri = "webserver/token";
            var body = Request(uri);
            if (body == null)
            {
                System.Console.WriteLine("Token WAS NULL!!!");
                return null;
            }
            System.Console.WriteLine("BEFORE DYNAMIC");
            var dynXml = DynamicXml.Parse(body);
            System.Console.WriteLine("AFTER DYNAMIC");
            // oldVersion = true on the token is what makes Login take the LoginEx path.
            Token token = new Token
            {
                TokInfo = dynXml.token,
                oldVersion = true
            };
            return token;
        }
        // выбираем подходящий метод для получения токена
        // если текущий метод вернул null, будем считать, что используется старый вариант метода (устройство с старой прошивкой)
        public Token GetToken()
        {
            // Request returns null when the router answers with a positive error code, and that
            // null is what triggers the fallback below.
            var uri = "webserver/SesTokInfo";
            var body = Request(uri);
            if (body == null)
            {
                System.Console.WriteLine("XML WAS NULL!!!, SETTING VERSION TO OLD!");
                // Both markers change together and are never reset, so the choice lasts for the
                // life of this object.
                version = versions.Old;
                oldVersion = true;
                return GetTokenEx();
            }
            System.Console.WriteLine("XML LEN: {0}", body.Length);
            // An empty response yields a null token, which leaves Token to retry on its next read.
            if (body.Length == 0)
            {
                return null;
            }

            dynamic dynXml = DynamicXml.Parse(body);
            Token token = new Token
            {
                SesInfo = dynXml.SesInfo,
                TokInfo = dynXml.TokInfo
            };

            // getting session id
            const string key = "SessionID";
            // SesInfo is expected to look like "SessionID=abc". Skipping the 10 characters of
            // "SessionID=" leaves "abc" as the cookie value.
            token.cookies[key] = token.SesInfo.Substring((key + "=").Length);

            System.Console.WriteLine("Token received: {0}, {1}", token.SesInfo, token.TokInfo);

            return token;
        }

        public bool Login() {
            System.Console.WriteLine("Login called, version: {0}", version);
            // Uses the credentials given to the constructor.
            return Login(username, password);
        }
        
        public bool LoginEx( string username, string password ) 
        {
            System.Console.WriteLine("LoginEx !!!");
            var uri = "user/login";
            var post = new {
                Username = username,
                Password = System.Convert.ToBase64String(Encoding.UTF8.GetBytes(password ?? ""))
            };
            var body = this.Request(uri, this.Token, post);
            System.Console.WriteLine("Login Ex result: {0}", body);
            // Returns false whatever the router answers; the response is only printed.
            return false;
        }

        public bool Login(string username, string password)
        {
            System.Console.WriteLine("!!!   ---   Login, oldVersion: {0}", oldVersion);
            // Reading Token here may trigger the token fetch, which decides which login scheme
            // applies. No token from either endpoint means no login.
            if (this.Token == null)
                return false;
            if (this.Token.oldVersion)
            {
                System.Console.WriteLine("Redirecting to OLD version!!!");
                return LoginEx(username, password);
            }

            var uri = "user/login";
            
            String password_enc = Helpers.SHA256andBase64(password);

            // The second hash ties the login to the current session: username, then the hashed
            // password, then the token text, joined with no separators.
            var un_password_token = Helpers.SHA256andBase64(username + password_enc + this.Token.TokInfo);

            // password_type = 4 goes with this double-hashed form. The anonymous object's property
            // names become the XML element names.
            var post = new {
                Username = username,
                password_type = 4,
                Password = un_password_token
            };

            var body = this.Request(uri, this.Token, post);
            System.Console.WriteLine("Login result: {0}", body);
            // A null body means Request saw a positive error code. Any other response counts as
            // success.
            if (body == null)
                return false;
            

            return true;
        }

        public string Request(string uri, Token token = null, dynamic post = null)
        {
            uri = MakeUri(uri);
            System.Console.WriteLine("----------------------------------");
            System.Console.WriteLine("Request: {0}", uri);
            

            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(uri);
            // Lets the response be gzip-compressed; it is unpacked before it is read.
            req.AutomaticDecompression = DecompressionMethods.GZip;
            req.Headers.Add("DNT", "1");

            // Without a token, no verification header or cookies are sent.
            if (token != null) {
                if (token.TokInfo != null)
                {
                    req.Headers.Add("__RequestVerificationToken", token.TokInfo);  // getting TokenValue
                    System.Console.WriteLine("   __RequestVerificationToken:{0}", token.TokInfo);
                }
                req.CookieContainer = new CookieContainer();
                // The cookies come from the cached Token property, not from the token argument,
                // and are scoped to the gateway host.
                foreach (var pair in this.Token.cookies) {
                    Cookie cookie = new Cookie(pair.Key, pair.Value, "/", gateway);
                    req.CookieContainer.Add(cookie);
                    System.Console.WriteLine("   cookie: {0}:{1} '{2}' ({3})", 
                        cookie.Name, cookie.Value, cookie.Path, cookie.Domain
                        );
                }
            }

            // The anonymous object is turned into XML and written as the body. The method switches
            // to POST only when a body is given, and otherwise stays GET.
            if (post != null) {
                String xml = XML.Convert.ToXml(post).ToString();
                byte[] data = Encoding.UTF8.GetBytes(xml);

                System.Console.WriteLine("--- POST ---");
                System.Console.WriteLine("{0} bytes", data.Length);
                System.Console.WriteLine("------------");

                req.Method = "POST";
                req.ContentType = "application/x-www-form-urlencoded; charset=UTF-8";
                req.ContentLength = data.LongLength;

                Stream stream = req.GetRequestStream();
                stream.Write(data, 0, data.Length);
                stream.Close();
            }


            

            String body = "";
            // GetResponse throws a WebException on HTTP error statuses, and that exception is not
            // caught here.
            using (HttpWebResponse response = (HttpWebResponse)req.GetResponse())
            {
                System.Console.WriteLine("Response body: {0}", response.ToString());

                System.Console.WriteLine("Response -> Headers.Count: {0}", response.Headers.Count);
                for (int i = 0; i < response.Headers.Count; ++i)
                {
                    string header = response.Headers.Keys[i];
                    string value = response.Headers[i];
                    System.Console.WriteLine("   {0}:{1}", header, value);
                    // Of the headers listed, only __RequestVerificationToken updates state: it
                    // replaces the token's TokInfo so the next request sends the fresh value.
                    switch (header)
                    {
                        case "__RequestVerificationTokenone":
                            System.Console.WriteLine("   setting {0} -> {1}", header, value);
                            break;

                        case "__RequestVerificationTokentwo":
                            System.Console.WriteLine("   setting {0} -> {1}", header, value);
                            break;
                        case "__RequestVerificationToken":
                            if (token != null)
                                token.TokInfo = value;  // getting TokenValue
                            System.Console.WriteLine("   setting {0} -> {1}", header, value);
                            break;
                    }
                }
                System.Console.WriteLine("Response -> Cookies.Count: {0}", response.Cookies.Count);
                for (int i = 0; i < response.Cookies.Count; ++i)
                {
                    System.Console.WriteLine("   setting cookie -> {0}:{1} '{2}' ({3})",
                        response.Cookies[i].Name, response.Cookies[i].Value, response.Cookies[i].Path, response.Cookies[i].Domain
                        );
                    // Response cookies overwrite the entries with the same names in the token's
                    // cookie map, when a token was given.
                    if (token != null)
                        token.cookies[response.Cookies[i].Name] = response.Cookies[i].Value;
                }

                using (Stream stream = response.GetResponseStream())
                using (StreamReader sr = new StreamReader(stream))
                    body = sr.ReadToEnd();
                

            }

            if (body == null)
                return null;

            // A router error reply carries a numeric code element. A normal reply without one, or
            // a body that is not XML, makes the parse, the read or the conversion throw, and the
            // catch below prints the exception and lets the body be returned.
            try {
                dynamic dynXml = DynamicXml.Parse(body);
                int code = System.Convert.ToInt32(dynXml.code);
                if ( code > 0 ) {
                    // Codes not in ErrorCodes are reported as "UNKNOWN".
                    var codename = ErrorCodes.ContainsKey(code)? ErrorCodes[code]: "UNKNOWN";
                    System.Console.WriteLine("Error #{0}, {1}", code, codename);
                    return null;
                }
            }
            catch ( Exception e ) {
                System.Console.WriteLine("Exception: {0}", e.Message);
            }

            return body;
        }

        public string MakeUri(string path)
        {
            return string.Concat("http://", gateway, "/api/", path);
        }


        /// <summary>
        /// Reads the current mode with GET and then POSTs it back with only NetworkMode changed. It
        /// returns false in either case.
        /// </summary>
        public bool SwitchNetMode() {
            var uri = "net/net-mode";
            var body = Request(uri, this.Token);
            if (body == null)
                return false;
            dynamic dynXml = DynamicXml.Parse(body);
            string NetworkMode = dynXml.NetworkMode;
            string NetworkBand = dynXml.NetworkBand;
            string LTEBand = dynXml.LTEBand;

            System.Console.WriteLine("Current mode: {0}", NetworkMode);
            // Toggles between two values: "00" becomes "03", and any other value, including "03",
            // becomes "00". Both band fields are sent back unchanged.
            var NewMode = new {
                NetworkMode = NetworkMode == "00"? "03": "00",
                NetworkBand = NetworkBand,
                LTEBand = LTEBand
            };
            this.Request(uri, this.Token, NewMode);
            return false;
        }

        public bool Restart() {
            var uri = "device/control";
            // The result is only printed, and false is returned regardless of the outcome.
            var body = this.Request(uri, this.Token, new { ControlType = 1 });
            System.Console.WriteLine("Restart result: {0}", body);
            return false;
        }



        /// <summary>
        /// Maps router error codes to readable text; Request uses it only for console messages.
        /// </summary>
        public static Dictionary<int, string> ErrorCodes = new Dictionary<int, string>
        {
            { 100002, "No support"},
            { 100003, "Access denied"},
            { 100004, "Busy"},
            { 108001, "Wrong username"},
            { 108002, "Wrong password"},
            { 108003, "Already logged in"},
            { 108006, "Wrong username or password"},
            { 108007, "Password input overrun"},
            { 135001, "Repeat login"},
            { 120001, "Voice busy"},
            { 125001, "Wrong __RequestVerificationToken header"},
            { 125002, "Wrong session"},
            { 125003, "Session tokens missing"},
            { 100008, "Unknown"}
        };

    }

}
