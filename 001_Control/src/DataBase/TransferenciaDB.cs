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
        public List<Transferencia> Listar()
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LT");
                DataSet objds = StoredProcedure.exec("Transferencia_pUP");
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Transferencia dupentrada = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(reader["IdTransferencia"]),
                        Nom_Cuenta_Origen = reader["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = reader["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(reader["Año"]),
                        Mes = Convert.ToInt16(reader["Mes"]),
                        Día = Convert.ToInt16(reader["Día"]),
                        Concepto = reader["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(reader["Importe"]),
                        Nota = reader["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(reader["IdSubTransaccion"]),
                    };
                    Lista.Add(dupentrada);
                }


                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        public List<Transferencia> Buscar(String Busqueda)
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LB");
                StoredProcedure.parametros.add(Busqueda);
                DataSet objds = StoredProcedure.exec("Transferencia_pUP");
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Transferencia dupentrada = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(reader["IdTransferencia"]),
                        Nom_Cuenta_Origen = reader["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = reader["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(reader["Año"]),
                        Mes = Convert.ToInt16(reader["Mes"]),
                        Día = Convert.ToInt16(reader["Día"]),
                        Concepto = reader["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(reader["Importe"]),
                        Nota = reader["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(reader["IdSubTransaccion"]),
                    };
                    Lista.Add(dupentrada);
                }


                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        public List<Transferencia> DatosTransferencia(int IdTransferencia)
        {
            List<Transferencia> Lista = new List<Transferencia>();

            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LG");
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
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Transferencia dupentrada = new Transferencia
                    {
                        IdTransferencia = Convert.ToInt32(reader["IdTransferencia"]),
                        Nom_Cuenta_Origen = reader["Nom_Cuenta_Origen"].ToString(),
                        Nom_Cuenta_Destino = reader["Nom_Cuenta_Destino"].ToString(),
                        Año = Convert.ToInt16(reader["Año"]),
                        Mes = Convert.ToInt16(reader["Mes"]),
                        Día = Convert.ToInt16(reader["Día"]),
                        Concepto = reader["Concepto"].ToString(),
                        Importe = Convert.ToDecimal(reader["Importe"]),
                        Nota = reader["Nota"].ToString(),
                        IdSubTransaccion = Convert.ToInt32(reader["IdSubTransaccion"]),
                    };
                    Lista.Add(dupentrada);
                }


                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        public Boolean Registrar(Transferencia transferencia)
        {
            bool bpaso = false;
            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("I");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(transferencia.Año);
                StoredProcedure.parametros.add(transferencia.Mes);
                StoredProcedure.parametros.add(transferencia.Día);
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Origen);
                StoredProcedure.parametros.add(transferencia.Nom_Cuenta_Destino);
                StoredProcedure.parametros.add(transferencia.Concepto);
                StoredProcedure.parametros.add(transferencia.Importe);
                StoredProcedure.parametros.add(transferencia.Nota);

                StoredProcedure.exec("Transferencia_pUP");
                bpaso = true;
                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        public Boolean Actualizar(Transferencia transferencia)
        {
            bool bpaso = false;
            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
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
                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        public Boolean Eliminar(Transferencia transferencia)
        {
            bool bpaso = false;
            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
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
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(transferencia.IdTransferencia);
                StoredProcedure.exec("Transferencia_pUP");
                bpaso = true;
                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
    }
}
