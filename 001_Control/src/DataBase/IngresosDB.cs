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
        public List<Ingreso> Listar()
        {
            List<Ingreso> Lista = new List<Ingreso>();

            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LT");
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Ingreso dupentrada = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(reader["IdIngreso"]),
                        Nom_Cuenta = reader["Nom_Cuenta"].ToString(),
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
        public List<Ingreso> Buscar(String Busqueda)
        {
            List<Ingreso> Lista = new List<Ingreso>();

            try
            {
                SqlConnection strCon = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                strCon.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(strCon);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LB");
                StoredProcedure.parametros.add(Busqueda);
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Ingreso dupentrada = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(reader["IdIngreso"]),
                        Nom_Cuenta = reader["Nom_Cuenta"].ToString(),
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
        public List<Ingreso> DatosIngreso(int IdIngreso)
        {
            List<Ingreso> Lista = new List<Ingreso>();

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
                StoredProcedure.parametros.add(IdIngreso);
                DataSet objds = StoredProcedure.exec("Ingreso_pUP");
                foreach (DataRow reader in objds.Tables[0].Rows)
                {
                    Ingreso dupentrada = new Ingreso
                    {
                        IdIngreso = Convert.ToInt32(reader["IdIngreso"]),
                        Nom_Cuenta = reader["Nom_Cuenta"].ToString(),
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
        public Boolean Registrar(Ingreso ingreso)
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
                StoredProcedure.parametros.add(ingreso.Año);
                StoredProcedure.parametros.add(ingreso.Mes);
                StoredProcedure.parametros.add(ingreso.Día);
                StoredProcedure.parametros.add(ingreso.Nom_Cuenta);
                StoredProcedure.parametros.add(ingreso.Concepto);
                StoredProcedure.parametros.add(ingreso.Importe);
                StoredProcedure.parametros.add(ingreso.Nota);

                StoredProcedure.exec("Ingreso_pUP");
                bpaso = true;
                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        public Boolean Actualizar(Ingreso ingreso)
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
                strCon.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        public Boolean Eliminar(Ingreso ingreso)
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
                StoredProcedure.parametros.add(ingreso.IdIngreso);
                StoredProcedure.exec("Ingreso_pUP");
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
