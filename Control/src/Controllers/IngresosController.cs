/*
 * Serves the income page and a partial list view, choosing full listing or search from the search
 * text and passing the search text and order value to the view through ViewBag.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Mvc;
using Control.BussinesLogic;
using Control.Models;

namespace Control.Controllers
{
    public class IngresosController : Controller
    {
        // GET: Ingresos
        public ActionResult Index()
        {
            return View();
        }

        //LISTAR INGRESOS
        public ActionResult ListaIngresos(string val, string valSearch)
        {
            //View BAg
            ViewBag.Buscar = valSearch;
            IngresosBL objingresosBL = new IngresosBL();
            List<Ingreso> listIngresos = new List<Ingreso>();

            // Null or empty text lists everything; any other text, even spaces, goes to Buscar.
            if (String.IsNullOrEmpty(valSearch))
                listIngresos = objingresosBL.Listar();
            else
                listIngresos = objingresosBL.Buscar(valSearch);
            ViewBag.Order = val;
            return PartialView(listIngresos);
        }
    }
}
