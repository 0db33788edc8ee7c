/*
 * A plain data holder whose fields after Usuario and Clave match the columns of the one-row table
 * the access API stub returns; SessionHelper.DatosGlobales keeps one in the session.
 */
namespace Control.Models
{
    public class Acceso
    {
        public string Usuario { get; set; }
        public string Clave { get; set; }
        public int Id_Usuario { get; set; }
        public int Id_Num_cnxSesion { get; set; }
        public int Id_Colonia { get; set; }
        public bool Bit_Admin_Gral { get; set; }
        public bool Bit_Admin_Col { get; set; }
        public bool Bit_Residente { get; set; }
        public bool Bit_Caseta { get; set; }
        public int Id_Residente { get; set; }
        public string Nombre { get; set; }
        public string Ap_Paterno { get; set; }
        public string Ap_Materno { get; set; }
        public string eMail { get; set; }
        public string Telefono_Fijo { get; set; }
        public string Telefono_Celular { get; set; }
    }
}
