/*
 * Handles user records through the stored procedure Usuarios_pUP: listing, existence checks,
 * lookups by id, email or token, and insert, update and delete. Every method opens its own
 * connection from the strCnxApp setting, resets a clsStoredProcedure, adds values by position
 * after an operation code, and executes. Positions are fixed across methods: email second,
 * password third, token seventh and Id eighth, with argument-less add() calls filling the slots a
 * method does not use. Row-returning methods map each row of the first table to a Usuarios, while
 * the Existe methods read a single flag cell.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using Control.Models;

namespace Control.DataBase
{
    public class UsuarioDB
    {
        /// <summary>
        /// Returns every row the procedure yields for code LT, with the Password column copied into
        /// each object as stored.
        /// </summary>
        public List<Usuarios> Listar()
        {
            List<Usuarios> Lista = new List<Usuarios>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                // If the strCnxApp key is missing, ToString() throws NullReferenceException, which
                // the catch converts into a plain Exception.
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LT");
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");
                // Only Tables[0] is read. A result with no table throws IndexOutOfRangeException.
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    // Fecha goes through Convert.ToDateTime, and Id and Rol_Id through
                    // Convert.ToInt32, so a DBNull in any of them throws and aborts the list. Text
                    // columns such as Telefono or Token turn DBNull into an empty string.
                    Usuarios _usuario = new Usuarios
                    {
                        Id = Convert.ToInt32(row["Id"]),
                        CorreoElectronico = row["CorreoElectronico"].ToString(),
                        Password = row["Password"].ToString(),
                        Telefono = row["Telefono"].ToString(),
                        Nombres = row["Nombres"].ToString(),
                        Fecha = Convert.ToDateTime(row["Fecha"]),
                        Rol_Id = Convert.ToInt32(row["Rol_Id"]),
                        Token = row["Token"].ToString()
                    };
                    Lista.Add(_usuario);
                }


                // The filled DataSet does not depend on the connection, so closing here does not
                // affect the returned list.
                cnx.Close();
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }

            return Lista;

        }
        /// <summary>
        /// Sends code BI with Id in the eighth slot and reports whether the first cell of the
        /// result equals 1.
        /// </summary>
        public Boolean ExisteUsuarioId(int Id)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("BI");
                // These six empty slots stand in for email, password, phone, names, role and
                // token, so Id lands eighth.
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(Id);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");

                // The flag is read as text and then converted. "1" gives true, while "0" or "2"
                // gives false. A non-numeric or DBNull cell throws FormatException, and an empty
                // table throws on Rows[0]. Each of these is rethrown as a plain Exception.
                string existe = objds.Tables[0].Rows[0][0].ToString();
                if (Convert.ToInt16(existe) == 1)
                    bpaso = true;

                cnx.Close();
            }
            catch (Exception ex)
            {
                // Only the message is kept. The original exception type and stack trace do not
                // reach the caller.
                throw new Exception(ex.Message);
            }

            return bpaso;
        }
        /// <summary>
        /// Same flag check as ExisteUsuarioId, but with code BC and the email in the second slot,
        /// where Registrar also puts it.
        /// </summary>
        public Boolean ExisteUsuarioCorreo(String correoelectronico)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("BC");
                StoredProcedure.parametros.add(correoelectronico);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");

                // As in ExisteUsuarioId, an empty table throws on Rows[0] rather than returning
                // false.
                string existe = objds.Tables[0].Rows[0][0].ToString();
                if (Convert.ToInt16(existe) == 1)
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
        /// Code BP sends email second and password third, matching Registrar's slots. The password
        /// is sent exactly as received, with no transformation in this method.
        /// </summary>
        public Boolean ExisteUsuario(String correoelectronico, String password)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("BP");
                StoredProcedure.parametros.add(correoelectronico);
                StoredProcedure.parametros.add(password);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");

                string existe = objds.Tables[0].Rows[0][0].ToString();
                if (Convert.ToInt16(existe) == 1)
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
        /// Code LU with Id eighth. The method returns a list, so a caller wanting one user must
        /// check Count before indexing.
        /// </summary>
        public List<Usuarios> DatosUsuario(int Id)
        {
            List<Usuarios> Lista = new List<Usuarios>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LU");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                // Id is sent eighth, after six placeholders for the fields Registrar fills.
                StoredProcedure.parametros.add(Id);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Usuarios _usuario = new Usuarios
                    {
                        Id = Convert.ToInt32(row["Id"]),
                        CorreoElectronico = row["CorreoElectronico"].ToString(),
                        Password = row["Password"].ToString(),
                        Telefono = row["Telefono"].ToString(),
                        Nombres = row["Nombres"].ToString(),
                        Fecha = Convert.ToDateTime(row["Fecha"]),
                        Rol_Id = Convert.ToInt32(row["Rol_Id"]),
                        Token = row["Token"].ToString()
                    };
                    Lista.Add(_usuario);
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
        /// This overload is chosen by a string argument. It sends code LC with the email second and
        /// maps rows the same way as Listar.
        /// </summary>
        public List<Usuarios> DatosUsuario(String correoelectronico)
        {
            List<Usuarios> Lista = new List<Usuarios>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LC");
                StoredProcedure.parametros.add(correoelectronico);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");
                // Every returned row is added, so if the procedure yields more than one row for an
                // email, all of them appear in the list.
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Usuarios _usuario = new Usuarios
                    {
                        Id = Convert.ToInt32(row["Id"]),
                        CorreoElectronico = row["CorreoElectronico"].ToString(),
                        Password = row["Password"].ToString(),
                        Telefono = row["Telefono"].ToString(),
                        Nombres = row["Nombres"].ToString(),
                        Fecha = Convert.ToDateTime(row["Fecha"]),
                        Rol_Id = Convert.ToInt32(row["Rol_Id"]),
                        Token = row["Token"].ToString()
                    };
                    Lista.Add(_usuario);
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
        /// Code LK with five empty slots puts Token seventh, the slot Registrar and Actualizar use
        /// for the token.
        /// </summary>
        public List<Usuarios> DatosUsuarioToken(String Token)
        {
            List<Usuarios> Lista = new List<Usuarios>();

            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                StoredProcedure.parametros.add("LK");
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add();
                StoredProcedure.parametros.add(Token);
                DataSet objds = StoredProcedure.exec("Usuarios_pUP");
                // Each row returned for the token becomes a Usuarios. When the procedure returns
                // no rows, the result is an empty list.
                foreach (DataRow row in objds.Tables[0].Rows)
                {
                    Usuarios _usuario = new Usuarios
                    {
                        Id = Convert.ToInt32(row["Id"]),
                        CorreoElectronico = row["CorreoElectronico"].ToString(),
                        Password = row["Password"].ToString(),
                        Telefono = row["Telefono"].ToString(),
                        Nombres = row["Nombres"].ToString(),
                        Fecha = Convert.ToDateTime(row["Fecha"]),
                        Rol_Id = Convert.ToInt32(row["Rol_Id"]),
                        Token = row["Token"].ToString()
                    };
                    Lista.Add(_usuario);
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
        /// Inserts with code I, sending email, password, phone, names, role and token in slots two
        /// to seven. Fecha and Id are not sent. Returns true after exec completes and throws
        /// otherwise, so false is never returned.
        /// </summary>
        public Boolean Registrar(Usuarios usuario)
        {
            bool bpaso = false;
            String strToken=string.Empty;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);

                // A null Token is sent as an empty string, so this insert never passes a null
                // token to the procedure.
                if (usuario.Token == null)
                    strToken = "";
                else strToken = usuario.Token;

                StoredProcedure.reset();
                StoredProcedure.parametros.add("I");
                StoredProcedure.parametros.add(usuario.CorreoElectronico);
                StoredProcedure.parametros.add(usuario.Password);
                StoredProcedure.parametros.add(usuario.Telefono);
                StoredProcedure.parametros.add(usuario.Nombres);
                StoredProcedure.parametros.add(usuario.Rol_Id);
                StoredProcedure.parametros.add(strToken);

                // The result of exec is ignored, so no generated id or row data is read back.
                StoredProcedure.exec("Usuarios_pUP");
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
        /// Code U repeats Registrar's values and adds Id eighth to select the user. Unlike
        /// Registrar, Token is passed as it is, even when null.
        /// </summary>
        public Boolean Actualizar(Usuarios usuario)
        {
            bool bpaso = false;
            try
            {
                SqlConnection cnx = new System.Data.SqlClient.SqlConnection();
                String strConect = ConfigurationManager.AppSettings["strCnxApp"].ToString();
                cnx.ConnectionString = strConect;

                clsStoredProcedure StoredProcedure = new clsStoredProcedure(cnx);
                StoredProcedure.reset();
                // Each value goes into a fixed slot, so this order must stay aligned with
                // Registrar and with the procedure's parameter order.
                StoredProcedure.parametros.add("U");
                StoredProcedure.parametros.add(usuario.CorreoElectronico);
                StoredProcedure.parametros.add(usuario.Password);
                StoredProcedure.parametros.add(usuario.Telefono);
                StoredProcedure.parametros.add(usuario.Nombres);
                StoredProcedure.parametros.add(usuario.Rol_Id);
                StoredProcedure.parametros.add(usuario.Token);
                StoredProcedure.parametros.add(usuario.Id);


                StoredProcedure.exec("Usuarios_pUP");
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
        /// Only usuario.Id is used. The six empty slots keep it in the eighth position shared with
        /// Actualizar, DatosUsuario and ExisteUsuarioId.
        /// </summary>
        public Boolean Eliminar(Usuarios usuario)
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
                StoredProcedure.parametros.add(usuario.Id);
                // As in Registrar, true is returned only after exec completes, and a failure
                // propagates as an exception.
                StoredProcedure.exec("Usuarios_pUP");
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
