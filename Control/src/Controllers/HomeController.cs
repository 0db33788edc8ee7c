/*
 * Shows the home page with the full user list from UsuariosBL.Listar as its model; the class
 * carries the Autenticado attribute.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Mvc;
using Control.Models;
using Control.BussinesLogic;
using Control.Attributes;
using Control.Helpers;

namespace Control.Controllers
{
    [Autenticado]
    public class HomeController : Controller
    {
        public ActionResult Index()
        {
            UsuariosBL oUsuariosBL = new UsuariosBL();
            List<Usuarios> lst = oUsuariosBL.Listar();
            return View(lst);
        }

       
    }
}
