/*
 * Reads and writes expense records, dropdown lists and file loads through three stored procedures:
 * Gasto_pUP, CargaCombos_pUP and CargaArchivos_pUP. Every method creates its own SqlConnection
 * from the strCnxApp app setting and wraps it in clsStoredProcedure. It then calls reset, adds
 * positional parameters whose first value is an operation code, and runs exec. Read methods map
 * the first table of the returned DataSet into model objects. The class keeps no state between
 * calls. Write methods return true once exec completes and otherwise throw a plain Exception
 * carrying the original message. A folio number links the file-load methods: FolioCarga produces
 * one, and InsertaEncabezado, InsertaDetalle and ListaQuinela take it.
 */
using Control.Clases;
using Control.Models;
using Control.Models.Request;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Web;

namespace Control.DataBase
{
    public class GastosDB
    {
        /// <summary>
        /// Operation code "LT" with no other parameters. Each returned row becomes a Gasto; an
        /// empty table gives an empty list, never null.
        /// </summary>
        public List<Gasto> Listar()
        {
            List<Gasto> Lista = new List<Gasto>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString(); ;
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                // In every method here reset comes before the first add, and the order of the add
                // calls is the order in which the procedure receives its values.
                clData.reset();
                clData.parametros.add("LT");
                DataSet dsDatos = clData.exec("Gasto_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    // Año, Mes and Día are read as Int16, so a value outside -32768..32767 or a
                    // null column throws, and no partial list is returned.
                    Gasto _gasto = new Gasto
                    {
                        IdGasto = Convert.ToInt32(row["IdGasto"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"])
                    };
                    Lista.Add(_gasto);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Same mapping as Listar, with code "LS" and the search text as the only other value.
        /// </summary>
        public List<Gasto> Buscar(string Busqueda)
        {
            List<Gasto> Lista = new List<Gasto>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString(); ;
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("LS");
                // The search text goes in position two, the same slot that Registrar and
                // Actualizar leave empty with add().
                clData.parametros.add(Busqueda);
                DataSet dsDatos = clData.exec("Gasto_pUP");
                
                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Gasto _gasto = new Gasto
                    {
                        IdGasto = Convert.ToInt32(row["IdGasto"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"])
                    };
                    Lista.Add(_gasto);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Returns a list even though one id is asked for; whatever rows the procedure returns are
        /// mapped as they come, so callers handle zero or several rows themselves.
        /// </summary>
        public List<Gasto> DatosGasto(int IdGasto)
        {
            List<Gasto> Lista = new List<Gasto>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();;
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                // Gasto_pUP takes its values by position: the code first, then eight slots, then
                // IdGasto in the tenth. The eight argument-less add() calls fill the slots
                // Registrar uses for its values, so IdGasto lands where Actualizar and Eliminar
                // also put it.
                clData.parametros.add("LG");
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add(IdGasto);
                DataSet dsDatos = clData.exec("Gasto_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Gasto _gasto = new Gasto
                    {
                        IdGasto = Convert.ToInt32(row["IdGasto"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"])
                    };
                    Lista.Add(_gasto);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Sends code "I" with the fields in the order Año, Mes, Día, Nom_Cuenta, Concepto,
        /// Importe, Nota. No IdGasto is sent and the returned DataSet is not read, so this method
        /// does not give the caller the new record's id.
        /// </summary>
        public bool Registrar(Gasto gasto)
        {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("I");
                clData.parametros.add();
                // Año, Mes and Día go as separate values; no date is built or checked here, so Día
                // 31 with Mes 2 is passed through as given.
                clData.parametros.add(gasto.Año);
                clData.parametros.add(gasto.Mes);
                clData.parametros.add(gasto.Día);
                clData.parametros.add(gasto.Nom_Cuenta);
                clData.parametros.add(gasto.Concepto);
                clData.parametros.add(gasto.Importe);
                clData.parametros.add(gasto.Nota);
                DataSet dsDatos = clData.exec("Gasto_pUP");
                // result becomes true only after exec returns, and any failure is rethrown, so the
                // method either returns true or throws; it never returns false.
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

        public bool Actualizar(Gasto gasto)
        {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                // Same layout as Registrar with code "U", plus gasto.IdGasto in the tenth
                // position.
                clData.parametros.add("U");
                clData.parametros.add();
                clData.parametros.add(gasto.Año);
                clData.parametros.add(gasto.Mes);
                clData.parametros.add(gasto.Día);
                clData.parametros.add(gasto.Nom_Cuenta);
                clData.parametros.add(gasto.Concepto);
                clData.parametros.add(gasto.Importe);
                clData.parametros.add(gasto.Nota);
                clData.parametros.add(gasto.IdGasto);
                DataSet dsDatos = clData.exec("Gasto_pUP");
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Only gasto.IdGasto is read from the argument. The other fields are not sent, so a Gasto
        /// holding just the id is enough.
        /// </summary>
        public bool Eliminar(Gasto gasto)
        {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                // This "D" goes to Gasto_pUP, while ListarDia sends its own "D" to
                // CargaCombos_pUP, a different procedure.
                clData.parametros.add("D");
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add();
                clData.parametros.add(gasto.IdGasto);
                DataSet dsDatos = clData.exec("Gasto_pUP");
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Code "A" on CargaCombos_pUP; column Id becomes the value and Año the text, both as
        /// strings.
        /// </summary>
        public List<Combos> ListarAño()
        {
            List<Combos> Lista = new List<Combos>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("A");
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["Id"].ToString(),
                        DescCombo = row["Año"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Code "M"; IdMes becomes the value and Mes the text.
        /// </summary>
        public List<Combos> ListarMes()
        {
            List<Combos> Lista = new List<Combos>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("M");
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["IdMes"].ToString(),
                        DescCombo = row["Mes"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// IdMes holds a month name, not a number. The switch turns the Spanish name into 1 to 12,
        /// so "Marzo" gives 3. Matching is exact and case-sensitive, so "marzo", an unknown name or
        /// null all leave Id_Mes at 0, and that 0 is still sent.
        /// </summary>
        public List<Combos> ListarDia(string IdMes)
        {
            List<Combos> Lista = new List<Combos>();
            short Id_Mes = 0;

            try
            {
                switch (IdMes)
                {
                    case "Enero":
                        Id_Mes = 1;
                        break;
                    case "Febrero":
                        Id_Mes = 2;
                        break;
                    case "Marzo":
                        Id_Mes = 3;
                        break;
                    case "Abril":
                        Id_Mes = 4;
                        break;
                    case "Mayo":
                        Id_Mes = 5;
                        break;
                    case "Junio":
                        Id_Mes = 6;
                        break;
                    case "Julio":
                        Id_Mes = 7;
                        break;
                    case "Agosto":
                        Id_Mes = 8;
                        break;
                    case "Septiembre":
                        Id_Mes = 9;
                        break;
                    case "Octubre":
                        Id_Mes = 10;
                        break;
                    case "Noviembre":
                        Id_Mes = 11;
                        break;
                    case "Diciembre":
                        Id_Mes = 12;
                        break;
                    default:
                        break;
                }

                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("D");
                // The month number goes in the second position as a short; IdDia becomes the value
                // and Dia the text.
                clData.parametros.add(Id_Mes);
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["IdDia"].ToString(),
                        DescCombo = row["Dia"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Code "TG"; Id is the value and Concepto the text.
        /// </summary>
        public List<Combos> ListarTipoGasto()
        {
            List<Combos> Lista = new List<Combos>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("TG");
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["Id"].ToString(),
                        DescCombo = row["Concepto"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Code "TC"; Id is the value and Nom_Cuenta the text.
        /// </summary>
        public List<Combos> ListarCuentas()
        {
            List<Combos> Lista = new List<Combos>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("TC");
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["Id"].ToString(),
                        DescCombo = row["Nom_Cuenta"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

        /// <summary>
        /// Code "F" on CargaArchivos_pUP; the folio is read from column Folio of the first row. An
        /// empty result throws an index error, and a non-numeric value throws a format error.
        /// </summary>
        public int FolioCarga()
        {
            int result = 0;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString(); ;
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("F");
                DataSet dsDatos = clData.exec("CargaArchivos_pUP");
                result = Convert.ToInt32(dsDatos.Tables[0].Rows[0]["Folio"].ToString());

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Code "IE" with the folio and the file path, in that order. The returned DataSet is not
        /// read.
        /// </summary>
        public bool InsertaEncabezado(int foliocarga, string ruta)
        {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("IE");
                clData.parametros.add(foliocarga);
                clData.parametros.add(ruta);
                DataSet dsDatos = clData.exec("CargaArchivos_pUP");
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Sends one "ID" call per row of archivo's first table. A single clsStoredProcedure is
        /// reused, and reset runs before each row's values are added.
        /// </summary>
        public bool InsertaDetalle(int foliocarga, DataSet archivo)
        {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                // An empty table sends nothing and still returns true. If a row fails, the loop
                // stops there and the exception propagates; rows already sent are not undone by
                // this method.
                foreach (DataRow row in archivo.Tables[0].Rows)
                {
                    clData.reset();
                    clData.parametros.add("ID");
                    clData.parametros.add(foliocarga);
                    // Position three is left empty, and every column is sent as text. archivo must
                    // have all eleven named columns, or the row indexer throws.
                    clData.parametros.add();
                    clData.parametros.add(row["NumeroJornada"].ToString());
                    clData.parametros.add(row["NombreParticipante"].ToString());
                    clData.parametros.add(row["Cnsc"].ToString());
                    clData.parametros.add(row["Dia"].ToString());
                    clData.parametros.add(row["Horario"].ToString());
                    clData.parametros.add(row["Local"].ToString());
                    clData.parametros.add(row["Marcador_Local"].ToString());
                    clData.parametros.add(row["Marcador_Visitante"].ToString());
                    clData.parametros.add(row["Visitante"].ToString());
                    clData.parametros.add(row["Estadio"].ToString());
                    clData.parametros.add(row["Cadena"].ToString());

                    DataSet dsDatos = clData.exec("CargaArchivos_pUP");
                }
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
        }

       /// <summary>
       /// Code "FC" on CargaCombos_pUP; Id is the value and Folio the text.
       /// </summary>
       public List<Combos> ListarFolioCarga()
        {
            List<Combos> Lista = new List<Combos>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("FC");
                DataSet dsDatos = clData.exec("CargaCombos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    Combos _combo = new Combos
                    {
                        IdCombo = row["Id"].ToString(),
                        DescCombo = row["Folio"].ToString()
                    };
                    Lista.Add(_combo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

       /// <summary>
       /// Code "DC" with the folio. The result's team columns are named Equipo_Local and
       /// Equipo_Visitante, whereas InsertaDetalle reads Local and Visitante from the file.
       /// </summary>
       public List<Quinela> ListaQuinela(int FolioCarga)
        {
            List<Quinela> Lista = new List<Quinela>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);
                
                clData.reset();
                clData.parametros.add("DC");
                clData.parametros.add(FolioCarga);
                DataSet dsDatos = clData.exec("CargaArchivos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    // Cnsc and both Marcador values are converted to Int32, so a null or
                    // non-numeric value in any of them throws and no list is returned.
                    Quinela quinela = new Quinela
                    {
                        Id_Cnsc_CargaDet = Convert.ToInt32(row["Id_Cnsc_CargaDet"]),
                        Id_Fol_Carga = Convert.ToInt32(row["Id_Fol_Carga"]),
                        NumeroJornada = row["NumeroJornada"].ToString(),
                        NombreParticipante = row["NombreParticipante"].ToString(),
                        Cnsc = Convert.ToInt32(row["Cnsc"]),
                        Dia = row["Dia"].ToString(),
                        Horario = row["Horario"].ToString(),
                        Equipo_Local = row["Equipo_Local"].ToString(),
                        Marcador_Local = Convert.ToInt32(row["Marcador_Local"]),
                        Marcador_Visitante = Convert.ToInt32(row["Marcador_Visitante"]),
                        Equipo_Visitante = row["Equipo_Visitante"].ToString(),
                        Estadio = row["Estadio"].ToString(),
                        Cadena = row["Cadena"].ToString()
                    };
                    Lista.Add(quinela);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

       /// <summary>
       /// Code "LC" with no other parameters. Each row gives a ListaCarga with folio, file path,
       /// NumeroJornada and NombreParticipante.
       /// </summary>
       public List<ListaCarga> ListaCargaQuinela()
        {
            List<ListaCarga> Lista = new List<ListaCarga>();
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("LC");
                DataSet dsDatos = clData.exec("CargaArchivos_pUP");

                foreach (DataRow row in dsDatos.Tables[0].Rows)
                {
                    ListaCarga cargarchivo = new ListaCarga
                    {
                        Id_Fol_Carga = Convert.ToInt32(row["Id_Fol_Carga"]),
                        Ruta_Archivo = row["Ruta_Archivo"].ToString(),
                        NumeroJornada = row["NumeroJornada"].ToString(),
                        NombreParticipante = row["NombreParticipante"].ToString()
                    };
                    Lista.Add(cargarchivo);
                }
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;
        }

       /// <summary>
       /// Code "PC" with carga.Id_Fol_Carga, the only property read from the argument. Like the
       /// other write methods, it returns true or throws.
       /// </summary>
       public bool ProcesarCarga(ListaCarga carga)
       {
            bool result = false;
            try
            {
                SqlConnection cnx = new SqlConnection();               //Para la conexión a la base de datos local de la aplicación
                string strCnxApp = System.Configuration.ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strCnxApp;
                clsStoredProcedure clData = new clsStoredProcedure(cnx);

                clData.reset();
                clData.parametros.add("PC");
                clData.parametros.add(carga.Id_Fol_Carga);
                DataSet dsDatos = clData.exec("CargaArchivos_pUP");
                result = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
            return result;
       }
    }
}
