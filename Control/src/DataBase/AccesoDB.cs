/*
 * Signs users in and loads their profile through a remote web API whose base address comes from
 * the Direccion_wa app setting. Each method posts a request with RequestWebApi.Send and treats two
 * kinds of Reply as failure: one with result 0, and one whose data contains "ERROR". It then maps
 * the reply into a new Acceso. Valida_Usuario parses a colon-separated string, while the two
 * profile lookups deserialize JSON into a DataSet and read the first row of its first table. The
 * Acceso that Valida_Usuario returns fills every input field Datos_Usuario reads, so the two can
 * be called in that order.
 */
using Control.Clases;
using Control.Models;
using Control.Models.Request;
using Newtonsoft.Json;
using System;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;

namespace Control.DataBase
{
    public class AccesoDB
    {
        /// <summary>
        /// Returns an Acceso holding the session number, user and colonia ids and the four role
        /// flags, or throws; it never returns null. The fixed Aplicacion, Equipo, Sesion and
        /// Pantalla values are sent with every call.
        /// </summary>
        public Acceso Valida_Usuario(string pUsuario, string pContraseña)
        {
            RequestWebApi wa = new RequestWebApi();
            EntradaRequest entrada = new EntradaRequest();
            Acceso salida = new Acceso();                               //Regresa lo solicitado en el sevicio web
            Reply WA_Response = new Reply();                            //Para recibir la respuesta del servicio web

            try
            {
                string Url = System.Configuration.ConfigurationManager.AppSettings["Direccion_wa"].ToString();
                entrada.Usuario = pUsuario;
                entrada.Clave = pContraseña;
                entrada.Aplicacion = 1;
                entrada.Equipo = "WEB";
                entrada.Sesion = 0;
                entrada.Pantalla = "Valida_Usuario";
                WA_Response = wa.Send(Url + "api/Acceso/ValidaAcceso", entrada, "POST");
                // Result 0 is treated as a failed call, and its message becomes the exception
                // text.
                if (WA_Response.result == 0)
                {
                    throw new Exception(WA_Response.message);
                }
                // If data is null, ToString throws before either check below runs.
                string Respuesta = WA_Response.data.ToString();
                // The match is case-sensitive and finds "ERROR" anywhere in the text; the whole
                // reply then becomes the error message.
                if (Respuesta.Contains("ERROR"))
                {
                    throw new Exception(Respuesta);
                }
                else if (Respuesta.Length == 0)
                {
                    throw new Exception("El usuario no existe");
                }

                // Fields are positional: index 0 is the session number, 2 the user id, 3, 4, 6 and
                // 7 the flags, 5 the colonia id, and index 1 is not read. For example
                // "15:x:42:True:False:7:True:False" gives session 15, user 42, colonia 7, with
                // Bit_Admin_Gral and Bit_Residente true. A reply with fewer than eight fields
                // throws an index error. Flags must read "True" or "False" in any letter case, or
                // the conversion throws.
                string[] tag = Respuesta.Split(new char[] { ':' });
                //Los datos que necesitamos por ahora
                salida.Usuario = pUsuario;
                // Datos_Usuario reads Usuario and Clave from its input, so keeping them here lets
                // this result be passed straight to it.
                salida.Clave = pContraseña;
                salida.Id_Usuario = Convert.ToInt32(tag[2]);
                salida.Id_Num_cnxSesion = Convert.ToInt32(tag[0]);
                salida.Id_Colonia = Convert.ToInt32(tag[5]);
                salida.Bit_Admin_Gral = Convert.ToBoolean(tag[3]);
                salida.Bit_Admin_Col = Convert.ToBoolean(tag[4]);
                salida.Bit_Residente = Convert.ToBoolean(tag[6]);
                salida.Bit_Caseta = Convert.ToBoolean(tag[7]);

                return salida;
            }
            catch (Exception ex)
            {
                // Every failure, including index and format errors from parsing, reaches the
                // caller as a plain Exception with only the original message; the original type
                // and stack trace are not carried over.
                throw new Exception(ex.Message);

            }
        }

