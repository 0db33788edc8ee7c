/*
 * End-to-end tests that drive the running web application over HTTP, posting forms and checking
 * the HTML or JSON it returns. All tests share one static client and serializer, and small helpers
 * wrap each request. Page demands a 200 response, PostJson builds a form from alternating names
 * and values, and PostDesde first scrapes the page's anti-forgery token. Each test makes its own
 * rows with a unique note from Unico, so searches and lookups only see data that test created.
 * Ingresos and Transferencias rows are seeded through the business-logic classes, so the test
 * process and the site must use the same data store.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;
using Control.BussinesLogic;
using Control.Models;
using Xunit;

namespace Web.Tests
{
    // The served pages and actions of Gastos, the quiniela loads, Ingresos, Transferencias, Configuracion, Usuarios and the role homes.
    public class WebTests
    {
        /// <summary>
        /// Automatic redirects are off so PagesAndPostsGoBackToIndex can see the 302 Found and its
        /// Location header instead of the page it points to. The client is static and shared by
        /// every test, and the long timeout covers slow first requests and the upload.
        /// </summary>
        static readonly HttpClient Client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false })
        { BaseAddress = new Uri("http://127.0.0.1:8080"), Timeout = TimeSpan.FromMinutes(2) };
        /// <summary>
        /// DeserializeObject yields a dictionary for a JSON object and an array for a JSON list,
        /// which is why results are indexed by key or cast to IEnumerable and IDictionary.
        /// </summary>
        static readonly JavaScriptSerializer Json = new JavaScriptSerializer();

        /// <summary>
        /// Blocks on Result and requires exactly 200 OK, so a redirect or error fails with the
        /// path, status code and body in the message.
        /// </summary>
        static string Page(string path)
        {
            HttpResponseMessage r = Client.GetAsync(path).Result;
            string body = r.Content.ReadAsStringAsync().Result;
            Assert.True(r.StatusCode == HttpStatusCode.OK, path + ": " + (int)r.StatusCode + " " + body);
            return body;
        }

        static dynamic GetJson(string path) => Json.DeserializeObject(Page(path));

        /// <summary>
        /// The params must alternate name and value; an odd count throws at pares[i + 1]. Unlike
        /// Page, any 2xx status is accepted before the body is parsed as JSON.
        /// </summary>
        static dynamic PostJson(string path, params string[] pares)
        {
            var form = new List<KeyValuePair<string, string>>();
            for (int i = 0; i < pares.Length; i += 2)
                form.Add(new KeyValuePair<string, string>(pares[i], pares[i + 1]));
            HttpResponseMessage r = Client.PostAsync(path, new FormUrlEncodedContent(form)).Result;
            string body = r.Content.ReadAsStringAsync().Result;
            Assert.True(r.IsSuccessStatusCode, path + ": " + (int)r.StatusCode + " " + body);
            return Json.DeserializeObject(body);
        }

        // Posts as the page's script does, with the page's anti-forgery token in the body.
        static dynamic PostDesde(string pagina, string path)
        {
            // Takes the first input whose name attribute comes before its value attribute; a tag
            // with value written first would not match and the assert fails.
            Match t = Regex.Match(Page(pagina), "name=\"__RequestVerificationToken\"[^>]*value=\"([^\"]+)\"");
            Assert.True(t.Success, pagina + " has no anti-forgery token");
            // Only the token goes in the body, so any other parameters must ride in the path's
            // query string.
            return PostJson(path, "__RequestVerificationToken", t.Groups[1].Value);
        }

        /// <summary>
        /// Appends the first 8 hex digits of a new GUID, e.g. "lista" becomes "lista3f2a9c1d", so
        /// each run's notes do not collide with older rows.
        /// </summary>
        static string Unico(string prefijo) => prefijo + Guid.NewGuid().ToString("N").Substring(0, 8);

        // Adds a gasto through Gastos/Add and answers its IdGasto, found by searching its note.
        static int NuevoGasto(string nota, string importe = "125.50")
        {
            // IdGasto 0 asks Add to insert a new row rather than update one.
            dynamic r = PostJson("/Gastos/Add", "IdGasto", "0", "Nom_Cuenta", "Efectivo", "Año", "2024", "Mes", "3", "Día", "15",
                                 "Concepto", "Alimentos", "Importe", importe, "Nota", nota, "IdSubTransaccion", "0");
            Assert.True(r["IsSuccess"]);
            Assert.Equal("Se agrego el gasto correctamente", r["Message"]);
            // The note is unique, so the search should list one row, and the first cell made only
            // of digits is taken as its IdGasto.
            Match m = Regex.Match(Page("/Gastos/ListaGastos?valSearch=" + nota), "<td>(\\d+)</td>");
            Assert.True(m.Success, "gasto " + nota + " not listed");
            return int.Parse(m.Groups[1].Value);
        }

        /// <summary>
        /// Yields null when the JSON array is empty and throws if more than one gasto comes back.
        /// </summary>
        static IDictionary PorId(int id) => ((IEnumerable)GetJson("/Gastos/BuscarPorId?IdGasto=" + id)).Cast<IDictionary>().SingleOrDefault();

        [Fact]
        public void Gastos_IndexListsAllSearchAndById()
        {
            string nota = Unico("lista");
            int id = NuevoGasto(nota);
            Assert.Contains("/Gastos/ListaGastos", Page("/Gastos"));
            string todos = Page("/Gastos/ListaGastos");
            Assert.Contains("<th>Nom_Cuenta</th>", todos);
            Assert.Contains(nota, todos);
            // A search for a fresh random string must not match the new note.
            Assert.DoesNotContain(nota, Page("/Gastos/ListaGastos?valSearch=" + Unico("nada")));
            // Filtering by IdGasto must give exactly one row.
            string uno = Page("/Gastos/ListaGastos?IdGasto=" + id);
            Assert.Contains(nota, uno);
            Assert.Contains("1 registro(s)", uno);
        }

        [Fact]
        public void Gastos_BuscarPorIdAnswersTheGasto()
        {
            string nota = Unico("porid");
            int id = NuevoGasto(nota);
            IDictionary g = PorId(id);
            Assert.Equal(nota, g["Nota"]);
            Assert.Equal("Efectivo", g["Nom_Cuenta"]);
            // Convert is used because the deserialized number need not already be a decimal.
            Assert.Equal(125.50m, Convert.ToDecimal(g["Importe"]));
            Assert.Equal(15, Convert.ToInt32(g["Día"]));
            // int.MaxValue is used as an id that no row is expected to have.
            Assert.Null(PorId(int.MaxValue));
        }

        [Fact]
        public void Gastos_AddWithIdGastoUpdates()
        {
            int id = NuevoGasto(Unico("antes"));
            string nota = Unico("despues");
            Assert.Contains("<h2>Agregar gasto</h2>", Page("/Gastos/Add"));
            // Posting an existing IdGasto to Add updates that row in place and echoes its id back
            // in Id.
            dynamic r = PostJson("/Gastos/Add", "IdGasto", id.ToString(), "Nom_Cuenta", "Banco", "Año", "2024", "Mes", "4", "Día", "1",
                                 "Concepto", "Renta", "Importe", "900", "Nota", nota, "IdSubTransaccion", "0");
            Assert.True(r["IsSuccess"]);
            Assert.Equal("Se actualizo el gasto", r["Message"]);
            Assert.Equal(id, r["Id"]);
            IDictionary g = PorId(id);
            Assert.Equal(nota, g["Nota"]);
            Assert.Equal("Banco", g["Nom_Cuenta"]);
        }

        [Fact]
        public void Gastos_ModifyUpdatesAndRefusesZero()
        {
            int id = NuevoGasto(Unico("modif"));
            string nota = Unico("modificado");
            Assert.Contains("/Gastos/Modify", Page("/Gastos/Modify?IdGasto=" + id));
            dynamic r = PostJson("/Gastos/Modify", "IdGasto", id.ToString(), "Nom_Cuenta", "Ahorro", "Año", "2025", "Mes", "2", "Día", "28",
                                 "Concepto", "Salud", "Importe", "40", "Nota", nota, "IdSubTransaccion", "0");
            Assert.True(r["IsSuccess"]);
            Assert.Equal("Se actualizo el gasto", r["Message"]);
            Assert.Equal(nota, PorId(id)["Nota"]);
            // Only IdGasto 0 is sent, and Modify must report that no such gasto exists.
            Assert.Equal("No existe el gasto a modificar", PostJson("/Gastos/Modify", "IdGasto", "0")["Message"]);
        }

        [Fact]
        public void Gastos_DeleteRemovesAndZeroIsNotFound()
        {
            int id = NuevoGasto(Unico("borrar"));
            // A GET on Delete must fail, and the lookup after it proves the row is still there.
            Assert.False(Client.GetAsync("/Gastos/Delete?IdGasto=" + id).Result.IsSuccessStatusCode);   // a plain link deletes nothing
            Assert.NotNull(PorId(id));
            dynamic r = PostDesde("/Gastos", "/Gastos/Delete?IdGasto=" + id);
            Assert.True(r["IsSuccess"]);
            Assert.Equal("Se elimino el gasto", r["Message"]);
            Assert.Null(PorId(id));
            // Id 0 must report not found rather than succeed.
            r = PostDesde("/Gastos", "/Gastos/Delete?IdGasto=0");
            Assert.False(r["IsSuccess"]);
            Assert.Equal("No existe el gasto a eliminar", r["Message"]);
        }

        [Fact]
        public void Gastos_CombosAndVistaCombos()
        {
            // Unescaped first so that a percent-encoded ñ in the Listar_Año path still matches the
            // plain text.
            string vista = Uri.UnescapeDataString(Page("/Gastos/VistaCombos"));
            foreach (string a in new[] { "Listar_Año", "Listar_Mes", "Listar_Dia", "Listar_Gasto", "Listar_Cuenta" })
                Assert.Contains("/Gastos/" + a, vista);
            // Reads the DescCombo text of each combo item in order.
            Func<string, List<string>> descs = p => ((IEnumerable)GetJson(p)).Cast<IDictionary>().Select(c => (string)c["DescCombo"]).ToList();
            Assert.Contains("2024", descs("/Gastos/Listar_Año"));
            Assert.Equal("Enero", descs("/Gastos/Listar_Mes")[0]);
            // The day list follows the month name: 29 entries for Febrero and 31 for Julio.
            Assert.Equal(29, descs("/Gastos/Listar_Dia?IdMes=Febrero").Count);
            Assert.Equal(31, descs("/Gastos/Listar_Dia?IdMes=Julio").Count);
            Assert.Contains("Alimentos", descs("/Gastos/Listar_Gasto"));
            Assert.Contains("Efectivo", descs("/Gastos/Listar_Cuenta"));
        }

        [Fact]
        public void Gastos_ProbarCodigoPage()
        {
            Assert.Contains("/Gastos/BuscarPorId", Page("/Gastos/ProbarCodigo"));
        }

        [Fact]
        public void Quiniela_UploadListAndProcess()
        {
            Assert.Contains("/Gastos/FileUpload", Page("/Gastos/VistaCargaArchivo"));
            Assert.Contains("/Gastos/ProcesarCarga", Page("/Gastos/VistaCargaQuinela"));
            var form = new MultipartFormDataContent();
            // quiniela.xlsx must sit next to the test assembly in the output folder.
            string xlsx = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "quiniela.xlsx");
            form.Add(new ByteArrayContent(File.ReadAllBytes(xlsx)), "file", "quiniela.xlsx");
            HttpResponseMessage r = Client.PostAsync("/Gastos/FileUpload", form).Result;
            dynamic up = Json.DeserializeObject(r.Content.ReadAsStringAsync().Result);
            // On failure, response carries the error text, which becomes the assert message; on
            // success it is the stored file name.
            Assert.True(up["estatus"], (string)up["response"]);
            string archivo = up["response"];
            // The stored name starts with the uploaded name followed by "_Quinela_".
            Assert.StartsWith("quiniela.xlsx_Quinela_", archivo);

            string cargas = Page("/Gastos/ListaCargaQuinela");
            // Finds the load row by its cells: folio, a name ending in the stored file name, then
            // J1 and Prueba Uno, which the test expects from the spreadsheet's contents. Group 1
            // is the folio.
            Match m = Regex.Match(cargas, "<td>(\\d+)</td>\\s*<td>[^<]*" + Regex.Escape(archivo) + "</td>\\s*<td>J1</td>\\s*<td>Prueba Uno</td>");
            Assert.True(m.Success, cargas);
            string folio = m.Groups[1].Value;
            // The new folio must also be offered in the folio combo.
            Assert.Contains(((IEnumerable)GetJson("/Gastos/Listar_FolioCarga")).Cast<IDictionary>(), c => (string)c["DescCombo"] == folio);

            string renglones = Page("/Gastos/ListaQuinela?Folio=" + folio);
            // The spreadsheet is expected to yield two rows, Leones and Aguilas among the cells.
            Assert.Contains("2 renglón(es)", renglones);
            Assert.Contains("<td>Leones</td>", renglones);
            Assert.Contains("<td>Aguilas</td>", renglones);

            // A GET on ProcesarCarga must be refused and must leave the load pending, as the next
            // line checks.
            Assert.False(Client.GetAsync("/Gastos/ProcesarCarga?FolioCarga=" + folio).Result.IsSuccessStatusCode);
            Assert.Contains(archivo, Page("/Gastos/ListaCargaQuinela"));
            // Processing through a tokened POST removes the load from the pending list.
            dynamic p = PostDesde("/Gastos/VistaCargaQuinela", "/Gastos/ProcesarCarga?FolioCarga=" + folio);
            Assert.Equal("Se proceso el folio", p["Message"]);
            Assert.DoesNotContain(archivo, Page("/Gastos/ListaCargaQuinela"));
        }

        [Fact]
        public void Quiniela_UploadTakesOnlyExcelFiles()
        {
            // A .txt name with plain-text content must be refused, and nothing under that name may
            // appear among the loads.
            string nombre = Unico("notas") + ".txt";
            var form = new MultipartFormDataContent();
            form.Add(new StringContent("no es una hoja"), "file", nombre);
            dynamic up = Json.DeserializeObject(Client.PostAsync("/Gastos/FileUpload", form).Result.Content.ReadAsStringAsync().Result);
            Assert.False(up["estatus"]);
            Assert.DoesNotContain(nombre, Page("/Gastos/ListaCargaQuinela"));
        }

        [Fact]
        public void Quiniela_ProcesarCargaZeroIsNotFound()
        {
            dynamic p = PostDesde("/Gastos/VistaCargaQuinela", "/Gastos/ProcesarCarga?FolioCarga=0");
            Assert.False(p["IsSuccess"]);
            Assert.Equal("No existe el folio de carga a procesar", p["Message"]);
        }

        [Fact]
        public void Ingresos_ListAndSearch()
        {
            string nota = Unico("ingreso");
            // Seeded straight through IngresosBL, not over HTTP, so the page can only list it if
            // both use the same store.
            new IngresosBL().Registrar(new Ingreso { Nom_Cuenta = "Banco", Año = 2024, Mes = 5, Día = 2, Concepto = "Sueldo", Importe = 1000m, Nota = nota });
            Assert.Contains("/Ingresos/ListaIngresos", Page("/Ingresos"));
            Assert.Contains(nota, Page("/Ingresos/ListaIngresos"));
            string buscado = Page("/Ingresos/ListaIngresos?valSearch=" + nota);
            Assert.Contains("<td>Sueldo</td>", buscado);
            Assert.Contains("1 registro(s)", buscado);
            Assert.DoesNotContain(nota, Page("/Ingresos/ListaIngresos?valSearch=" + Unico("nada")));
        }

        [Fact]
        public void Transferencias_ListAndSearch()
        {
            string nota = Unico("transfer");
            // Seeded through TransferenciasBL; the search result must show both the origin and
            // destination account cells.
            new TransferenciasBL().Registrar(new Transferencia { Nom_Cuenta_Origen = "Banco", Nom_Cuenta_Destino = "Ahorro", Año = 2024, Mes = 6, Día = 3, Concepto = "Ahorro mensual", Importe = 300m, Nota = nota });
            Assert.Contains("/Transferencias/ListaTransferencias", Page("/Transferencias"));
            Assert.Contains(nota, Page("/Transferencias/ListaTransferencias"));
            string buscado = Page("/Transferencias/ListaTransferencias?valSearch=" + nota);
            Assert.Contains("<td>Banco</td>", buscado);
            Assert.Contains("<td>Ahorro</td>", buscado);
            Assert.DoesNotContain(nota, Page("/Transferencias/ListaTransferencias?valSearch=" + Unico("nada")));
        }

        [Theory]
        [InlineData("Configuracion")]
        [InlineData("Usuarios")]
        public void PagesAndPostsGoBackToIndex(string c)
        {
            // The index must link to Create, and Details must echo the id it was given.
            Assert.Contains("/" + c + "/Create", Page("/" + c));
            Assert.Contains(c + ": detalles de 7", Page("/" + c + "/Details/7"));
            foreach (string accion in new[] { "Create", "Edit/7", "Delete/7" })
            {
                // Each form must post back to its own path.
                string form = Page("/" + c + "/" + accion);
                Assert.Contains("action=\"/" + c + "/" + accion + "\"", form);
                // Any POST, even with the single field Nombre, must answer 302 Found pointing at
                // the controller's index.
                HttpResponseMessage r = Client.PostAsync("/" + c + "/" + accion, new FormUrlEncodedContent(new[] { new KeyValuePair<string, string>("Nombre", "x") })).Result;
                Assert.Equal(HttpStatusCode.Found, r.StatusCode);
                Assert.Equal("/" + c, r.Headers.Location.OriginalString);
            }
        }

        [Theory]
        [InlineData("Home_AdminGral", "Administrador general")]
        [InlineData("Home_AdminCol", "Administrador de colonia")]
        [InlineData("Home_Residente", "Residente")]
        [InlineData("Home_Caseta", "Caseta")]
        public void RoleHomePages(string c, string rol)
        {
            // Each role home must carry a heading naming the role and a link to the Gastos pages.
            string html = Page("/" + c);
            Assert.Contains("<h2>Inicio: " + rol + "</h2>", html);
            Assert.Contains("href=\"/Gastos\"", html);
        }
    }
}
