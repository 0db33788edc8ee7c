using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

namespace Signin.Tests
{
    // Signing in (Acceso against the access API, Home behind [Autenticado], Account by e-mail with its mails) and the SSO page.
    public class SigninTests
    {
        const string Site = "http://127.0.0.1:8080";
        const string MailDir = "/tmp/control-mail";

        class Browser
        {
            public readonly CookieContainer Cookies = new CookieContainer();
            readonly HttpClient client;

            public Browser()
            {
                client = new HttpClient(new HttpClientHandler { CookieContainer = Cookies, AllowAutoRedirect = false }) { BaseAddress = new Uri(Site) };
            }

            public HttpResponseMessage Get(string path) => client.GetAsync(path).Result;

            public string Post(string path, params string[] pares)
            {
                var form = new List<KeyValuePair<string, string>>();
                for (int i = 0; i < pares.Length; i += 2)
                    form.Add(new KeyValuePair<string, string>(pares[i], pares[i + 1]));
                HttpResponseMessage r = client.PostAsync(path, new FormUrlEncodedContent(form)).Result;
                string body = r.Content.ReadAsStringAsync().Result;
                Assert.True(r.IsSuccessStatusCode, path + ": " + (int)r.StatusCode + " " + body);
                return body;
            }
        }

        static string Field(string json, string name)
        {
            Match m = Regex.Match(json, "\"" + name + "\":(\"(?<s>(?:[^\"\\\\]|\\\\.)*)\"|(?<v>[^,}]*))");
            Assert.True(m.Success, name + " not in " + json);
            return m.Groups["s"].Success ? Regex.Unescape(m.Groups["s"].Value) : m.Groups["v"].Value;
        }

        static string NewMail(string to, string subject, DateTime since)
        {
            for (int n = 0; n < 50; n++)
            {
                if (Directory.Exists(MailDir))
                    foreach (string f in Directory.GetFiles(MailDir).Where(f => File.GetLastWriteTimeUtc(f) >= since.AddSeconds(-1)))
                    {
                        string text = File.ReadAllText(f);
                        if (text.Contains(to) && text.Contains("Subject: " + subject))
                            return text;
                    }
                Thread.Sleep(100);
            }
            throw new Xunit.Sdk.XunitException("no mail to " + to + " in " + MailDir);
        }

