/*
 * Serves the transfers page and a partial list view, choosing full listing or search from the
 * search text and passing the search text and order value to the view through ViewBag.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Mvc;
using Control.BussinesLogic;
using Control.Models;

namespace Control.Controllers
{
    public class TransferenciasController : Controller
    {
        // GET: Transferencias
        public ActionResult Index()
        {
            return View();
        }

        //LISTAR TRANSFERENCIAS
        public ActionResult ListaTransferencias(string val, string valSearch)
        {
            //View BAg
            ViewBag.Buscar = valSearch;
            TransferenciasBL objtransferenciasBL = new TransferenciasBL();
            List<Transferencia> listTransferencias = new List<Transferencia>();

            // Null or empty text lists all transfers; any other text, even spaces, goes to Buscar.
            if (String.IsNullOrEmpty(valSearch))
                listTransferencias = objtransferenciasBL.Listar();
            else
                listTransferencias = objtransferenciasBL.Buscar(valSearch);
            // val does not affect the query; it only reaches the view as ViewBag.Order.
            ViewBag.Order = val;
            return PartialView(listTransferencias);
        }
    }
}
