/*
 * Forwards access operations unchanged to one AccesoDB instance. It covers credential validation,
 * user data lookup, and the per-session lookup that both authentication filters call before each
 * filtered action.
 */
using Control.DataBase;
using Control.Models;
using Control.Models.Request;
using System.Web;


namespace Control.BussinesLogic
{
    public class AccesoBL
    {
        AccesoDB accesodb = new AccesoDB();

        //Metodos para Usuarios
        public Acceso Valida_Acceso(string pUsuario, string pContraseña)
        {
            return accesodb.Valida_Usuario(pUsuario, pContraseña);
        }

        public Acceso Datos_Usuario(Acceso pentrada)
        {
            return accesodb.Datos_Usuario(pentrada);
        }

        public Acceso Datos_Usuario_x_Sesion(UsuarioRequest pentrada)
        {
            return accesodb.Datos_Usuario_x_Sesion(pentrada);
        }
    }
}
