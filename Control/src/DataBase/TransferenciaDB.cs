/*
 * Reads and writes transfers between two accounts through the stored procedure Transferencia_pUP.
 * Each method builds its own connection from the strCnxApp setting, resets a clsStoredProcedure,
 * adds values by position starting with an operation code, and executes. List methods map each row
 * of the first result table to a Transferencia. Argument-less add() calls fill unused positions,
 * so whenever IdTransferencia is sent it sits eleventh. Origin precedes destination in both
 * Registrar and Actualizar. Errors reach callers as a plain Exception with the original message
 * only.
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
    public class TransferenciaDB
    {
        /// <summary>
        /// Code LT with no further values. Each row becomes one Transferencia, so an empty table
        /// yields an empty list.
        /// </summary>
        public List<Transferencia> Listar()
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                // If the strCnxApp key is missing, ToString() throws NullReferenceException, which
                // the catch converts to a plain Exception.
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LT");
                DataSet objds = StoredProcedure.exec("Transferencia_pUP");
                // Only Tables[0] is read. Any further result sets from the procedure are ignored.
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    // Origin and destination are separate columns. DBNull in a text column becomes
                    // an empty string. DBNull in Año, Mes, Día, Importe or the id columns makes
                    // the Convert call throw InvalidCastException, which aborts the whole listing.
                    Transferencia _transferencia = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(row["IdTransferencia"]),
                        Nom_Cuenta_Origen = row["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = row["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_transferencia);
                }


                cnx.Close();
            }
            catch (Exception ex)
            {
                // Only the message survives. The original exception type, such as SqlException,
                // and its stack trace are dropped.
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        /// <summary>
        /// Code LB sends Busqueda as the second value. The matching rule lives in the procedure,
        /// and the mapping matches Listar.
        /// </summary>
        public List<Transferencia> Buscar(String Busqueda)
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LB");
                StoredProcedure.parametros.add(Busqueda);
                DataSet objds = StoredProcedure.exec("Transferencia_pUP");
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Transferencia _transferencia = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(row["IdTransferencia"]),
                        Nom_Cuenta_Origen = row["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = row["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_transferencia);
                }


                // The DataSet is already filled, so the connection can be closed before the list
                // is returned.
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        /// <summary>
        /// Code LG followed by nine empty slots places IdTransferencia eleventh, one later than in
        /// the income procedure because of the extra account field. The result is a list, so
        /// callers must check Count before reading an element.
        /// </summary>
        public List<Transferencia> DatosTransferencia(int IdTransferencia)
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LG");
                // These nine placeholders mirror slot two plus the eight data values Registrar
                // sends (Año, Mes, Día, origin, destination, Concepto, Importe, Nota). Dropping
                // one would send the id in the wrong position.
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(IdTransferencia);
                DataSet objds = StoredProcedure.exec("Transferencia_pUP");
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Transferencia _transferencia = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(row["IdTransferencia"]),
                        Nom_Cuenta_Origen = row["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = row["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(row["Año"]),
                        Mes = Convert.ToInt16(row["Mes"]),
                        Día = Convert.ToInt16(row["Día"]),
                        Concepto = row["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(row["Importe"]),
                        Nota = row["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(row["IdSubTransaccion"]),
                    };
                    Lista.Add(_transferencia);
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
        /// Returns true only after exec completes. Any failure throws, so the method never returns
        /// false. The procedure's result is discarded, so no new id is returned.
        /// </summary>
        public Boolean Registrar(Transferencia transferencia)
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
                // Slot two is left empty on insert so the data values start at the third position,
                // the same layout Actualizar uses.
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(transferencia.Año);
                StoredProcedure.parametros.add(transferencia.Mes);
                StoredProcedure.parametros.add(transferencia.Día);
                // Origin must come before destination. Both are strings, so swapping these lines
                // would store each account in the other's slot without any error.
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Origen);
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Destino);
                StoredProcedure.parametros.add(transferencia.Concepto);
                StoredProcedure.parametros.add(transferencia.Importe);
                StoredProcedure.parametros.add(transferencia.Nota);

                StoredProcedure.exec("Transferencia_pUP");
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
        /// Code U sends the same ten values as Registrar, then IdTransferencia eleventh to identify
        /// the record.
        /// </summary>
        public Boolean Actualizar(Transferencia transferencia)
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
                StoredProcedure.parametros.add(transferencia.Año);
                StoredProcedure.parametros.add(transferencia.Mes);
                StoredProcedure.parametros.add(transferencia.Día);
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Origen);
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Destino);
                StoredProcedure.parametros.add(transferencia.Concepto);
                StoredProcedure.parametros.add(transferencia.Importe);
                StoredProcedure.parametros.add(transferencia.Nota);
                StoredProcedure.parametros.add(transferencia.IdTransferencia);


                StoredProcedure.exec("Transferencia_pUP");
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
        /// Only IdTransferencia is read from the argument, so the other fields of the passed object
        /// may be left empty.
        /// </summary>
        public Boolean Eliminar(Transferencia transferencia)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();

                // The nine empty slots keep the id in the eleventh position shared with Actualizar
                // and DatosTransferencia.
                StoredProcedure.parametros.add("D");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(transferencia.IdTransferencia);
                StoredProcedure.exec("Transferencia_pUP");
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
