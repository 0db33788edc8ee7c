using Control.BussinesLogic;
using Control.Helpers;
using Control.Models;
using Control.Models.Request;
using System;
using System.Web;
using System.Web.Mvc;

namespace Control.Attributes
{
    public class AutenticadoAttribute : ActionFilterAttribute
    {
        public override void OnActionExecuting(ActionExecutingContext filterContext)
        {
            base.OnActionExecuting(filterContext);

            if (!SessionHelper.ExistUserInSession())
            {
                //Si no existe la sesión, redireccionamos al login nuevamente
                filterContext.Result = new RedirectToRouteResult(new System.Web.Routing.RouteValueDictionary(
                    new { controller = "Acceso", action = "Index" }));
            }
            else
            {
                AccesoBL objbl = new AccesoBL();

                //obtiene datos de usuario en  sesión
                string lstr_datos_user = SessionHelper.GetDatosUser();
                string[] lstr_datos = lstr_datos_user.Split('|');

                //llamar a procedimiento para confirmar que los datos guardados en sesion son correctos 
                UsuarioRequest ls_parametros = new UsuarioRequest();
                ls_parametros.Id_Ambiente = 1;
                ls_parametros.Usuario = lstr_datos[1];
                ls_parametros.Clave = lstr_datos[2];
                ls_parametros.Aplicacion = 1;
                ls_parametros.Equipo = "WEB";
                ls_parametros.Sesion = Convert.ToInt32(lstr_datos[5]);
                ls_parametros.Pantalla = "DatosUsuario_x_Sesion_pUP";
                ls_parametros.Id_Usuario = Convert.ToInt32(lstr_datos[7]);
                Acceso ls_acceso = objbl.Datos_Usuario_x_Sesion(ls_parametros);

                if (ls_acceso != null)
                {
                    //Si el procedimiento da respuesta positiva, la cual regresa datos del usuario en la clase acceso  
                    //Actualiza datos para la sesión 
                    SessionHelper.DatosGlobales(ls_acceso);
                }
                else
                filterContext.Result = new RedirectToRouteResult(new System.Web.Routing.RouteValueDictionary(
                    new { controller = "Acceso", action = "Index" }));
            }
        }
    }
}
