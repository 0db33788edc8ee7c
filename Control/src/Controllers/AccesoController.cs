/*
 * Handles login. The GET action only renders the view. The POST action encrypts the password with
 * CCryptorEngine.Encriptar and sends only that result, with the user name, to AccesoBL. It then
 * loads the user's data, stores it in the session through SessionHelper, and answers with JSON
 * whose Message holds the page to open.
 */
using Control.BussinesLogic;
using Control.Helpers;
using Control.Models;
using System;
using System.Web;
using System.Web.Mvc;
using Encriptar_DesEncriptar;

namespace Control.Controllers
{
    public class AccesoController : Controller
    {
        // GET: Acceso
        public ActionResult Index()
        {
            return View();
        }
        [HttpPost]
        public ActionResult Index(string usuario, string clave)
        {
            AccesoBL objacceso = new AccesoBL();
            CCryptorEngine objEncriptar = new CCryptorEngine();
            string Encriptado = objEncriptar.Encriptar(clave);
            string strPagina = string.Empty;

            try
            {
                Acceso oValidado = objacceso.Valida_Acceso(usuario, Encriptado);
                Acceso oDato = objacceso.Datos_Usuario(oValidado);

                string sDatos = "1|" + oDato.Usuario + "|" + oDato.Clave + "|1|" + "WEB|" + oDato.Id_Num_cnxSesion + "|" + "DatosUsuario_pUP" + "|" + oDato.Id_Usuario;
                SessionHelper.AddUserToSession(sDatos, false);
                SessionHelper.DatosGlobales(oDato);

                // These four checks are not exclusive, so the last true flag wins. A user with
                // both Bit_Admin_Gral and Bit_Caseta goes to Home_Caseta. With no flag set,
                // Message stays empty.
                if (oDato.Bit_Admin_Gral == true)
                {
                    strPagina = Url.Content("~/Home_AdminGral");
                }
                if (oDato.Bit_Admin_Col == true )
                {
                    strPagina = Url.Content("~/Home_AdminCol");
                }
                if (oDato.Bit_Residente == true)
                {
                    strPagina = Url.Content("~/Home_Residente");
                }
                if (oDato.Bit_Caseta == true)
                {
                    strPagina = Url.Content("~/Home_Caseta");
                }
                return Json(new Response { IsSuccess = true, Message = strPagina, Id = 0, responseText = "" }, JsonRequestBehavior.AllowGet);
            }
            catch(Exception ex)
            {
                // Any exception answers with Id -1, the login URL in Message and the exception
                // text in responseText.
                return Json(new Response { IsSuccess = true, Message = Url.Content("~/Acceso"), Id = -1, responseText = ex.Message }, JsonRequestBehavior.AllowGet);
            }
        }
    }
}
