/*
 * Handles sign-in, self-registration and password recovery for users looked up by email through
 * UsuariosBL. Sign-in checks the posted password against the stored SHA512 hash with
 * CryproHelper.Confirm and, on a match, records the user through SessionHelper. Registration
 * stores a hashed password and emails a welcome link. Recovery stores a URL-encoded random token
 * and emails a ResetPass link that carries it; ResetPass finds the user by that token, saves the
 * new hash and clears the token. Every POST answers with a Response JSON whose IsSuccess is always
 * true, so callers must read Message and Id to learn the outcome.
 */
using Control.BussinesLogic;
using Control.Helpers;
using Control.Models;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Web;
using System.Web.Mvc;

namespace Control.Controllers
{
    public class AccountController : Controller
    {
        // GET: Account
        public ActionResult Index()
        {
            return View();
        }
        /// <summary>
        /// Posted login. Id -1 in the response marks a verified password; Id stays 0 with the
        /// default error text for an unknown email or a wrong password.
        /// </summary>
        [HttpPost]
        public ActionResult Index(string email, string password, bool? recordar)
        {
            UsuariosBL oUsuariosBL = new UsuariosBL();
            int resultado = 0;
            string result = "El usuario y/o contraseña son incorrectos.";

            // A missing remember flag is treated as false, so recordar.Value below cannot throw.
            recordar = recordar ?? false;
            
           
            bool existe = oUsuariosBL.ExisteUsuarioCorreo(email);
            if (existe)
            {
                // ExisteUsuarioCorreo only answers yes or no. The full record, with the stored
                // hash, Id and role, comes from DatosUsuario, and only its first entry is used.
                List<Usuarios> lst = oUsuariosBL.DatosUsuario(email);
                if (lst != null)
                {
                    // Confirm checks the plain password against the stored hash with the same
                    // SHA512 setting that Registrarme and ResetPass use for hashing, so all three
                    // must change together.
                    bool valid = CryproHelper.Confirm(password, lst[0].Password, CryproHelper.Supported_HA.SHA512);
                    if (valid)
                    {
                        resultado = -1;
                        // The session is created first with the user's Id and the remember flag;
                        // ActualizarSession then receives the loaded record list.
                        SessionHelper.AddUserToSession(lst[0].Id.ToString(), recordar.Value);
                        SessionHelper.ActualizarSession(lst);
                        // Role 1 is the role Registrarme assigns. For that role the message
                        // carries the application-relative Home URL instead of text.
                        if (lst[0].Rol_Id == 1)
                        {
                            result = Url.Content("~/Home");
                        }

                    }

                }
            }
            return Json(new Response() { IsSuccess = true, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }

        public ActionResult Registrarme()
        {
            return View();
        }

        /// <summary>
        /// Registers a new account. The email is checked twice, first with ExisteUsuarioCorreo and
        /// then by counting DatosUsuario results. If either check finds the address, the same
        /// already-exists message comes back with Id 0.
        /// </summary>
        [HttpPost]
        public ActionResult Registrarme(string CorreoElectronico, string Password)
        {
            UsuariosBL oUsuariosBL = new UsuariosBL();
            string result = "";
            int resultado = 0;
            bool existe = oUsuariosBL.ExisteUsuarioCorreo(CorreoElectronico);
            if (!existe)
            {
                List<Usuarios> lstExistentes = oUsuariosBL.DatosUsuario(CorreoElectronico);
                if (lstExistentes.Count != 0)
                {
                    result = "El usuario ya existe en nuestra base de datos, intente recuperar su cuenta para cambiar su contraseña.";
                }
                else
                {
                    // Only the SHA512 hash is stored. New accounts start active, with role 1, an
                    // empty name and phone, and the current server time.
                    string hashed = CryproHelper.ComputeHash(Password, CryproHelper.Supported_HA.SHA512, null);
                    bool reg = oUsuariosBL.Registrar(new Usuarios()
                    {
                        Activo = true,
                        CorreoElectronico = CorreoElectronico,
                        Fecha = DateTime.Now,
                        Nombres = "",
                        Password = hashed,
                        Rol_Id = 1,
                        Telefono = ""
                    });

                    if (reg)
                    {

                        // UrlOriginal builds the site address from the current request, and the
                        // welcome email links to it.
                        Uri urlSitio = new Uri(ToolsHelper.UrlOriginal(Request));
                        string body = "Gracias por suscribirse al sistema de GASTOS.WEB, puede entrar con el usuario y contraseña registrada. <a href='" + urlSitio + "'>GASTOS.WEB</a>";
                        ToolsHelper.SendMail(CorreoElectronico, "Gracias por registrarte a GASTOS.WEB", body);
                        result = "Te registraste correctamente, ya puedes entrar al sistema.";

                        // Registrar returns only a flag, so the user is read back by email and its
                        // Id goes into the response.
                        List<Usuarios> lst = oUsuariosBL.DatosUsuario(CorreoElectronico);
                        resultado = lst[0].Id;
                    }
                    else
                    {
                        result = "Disculpe las molestias, por el momento no podemos conectarnos con el servidor, intentelo nuevamente.";
                    }
                }
            }
            else
            {
                result = "El usuario ya existe en nuestra base de datos, intente recuperar su cuenta para cambiar su contraseña.";
            }
            return Json(new Response() { IsSuccess = true, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }


        public ActionResult RecuperarCuenta()
        {
            return View();
        }

        /// <summary>
        /// Starts recovery. For a known email it stores a fresh token and emails a ResetPass link
        /// that contains it. Id in the response stays 0 in every case.
        /// </summary>
        [HttpPost]
        public ActionResult RecuperarCuenta(string CorreoElectronico)
        {
            UsuariosBL oUsuariosBL = new UsuariosBL();
            int resultado = 0;
            string result = "El correo no se encuentra registrado.";
            bool existe = oUsuariosBL.ExisteUsuarioCorreo(CorreoElectronico);
            if (existe)
            {
                List<Usuarios> lst = oUsuariosBL.DatosUsuario(CorreoElectronico);
                if (lst != null)
                {
                    lst[0].Activo = true;
                    // The 32 bytes from the cryptographic generator make each request's key
                    // different, even for the same user.
                    byte[] aleatorio = new byte[32];
                    using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
                    {
                        rng.GetBytes(aleatorio);
                    }
                    string key = lst[0].Id.ToString() + lst[0].CorreoElectronico + Convert.ToBase64String(aleatorio);
                    string hashed = CryproHelper.ComputeHash(key, CryproHelper.Supported_HA.SHA512, null);
                    // The hash is URL-encoded before it is stored. That encoded form is what goes
                    // into the link and what ResetPass searches for.
                    lst[0].Token = Server.UrlEncode(hashed);


                    // The record is saved with Activo set to true, the new token and Fecha set to
                    // now; the other fields are copied unchanged.
                    bool reg = oUsuariosBL.Actualizar(new Usuarios()
                    {
                        Activo = lst[0].Activo,
                        CorreoElectronico = lst[0].CorreoElectronico,
                        Fecha = DateTime.Now,
                        Nombres = lst[0].Nombres,
                        Password = lst[0].Password,
                        Rol_Id = lst[0].Rol_Id,
                        Token = lst[0].Token,
                        Telefono = lst[0].Telefono
                    });

                    string link = ToolsHelper.UrlOriginal(Request) + "/Account/ResetPass/?tkn=" + lst[0].Token;

                    string body = "Para restaurar tu cuenta de GASTOS.WEB, entra a la siguiente liga y crea una nueva contraseña. <br/><br/> <a href='" + link + "'>GASTOS.WEB recuperar cuenta</a>";
                    ToolsHelper.SendMail(CorreoElectronico, "Recuperar cuenta de GASTOS.WEB", body);
                    result = "Se envío un correo con la información requerida para recuperar su cuenta.";
                }

            }

            return Json(new Response() { IsSuccess = true, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);

        }



        /// <summary>
        /// Shows the reset form only when tkn matches a stored token; otherwise the browser goes to
        /// Home/Index.
        /// </summary>
        public ActionResult ResetPass(string tkn)
        {

            if (!string.IsNullOrEmpty(tkn))
            {
                UsuariosBL oUsuariosBL = new UsuariosBL();
                // Model binding hands over the decoded query value, and encoding it again restores
                // the stored form. ViewBag.tkn keeps the encoded form, while the POST action below
                // passes its tkn to DatosUsuarioToken as received, without encoding.
                tkn = Server.UrlEncode(tkn);
                ViewBag.tkn = tkn;
                List<Usuarios> lst = oUsuariosBL.DatosUsuarioToken(tkn);
                if (lst.Count > 0)
                {
                    return View();
                }
            }


            return RedirectToAction("Index", "Home");

        }

        /// <summary>
        /// Sets a new password for the user who holds tkn. If no user matches, the expired-token
        /// message is returned; Id stays 0 either way.
        /// </summary>
        [HttpPost]
        public ActionResult ResetPass(string Password, string tkn)
        {
            UsuariosBL oUsuariosBL = new UsuariosBL();

            string result = "";
            int resultado = 0;
            List<Usuarios> lst = oUsuariosBL.DatosUsuarioToken(tkn);
            if (lst.Count > 0)
            {
                string hashed = CryproHelper.ComputeHash(Password, CryproHelper.Supported_HA.SHA512, null);
                // The new password is hashed as in Registrarme. Token is emptied before saving, so
                // the emailed value no longer matches the record.
                lst[0].Password = hashed;
                lst[0].Token = "";

                bool reg = oUsuariosBL.Actualizar(new Usuarios()
                {
                    Activo = lst[0].Activo,
                    CorreoElectronico = lst[0].CorreoElectronico,
                    Fecha = DateTime.Now,
                    Nombres = lst[0].Nombres,
                    Password = lst[0].Password,
                    Rol_Id = lst[0].Rol_Id,
                    Token = lst[0].Token,
                    Telefono = lst[0].Telefono
                });

                if (reg)
                    result = "Se actualizó la contraseña correctamente, ya puede entrar al sistema GASTOS.WEB.";
                else
                    result = "Disculpe las molestias, por el momento no podemos conectarnos con el servidor, intentelo nuevamente.";
            }
            else
            {
                result = "El token se encuentra vencido, necesita recuperar nuevamente su cuenta.";
            }

            return Json(new Response() { IsSuccess = true, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }




    }
}
