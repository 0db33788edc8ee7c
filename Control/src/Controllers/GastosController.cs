/*
 * Serves the expense (Gasto) screens: list and search pages, add, update and delete actions, and
 * JSON lists that fill dropdowns. It also runs a flow that uploads Excel files into a numbered
 * load (folio), which can then be listed and processed. Each action creates its own GastosBL, so
 * no state is kept between requests. An upload reserves a folio, saves each file under Uploads,
 * inserts a header row for it, reads it into a DataSet with ExcelHelper and inserts that as detail
 * under the same folio. Add, Modify, Delete and ProcesarCarga answer with a Response whose
 * IsSuccess reflects what the data layer reported.
 */
using Control.Models;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Web;
using System.Web.Mvc;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Control.Controllers
{
    public class GastosController : Controller
    {
        // GET: Gastos
        public ActionResult Index()
        {
            return View();
        }

        public ActionResult VistaCombos()
        {
            return View();
        }


        public ActionResult VistaCargaArchivo()
        {
            return View();
        }

        public ActionResult VistaCargaQuinela()
        {
            return View();
        }

        public ActionResult ProbarCodigo()
        {
            return View();
        }

        /// <summary>
        /// Returns the expense table partial. Without IdGasto it lists all expenses or searches by
        /// valSearch, and echoes the search text and val through ViewBag. With IdGasto it loads
        /// that one expense, and ViewBag.Order holds the Id instead of val.
        /// </summary>
        public ActionResult ListaGastos(string val, string valSearch, string IdGasto)
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();
            List<Control.Models.Gasto> lst = new List<Models.Gasto>();

            if (string.IsNullOrEmpty(IdGasto))
            {
                ViewBag.Buscar = valSearch;

                if (string.IsNullOrEmpty(valSearch))
                    lst = oGastoBL.Listar();
                else
                    lst = oGastoBL.Buscar(valSearch);


                ViewBag.Order = val;
            }
            else
            {

                ViewBag.BuscarId = IdGasto;

                // Convert.ToInt32 throws FormatException on non-numeric text; IdGasto is known to
                // be non-empty here.
                int unIdGasto = Convert.ToInt32(IdGasto);
                lst = oGastoBL.DatosGasto(unIdGasto);

                ViewBag.Order = IdGasto;

            }
                 



            return PartialView(lst);
        }



        /// <summary>
        /// JSON form of the single-expense lookup. Convert.ToInt32 turns a null IdGasto into 0 and
        /// throws on non-numeric text.
        /// </summary>
        public JsonResult BuscarPorId(string IdGasto)
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();
            List<Control.Models.Gasto> lst = new List<Models.Gasto>();

         
                int unIdGasto = Convert.ToInt32(IdGasto);
                lst = oGastoBL.DatosGasto(unIdGasto);
                     



            return Json(lst, JsonRequestBehavior.AllowGet);
        }

        // GET: Gastos/Create
        public ActionResult Add()
        {
            return View();
        }

        // POST: Gastos/Create
        [HttpPost]
        public ActionResult Add(Control.Models.Gasto oGasto)
        {
            // Add doubles as a save action. A positive IdGasto updates the existing expense and
            // returns that Id; otherwise a new expense is inserted and Id in the response stays 0.
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();

            int resultado = 0;
            string result = "No se pudo actualizar la información, intentelo más tarde";
            bool IsSuccess = false;


            if (oGasto.IdGasto > 0)
            {
                resultado = oGasto.IdGasto;
                // The update copies only the editable fields. Fecha and Fec_Movto are not passed
                // here, while the insert below fills Fec_Movto from the posted Fecha.
                bool reg = oGastoBL.Actualizar(new Control.Models.Gasto()
                {
                    IdGasto = oGasto.IdGasto,
                    Nom_Cuenta = oGasto.Nom_Cuenta,
                    Año = oGasto.Año,
                    Mes = oGasto.Mes,
                    Día = oGasto.Día,
                    Concepto = oGasto.Concepto,
                    Importe = oGasto.Importe,
                    Nota = oGasto.Nota,
                    IdSubTransaccion = oGasto.IdSubTransaccion

                });




                if (reg)
                {
                    IsSuccess = true;
                    result = "Se actualizo el gasto";
                }

            }
            else
            {

                bool reg = oGastoBL.Registrar(new Control.Models.Gasto()
                {

                    IdGasto = 0,
                    Nom_Cuenta = oGasto.Nom_Cuenta,
                    Año = oGasto.Año,
                    Mes = oGasto.Mes,
                    Día = oGasto.Día,
                    Fecha = oGasto.Fecha,
                    Concepto = oGasto.Concepto,
                    Importe = oGasto.Importe,
                    Nota = oGasto.Nota,
                    Fec_Movto = oGasto.Fecha,
                    IdSubTransaccion = oGasto.IdSubTransaccion

                });

                if (reg)
                {
                    IsSuccess = true;
                    result = "Se agrego el gasto correctamente";
                }
            }




            return Json(new Response() { IsSuccess = IsSuccess, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }



        // GET: Gastos/Modify
        public ActionResult Modify()
        {
            return View();
        }

        // POST: Gastos/Modify
        [HttpPost]
        public ActionResult Modify(Control.Models.Gasto oGasto)
        {
            // Modify only updates. An IdGasto of 0 or below returns the does-not-exist message
            // with IsSuccess false, and the data layer is never called.
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();

            int resultado = 0;
            string result = "No se pudo actualizar la información, intentelo más tarde";
            bool IsSuccess = false;


            if (oGasto.IdGasto > 0)
            {
                resultado = oGasto.IdGasto;
                bool reg = oGastoBL.Actualizar(new Control.Models.Gasto()
                {
                    IdGasto = oGasto.IdGasto,
                    Nom_Cuenta = oGasto.Nom_Cuenta,
                    Año = oGasto.Año,
                    Mes = oGasto.Mes,
                    Día = oGasto.Día,
                    Concepto = oGasto.Concepto,
                    Importe = oGasto.Importe,
                    Nota = oGasto.Nota,
                    IdSubTransaccion = oGasto.IdSubTransaccion
                    
                });

                if (reg)
                {
                    IsSuccess = true;
                    result = "Se actualizo el gasto";
                }

            }
            else
            {
                result = "No existe el gasto a modificar";
            }




            return Json(new Response() { IsSuccess = IsSuccess, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }

        /// <summary>
        /// Requires the anti-forgery token from the posted form. An IdGasto that is 0, negative or
        /// null (Convert.ToInt32 maps null to 0) skips the delete; non-numeric text throws.
        /// </summary>
        [HttpPost]
        [ValidateAntiForgeryToken]
        public JsonResult Delete(string IdGasto)
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();

            int resultado = 0;
            string result = "No se pudo eliminar la información, intentelo más tarde";
            bool IsSuccess = false;


            if (Convert.ToInt32(IdGasto) > 0)
            {
                resultado = Convert.ToInt32(IdGasto);
               
                // Eliminar receives a Gasto that carries only the Id.
                bool reg = oGastoBL.Eliminar(new Control.Models.Gasto()
                {
                    IdGasto =  resultado
                });

                if (reg)
                {
                    IsSuccess = true;
                    result = "Se elimino el gasto";
                }

            }
            else
            {
                result = "No existe el gasto a eliminar";
            }




            return Json(new Response() { IsSuccess = IsSuccess, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }


        /// <summary>
        /// Each Listar_ action returns a Combos list from GastosBL as JSON and allows GET requests.
        /// </summary>
        public JsonResult Listar_Año()
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarAño();

            return Json(lst, JsonRequestBehavior.AllowGet);

        }

        public JsonResult Listar_Mes()
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarMes();

            return Json(lst, JsonRequestBehavior.AllowGet);

        }

        /// <summary>
        /// IdMes is passed to ListarDia unchanged, as text.
        /// </summary>
        public JsonResult Listar_Dia(string IdMes)
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarDia(IdMes);

            return Json(lst, JsonRequestBehavior.AllowGet);

        }

        public JsonResult Listar_Gasto()
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarTipoGasto();

            return Json(lst, JsonRequestBehavior.AllowGet);

        }

        public JsonResult Listar_Cuenta()
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarCuentas();

            return Json(lst, JsonRequestBehavior.AllowGet);

        }

        /// <summary>
        /// Accepts one or more Excel files. A null file array makes the foreach throw; the catch
        /// turns that, like any other failure here, into estatus false with the exception message.
        /// </summary>
        [HttpPost]
        public ActionResult FileUpload(HttpPostedFileBase[] file)
        {

            string fName = "";

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();
            Control.Helpers.ExcelHelper oExcelHelper = new Control.Helpers.ExcelHelper();

            try
            {
                // One folio is taken before the loop, so every file in the request is loaded under
                // the same folio.
                int FolioCarga = oGastosBL.FolioCarga();

                foreach (var _file in file)
                {
                    string pathServer = Server.MapPath("~/Uploads/");
                    if (!System.IO.Directory.Exists(pathServer))
                    {
                        System.IO.Directory.CreateDirectory(pathServer);
                    }
                    // The stored name keeps the full original file name, extension included. It
                    // then adds '_Quinela_', the unpadded date and time parts and the lower-cased
                    // extension, so 'gastos.xlsx' becomes 'gastos.xlsx_Quinela_<digits>.xlsx'.
                    fName = Path.GetFileName(_file.FileName) + "_Quinela_" +
                        DateTime.Now.Year.ToString() +
                        DateTime.Now.Month.ToString() +
                        DateTime.Now.Day.ToString() +
                        DateTime.Now.Hour.ToString() +
                        DateTime.Now.Minute.ToString() +
                        DateTime.Now.Second.ToString() +
                        DateTime.Now.Millisecond.ToString();

                    string extension = Path.GetExtension(_file.FileName).ToLowerInvariant();
                    // The check runs per file. A non-Excel file stops the loop after earlier files
                    // were already saved and inserted under the folio.
                    if (extension != ".xlsx" && extension != ".xls")
                        return Json(new { estatus = false, response = "Solo se aceptan archivos de Excel (.xlsx, .xls)" });
                    fName = fName + extension;

                    // The file must be on disk before the header insert, and before ExcelHelper
                    // reads it back from that path.
                    _file.SaveAs(pathServer + fName);

                    oGastosBL.InsertaEncabezado(FolioCarga, pathServer + fName);

                    DataSet ds = oExcelHelper.Contenido_Archivo(pathServer + fName);

                    oGastosBL.InsertaDetalle(FolioCarga, ds);

                }
            }
            catch (Exception ex)
            {
                return Json(new { estatus = false, response = ex.Message });
            }


            // On success, response holds the stored name of the last file processed.
            return Json(new { estatus = true, response = fName });

        }




        public JsonResult Listar_FolioCarga()
        {

            Control.BussinesLogic.GastosBL oGastosBL = new Control.BussinesLogic.GastosBL();

            List<Combos> lst = new List<Combos>();
            lst = oGastosBL.ListarFolioCarga();

            return Json(lst, JsonRequestBehavior.AllowGet);

        }



        /// <summary>
        /// Converts Folio to a number and returns the partial that lists its Quinela rows; BuscarId
        /// and Order both echo the folio.
        /// </summary>
        public ActionResult ListaQuinela(string Folio)
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();
            List<Control.Models.Quinela> lst = new List<Models.Quinela>();

            ViewBag.BuscarId = Folio;


            int unFolio = Convert.ToInt32(Folio);
            lst = oGastoBL.ListaQuinela(unFolio);

            ViewBag.Order = Folio;


            return PartialView(lst);
        }



        public ActionResult ListaCargaQuinela()
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();
            List<Control.Models.ListaCarga> lst = new List<Models.ListaCarga>();

 

            lst = oGastoBL.ListaCargaQuinela();



            return PartialView(lst);
        }


        /// <summary>
        /// Requires the anti-forgery token. A folio above 0 goes to GastosBL.ProcesarCarga inside a
        /// ListaCarga that carries only Id_Fol_Carga; 0 or below is rejected without a data call,
        /// and non-numeric text throws.
        /// </summary>
        [HttpPost]
        [ValidateAntiForgeryToken]
        public JsonResult ProcesarCarga(string FolioCarga)
        {
            Control.BussinesLogic.GastosBL oGastoBL = new Control.BussinesLogic.GastosBL();

            int resultado = 0;
            string result = "No se pudo procesar la información, intentelo más tarde";
            bool IsSuccess = false;


            if (Convert.ToInt32(FolioCarga) > 0)
            {
                resultado = Convert.ToInt32(FolioCarga);

                bool reg = oGastoBL.ProcesarCarga(new Control.Models.ListaCarga()
                {
                    Id_Fol_Carga = resultado
                });

                if (reg)
                {
                    IsSuccess = true;
                    result = "Se proceso el folio";
                }

            }
            else
            {
                result = "No existe el folio de carga a procesar";
            }




            return Json(new Response() { IsSuccess = IsSuccess, Message = result, Id = resultado }, JsonRequestBehavior.AllowGet);
        }


    }
}
