/*
 * Reads and writes income records through the single stored procedure Ingreso_pUP. Every method
 * opens its own connection from the strCnxApp app setting, resets a clsStoredProcedure, adds
 * values by position with an operation code first, and executes. List methods map each row of the
 * first result table to an Ingreso. Argument-less add() calls fill unused positions, so whenever
 * IdIngreso is sent it sits tenth. The other fields keep the same slots in Registrar and
 * Actualizar. Failures reach callers as a plain Exception carrying only the original message.
 */
using Control.Models;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Web;

namespace Control.DataBase
{
    public class IngresosDB
    {
        /// <summary>
        /// Returns every row the procedure yields for code LT. An empty table gives an empty list,
        /// not null.
        /// </summary>
        public List<Ingreso> Listar()
        {
            List<Ingreso> Lista = new List<Ingreso>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                // If the strCnxApp key is missing, ToString() throws NullReferenceException here,
                // and the catch below turns it into a plain Exception.
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LT");
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                // Only Tables[0] is read. A result with no table throws IndexOutOfRangeException.
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    // Convert.ToInt16, ToInt32 and ToDecimal throw InvalidCastException on a
                    // DBNull column, so Año, Mes, Día, Importe and both ids must be non-null or
                    // the whole list fails. The ToString() columns turn DBNull into an empty
                    // string.
                    Ingreso _ingreso = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(row["IdIngreso"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_ingreso);
                }


                // The DataSet is already filled and does not depend on the connection, so closing
                // here leaves the returned list intact.
                cnx.Close();
            }
            catch (Exception ex)
            {
                // Wrapping in a new Exception keeps only the message. Callers cannot catch the
                // original exception type, such as SqlException, and its stack trace is lost.
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        /// <summary>
        /// Code LB sends Busqueda as the second value. How it is matched is decided by the
        /// procedure, and the row mapping is the same as in Listar.
        /// </summary>
        public List<Ingreso> Buscar(String Busqueda)
        {
            List<Ingreso> Lista = new List<Ingreso>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LB");
                StoredProcedure.parametros.add(Busqueda);
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Ingreso _ingreso = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(row["IdIngreso"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_ingreso);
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
        /// Code LG followed by eight empty slots puts IdIngreso tenth. The result is a list, so
        /// callers must check Count before reading an element.
        /// </summary>
        public List<Ingreso> DatosIngreso(int IdIngreso)
        {
            List<Ingreso> Lista = new List<Ingreso>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LG");
                // These eight calls stand in for slot two plus the seven data values Registrar
                // sends (Año to Nota). Removing one would send IdIngreso in the wrong position.
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(IdIngreso);
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Ingreso _ingreso = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(row["IdIngreso"]),
                        Nom_Cuenta = row["Nom_Cuenta"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_ingreso);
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
        /// Returns true once exec completes. Any failure throws instead, so false is never
        /// returned.
        /// </summary>
        public Boolean Registrar(Ingreso ingreso)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("I");
                // Slot two stays empty on insert, so Año starts at the third position. The result
                // of exec is discarded, so no new id is read back.
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(ingreso.Año);
                StoredProcedure.parametros.add(ingreso.Mes);
                StoredProcedure.parametros.add(ingreso.Día);
                StoredProcedure.parametros.add(ingreso.Nom_Cuenta);
                StoredProcedure.parametros.add(ingreso.Concepto);
                StoredProcedure.parametros.add(ingreso.Importe);
                StoredProcedure.parametros.add(ingreso.Nota);

                StoredProcedure.exec("Ingreso_pUP");
                bpaso = true;
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        /// <summary>
        /// Code U sends the same slots as Registrar, plus IdIngreso in the tenth position to
        /// identify the record.
        /// </summary>
        public Boolean Actualizar(Ingreso ingreso)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();

                StoredProcedure.parametros.add("U");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(ingreso.Año);
                StoredProcedure.parametros.add(ingreso.Mes);
                StoredProcedure.parametros.add(ingreso.Día);
                StoredProcedure.parametros.add(ingreso.Nom_Cuenta);
                StoredProcedure.parametros.add(ingreso.Concepto);
                StoredProcedure.parametros.add(ingreso.Importe);
                StoredProcedure.parametros.add(ingreso.Nota);
                StoredProcedure.parametros.add(ingreso.IdIngreso);


                StoredProcedure.exec("Ingreso_pUP");
                bpaso = true;
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        /// <summary>
        /// Only IdIngreso is read from the passed Ingreso. The eight empty slots keep it in the
        /// tenth position that Actualizar and DatosIngreso also use.
        /// </summary>
        public Boolean Eliminar(Ingreso ingreso)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();

                StoredProcedure.parametros.add("D");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(ingreso.IdIngreso);
                StoredProcedure.exec("Ingreso_pUP");
                bpaso = true;
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
    }
}
