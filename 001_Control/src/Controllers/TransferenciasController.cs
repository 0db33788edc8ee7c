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
            TransferenciasBL objingresosBL = new TransferenciasBL();
            List<Transferencia> listIngresos = new List<Transferencia>();

            if (String.IsNullOrEmpty(valSearch))
                listIngresos = objingresosBL.Listar();
            else
                listIngresos = objingresosBL.Buscar(valSearch);
            ViewBag.Order = val;
            return PartialView(listIngresos);
        }
    }
}