        /// <summary>
        /// The UsuarioRequest is posted as given, so the caller fills in whatever the
        /// DatosUsuario_x_Sesion_pUP endpoint needs. Unlike Valida_Usuario, Usuario and Clave are
        /// left at their defaults on the result.
        /// </summary>
        public Acceso Datos_Usuario_x_Sesion(UsuarioRequest entrada)
        {
            RequestWebApi wa = new RequestWebApi();
            Reply WA_Response = new Reply();                            //Para recibir la respuesta del servicio web
            Acceso salida = new Acceso();
            try
            {
                string Url = System.Configuration.ConfigurationManager.AppSettings["Direccion_wa"].ToString();
                WA_Response = wa.Send(Url + "api/Acceso/DatosUsuario_x_Sesion_pUP", entrada, "POST");
                if (WA_Response.result == 0)
                {
                    throw new Exception(WA_Response.message);
                }

                string Respuesta = WA_Response.data.ToString();
                if (Respuesta.Contains("ERROR"))
                {
                    throw new Exception(Respuesta);
                }


                // The reply text is JSON for a whole DataSet. Only the first row of the first
                // table is used, and an empty table throws an index error.
                DataSet dt_response = JsonConvert.DeserializeObject<DataSet>(Respuesta);
                DataTable dt = dt_response.Tables[0];

                // A null in a numeric or flag column makes the conversion throw. The text columns
                // below instead become empty strings through ToString.
                salida.Id_Usuario = Convert.ToInt32(dt.Rows[0]["Id_Usuario"]);
                salida.Id_Num_cnxSesion = Convert.ToInt32(dt.Rows[0]["Id_Num_cnxSesion"]);
                salida.Id_Colonia = Convert.ToInt32(dt.Rows[0]["Id_Colonia"]);
                salida.Bit_Admin_Gral = Convert.ToBoolean(dt.Rows[0]["Bit_Admin_Gral"]);
                salida.Bit_Admin_Col = Convert.ToBoolean(dt.Rows[0]["Bit_Admin_Col"]);
                salida.Bit_Residente = Convert.ToBoolean(dt.Rows[0]["Bit_Residente"]);
                salida.Bit_Caseta = Convert.ToBoolean(dt.Rows[0]["Bit_Caseta"]);
                salida.Id_Residente = Convert.ToInt32(dt.Rows[0]["Id_Residente"]);
                salida.Nombre = dt.Rows[0]["Nombre"].ToString();
                salida.Ap_Paterno = dt.Rows[0]["Ap_Paterno"].ToString();
                salida.Ap_Materno = dt.Rows[0]["Ap_Materno"].ToString();
                salida.eMail = dt.Rows[0]["eMail"].ToString();
                salida.Telefono_Fijo = dt.Rows[0]["Telefono_Fijo"].ToString();
                salida.Telefono_Celular = dt.Rows[0]["Telefono_Celular"].ToString();

                return salida;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
        }

        /// <summary>
        /// Merges two sources. Session, ids, credentials and role flags are copied from entrada,
        /// and only Id_Residente and the personal data come from the DatosUsuario_pUP reply.
        /// </summary>
        public Acceso Datos_Usuario(Acceso entrada)
        {
            RequestWebApi wa = new RequestWebApi();
            Reply WA_Response = new Reply();                            //Para recibir la respuesta del servicio web
            UsuarioRequest request = new UsuarioRequest();
            Acceso salida = new Acceso();                               //Regresa lo solicitado en el sevicio web

            try
            {
                string Url = System.Configuration.ConfigurationManager.AppSettings["Direccion_wa"].ToString();
                //Datos para realizar la petición al servicio web
                request.Usuario = entrada.Usuario;
                request.Clave = entrada.Clave;
                request.Aplicacion = 1;
                request.Equipo = "WEB";
                request.Sesion = 0;
                request.Pantalla = "Valida_Usuario";
                //Datos para regresar la petición correcta
                request.Id_Usuario = entrada.Id_Usuario;
                WA_Response = wa.Send(Url + "api/Acceso/DatosUsuario_pUP", request, "POST");
                if (WA_Response.result == 0)
                {
                    throw new Exception(WA_Response.message);
                }
                string Respuesta = WA_Response.data.ToString();
                if (Respuesta.Contains("ERROR"))
                {
                    throw new Exception(Respuesta);
                }

                DataSet dt_response = JsonConvert.DeserializeObject<DataSet>(Respuesta);
                DataTable dt = dt_response.Tables[0];


                //Los datos que necesitamos por ahora
                salida.Usuario = entrada.Usuario;
                salida.Clave = entrada.Clave;
                salida.Id_Usuario = entrada.Id_Usuario;
                salida.Id_Num_cnxSesion = entrada.Id_Num_cnxSesion;
                salida.Id_Colonia = entrada.Id_Colonia;
                salida.Bit_Admin_Gral = entrada.Bit_Admin_Gral;
                salida.Bit_Admin_Col = entrada.Bit_Admin_Col;
                salida.Bit_Residente = entrada.Bit_Residente;
                salida.Bit_Caseta = entrada.Bit_Caseta;
                //Datos para usuario administrador, aviso o reservación
                salida.Id_Residente = Convert.ToInt32(dt.Rows[0]["Id_Residente"]);
                salida.Nombre = dt.Rows[0]["Nombre"].ToString();
                salida.Ap_Paterno = dt.Rows[0]["Ap_Paterno"].ToString();
                salida.Ap_Materno = dt.Rows[0]["Ap_Materno"].ToString();
                salida.eMail = dt.Rows[0]["eMail"].ToString();
                salida.Telefono_Fijo = dt.Rows[0]["Telefono_Fijo"].ToString();
                salida.Telefono_Celular = dt.Rows[0]["Telefono_Celular"].ToString();

                return salida;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message);
            }
        }
    }
}
