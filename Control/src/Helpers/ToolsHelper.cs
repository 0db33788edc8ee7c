/*
 * UrlOriginal joins the request's scheme, host and port with the application path minus any
 * trailing slash, so an application at the site root adds nothing. SendMail sends one HTML message
 * through an SmtpClient built from Web.config's mailSettings.
 */
using System;
using System.Configuration;
using System.Net.Configuration;
using System.Net.Mail;
using System.Web;

namespace Control.Helpers
{
    // Site address and mail sending (System.Net.Mail with Web.config's mailSettings).
    public static class ToolsHelper
    {
        public static string UrlOriginal(HttpRequestBase request)
        {
            return request.Url.GetLeftPart(UriPartial.Authority) + request.ApplicationPath.TrimEnd('/');
        }

        public static void SendMail(string to, string subject, string htmlBody)
        {
            using (MailMessage message = new MailMessage())
            using (SmtpClient client = new SmtpClient())
            {
                // An empty or malformed address throws before anything is sent.
                message.To.Add(to);
                message.Subject = subject;
                message.Body = htmlBody;
                message.IsBodyHtml = true;
                // Mono's SmtpClient reads host and from of mailSettings but not its delivery method: apply it here.
                SmtpSection smtp = (SmtpSection)ConfigurationManager.GetSection("system.net/mailSettings/smtp");
                if (smtp != null && smtp.DeliveryMethod == SmtpDeliveryMethod.SpecifiedPickupDirectory)
                {
                    client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                    client.PickupDirectoryLocation = smtp.SpecifiedPickupDirectory.PickupDirectoryLocation;
                }
                // Send throws on a failed delivery and nothing here catches it, so the caller sees
                // the error.
                client.Send(message);
            }
        }
    }
}