        static string Body(string mail)
        {
            string body = mail.Substring(mail.IndexOf("\r\n\r\n", StringComparison.Ordinal) + 4);
            if (Regex.IsMatch(mail, "Content-Transfer-Encoding: base64", RegexOptions.IgnoreCase))
                return Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(body, "\\s", "")));
            return body;
        }

        static string SignIn(Browser b, string usuario, string clave) =>
            b.Post("/Acceso/Index", "usuario", usuario, "clave", clave);

        [Theory]
        [InlineData("admingral", "Gral2024", "/Home_AdminGral")]
        [InlineData("admincol", "Colonia2024", "/Home_AdminCol")]
        [InlineData("residente", "Residente2024", "/Home_Residente")]
        [InlineData("caseta", "Caseta2024", "/Home_Caseta")]
        public void Acceso_SignsInEachRoleToItsHomePage(string usuario, string clave, string home)
        {
            var b = new Browser();
            string json = SignIn(b, usuario, clave);
            Assert.Equal("0", Field(json, "Id"));
            Assert.Equal(home, Field(json, "Message"));
            Assert.Equal(HttpStatusCode.OK, b.Get(home).StatusCode);
        }

        [Fact]
        public void Acceso_WrongPasswordAnswersMinusOne()
        {
            string json = SignIn(new Browser(), "admingral", "otra");
            Assert.Equal("-1", Field(json, "Id"));
            Assert.Equal("/Acceso", Field(json, "Message"));
            Assert.Contains("ERROR", Field(json, "responseText"));
        }

        [Fact]
        public void Home_ListsUsersForTheFirstSignInAfterAStart()
        {
            string root = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "scripts", "services.sh"))) root = Path.GetDirectoryName(root);
            foreach (string verb in new[] { "stop", "start" })
                Process.Start(new ProcessStartInfo("bash", "scripts/services.sh " + verb + " xsp") { WorkingDirectory = root, UseShellExecute = false }).WaitForExit();
            var b = new Browser();
            SignIn(b, "admingral", "Gral2024");
            HttpResponseMessage r = b.Get("/Home");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            string page = r.Content.ReadAsStringAsync().Result;
            Assert.Contains("<th>Rol</th>", page);
            Assert.DoesNotContain("Activo", page);
        }

        [Fact]
        public void Home_WithoutSessionGoesToAcceso()
        {
            HttpResponseMessage r = new Browser().Get("/Home");
            Assert.Equal(HttpStatusCode.Found, r.StatusCode);
            Assert.StartsWith("/Acceso", r.Headers.Location.OriginalString);
        }

        [Fact]
        public void Account_RegistersSendsWelcomeMailAndSignsIn()
        {
            var b = new Browser();
            string mail = "alta." + Guid.NewGuid().ToString("N").Substring(0, 10) + "@control.local";
            DateTime since = DateTime.UtcNow;
            string json = b.Post("/Account/Registrarme", "CorreoElectronico", mail, "Password", "Clave.123");
            Assert.Equal("Te registraste correctamente, ya puedes entrar al sistema.", Field(json, "Message"));
            Assert.NotEqual("0", Field(json, "Id"));
            Assert.Contains("href='" + Site, Body(NewMail(mail, "Gracias por registrarte", since)));

            json = b.Post("/Account/Index", "email", mail, "password", "Clave.123", "recordar", "false");
            Assert.Equal("-1", Field(json, "Id"));
            Assert.Equal("/Home", Field(json, "Message"));
            Assert.All(b.Cookies.GetCookies(new Uri(Site)).Cast<Cookie>(), c => Assert.Equal(DateTime.MinValue, c.Expires));   // not remembered
        }

        [Fact]
        public void Account_RegisteringAnExistingMailIsRefused()
        {
            var b = new Browser();
            string mail = "doble." + Guid.NewGuid().ToString("N").Substring(0, 10) + "@control.local";
            b.Post("/Account/Registrarme", "CorreoElectronico", mail, "Password", "Clave.123");
            string json = b.Post("/Account/Registrarme", "CorreoElectronico", mail, "Password", "Otra.456");
            Assert.StartsWith("El usuario ya existe", Field(json, "Message"));
            Assert.Equal("0", Field(json, "Id"));
        }

        [Fact]
        public void Account_WrongPasswordIsRefused()
        {
            var b = new Browser();
            string mail = "mala." + Guid.NewGuid().ToString("N").Substring(0, 10) + "@control.local";
            b.Post("/Account/Registrarme", "CorreoElectronico", mail, "Password", "Clave.123");
            string json = b.Post("/Account/Index", "email", mail, "password", "Clave.999");
            Assert.Equal("0", Field(json, "Id"));
            Assert.Equal("El usuario y/o contraseña son incorrectos.", Field(json, "Message"));
        }

        [Fact]
        public void Account_RecoversAccountThroughTheMailedLink()
        {
            var b = new Browser();
            string mail = "recupera." + Guid.NewGuid().ToString("N").Substring(0, 10) + "@control.local";
            b.Post("/Account/Registrarme", "CorreoElectronico", mail, "Password", "Vieja.123");
            DateTime since = DateTime.UtcNow;
            string json = b.Post("/Account/RecuperarCuenta", "CorreoElectronico", mail);
            Assert.StartsWith("Se envío un correo", Field(json, "Message"));

            Match link = Regex.Match(Body(NewMail(mail, "Recuperar cuenta", since)), "href='" + Regex.Escape(Site) + "(/Account/ResetPass/\\?tkn=[^']+)'");
            Assert.True(link.Success, "no ResetPass link in the mail");
            HttpResponseMessage form = b.Get(link.Groups[1].Value);
            Assert.Equal(HttpStatusCode.OK, form.StatusCode);
            Match tkn = Regex.Match(form.Content.ReadAsStringAsync().Result, "name=\"tkn\" value=\"([^\"]+)\"");
            Assert.True(tkn.Success, "no token in the ResetPass form");

            json = b.Post("/Account/ResetPass", "Password", "Nueva.456", "tkn", WebUtility.HtmlDecode(tkn.Groups[1].Value));
            Assert.StartsWith("Se actualizó la contraseña", Field(json, "Message"));
            Assert.Equal("/Home", Field(b.Post("/Account/Index", "email", mail, "password", "Nueva.456"), "Message"));
        }

        [Fact]
        public void Account_UnknownTokenIsRefused()
        {
            var b = new Browser();
            HttpResponseMessage r = b.Get("/Account/ResetPass/?tkn=desconocido");
            Assert.Equal(HttpStatusCode.Found, r.StatusCode);
            string json = b.Post("/Account/ResetPass", "Password", "x", "tkn", "desconocido");
            Assert.Equal("El token se encuentra vencido, necesita recuperar nuevamente su cuenta.", Field(json, "Message"));
        }

        [Fact]
        public void BlankPage_RegistersTheSsoAccountAndSetting()
        {
            string log = ServerLog();
            int before = Regex.Matches(File.ReadAllText(log), "added account sso.tester@corp.example").Count;
            HttpResponseMessage r = new Browser().Get("/RalmeNo/Web/BlankPage.aspx");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("id=\"form1\"", r.Content.ReadAsStringAsync().Result);
            string text = File.ReadAllText(log);
            Assert.Equal(before + 1, Regex.Matches(text, "added account sso.tester@corp.example").Count);
            Assert.Contains("https://sts.corp.example/FederationMetadata/2007-06/FederationMetadata.xml", text);
            Assert.Contains("\"ADFS Authentication0\"", text);
        }

        // The web server's log: $RUN/xsp.log, RUN being the repository's .run unless set.
        static string ServerLog()
        {
            string run = Environment.GetEnvironmentVariable("RUN");
            for (var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory); run == null && d != null; d = d.Parent)
                if (File.Exists(Path.Combine(d.FullName, ".run", "xsp.log")))
                    run = Path.Combine(d.FullName, ".run");
            Assert.True(run != null, "no .run/xsp.log above the tests");
            return Path.Combine(run, "xsp.log");
        }
    }
}
