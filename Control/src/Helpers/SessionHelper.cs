/*
 * Signs a user in by adding an encrypted forms-authentication cookie whose ticket carries the
 * given text as both name and user data, and reads that cookie back on later requests. A missing,
 * undecryptable or expired ticket means no user. DatosGlobales and ActualizarSession write to
 * Session state, apart from the cookie. Every member goes through HttpContext.Current, so it works
 * only inside a request.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using Control.Models;

namespace Control.Helpers
{
    // Keeps the signed-in user: a forms-authentication ticket carrying the user's text, and the user's data in the session.
    public static class SessionHelper
    {
        public static bool ExistUserInSession()
        {
            return Ticket() != null;
        }

        public static string GetDatosUser()
        {
            FormsAuthenticationTicket ticket = Ticket();
            return ticket == null ? string.Empty : ticket.UserData;
        }

        public static void AddUserToSession(string datos, bool recordar)
        {
            FormsAuthentication.Initialize();
            DateTime ahora = DateTime.Now;
            // Remembered tickets last 30 days and are persistent; others last the configured forms
            // timeout.
            DateTime vence = recordar ? ahora.AddDays(30) : ahora.Add(FormsAuthentication.Timeout);
            FormsAuthenticationTicket ticket = new FormsAuthenticationTicket(1, datos, ahora, vence, recordar, datos, FormsAuthentication.FormsCookiePath);
            HttpCookie cookie = new HttpCookie(FormsAuthentication.FormsCookieName, FormsAuthentication.Encrypt(ticket));
            cookie.Path = FormsAuthentication.FormsCookiePath;
            cookie.HttpOnly = true;
            // Without Expires the cookie lives only until the browser closes.
            if (recordar)
                cookie.Expires = vence;
            HttpContext.Current.Response.Cookies.Add(cookie);
        }

        public static void DatosGlobales(Acceso datos)
        {
            HttpContext.Current.Session["DatosUsuario"] = datos;
        }

        public static void ActualizarSession(List<Usuarios> usuarios)
        {
            // An empty list throws here; only its first user is kept.
            HttpContext.Current.Session["Usuario"] = usuarios[0];
        }

        private static FormsAuthenticationTicket Ticket()
        {
            HttpCookie cookie = HttpContext.Current.Request.Cookies[FormsAuthentication.FormsCookieName];
            if (cookie == null || string.IsNullOrEmpty(cookie.Value))
                return null;
            try
            {
                FormsAuthenticationTicket ticket = FormsAuthentication.Decrypt(cookie.Value);
                return ticket == null || ticket.Expired ? null : ticket;
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
