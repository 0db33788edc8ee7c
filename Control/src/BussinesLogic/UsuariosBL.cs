/*
 * Forwards user operations unchanged to one UsuarioDB instance. It covers listing, existence
 * checks by id, by e-mail, or by e-mail plus password, data lookups by e-mail, token or id, and
 * register, update and delete.
 */
using Control.DataBase;
using Control.Models;
using System.Collections.Generic;
using System.Web;


namespace Control.BussinesLogic
{
    public class UsuariosBL
    {
        UsuarioDB usuariodb = new UsuarioDB();

        public List<Usuarios> Listar()
        {
            return usuariodb.Listar();
        }

        public bool ExisteUsuarioId(int Id)
        {
            return usuariodb.ExisteUsuarioId(Id);
        }

        public bool ExisteUsuarioCorreo(string correoelectronico)
        {
            return usuariodb.ExisteUsuarioCorreo(correoelectronico);
        }

        /// <summary>
        /// The password is passed on as given; any comparison or hashing is left to the data layer.
        /// </summary>
        public bool ExisteUsuario(string correoelectronico, string password)
        {
            return usuariodb.ExisteUsuario(correoelectronico, password);
        }

        /// <summary>
        /// DatosUsuario is overloaded: this one takes the e-mail string, the other an int id, and
        /// both return a list.
        /// </summary>
        public List<Usuarios> DatosUsuario(string correoelectronico)
        {
            return usuariodb.DatosUsuario(correoelectronico);
        }

        public List<Usuarios> DatosUsuarioToken(string Token)
        {
            return usuariodb.DatosUsuarioToken(Token);
        }

        public List<Usuarios> DatosUsuario(int Id)
        {
            return usuariodb.DatosUsuario(Id);
        }

        public bool Registrar(Usuarios usuario)
        {
            return usuariodb.Registrar(usuario);
        }

        public bool Actualizar(Usuarios usuario)
        {
            return usuariodb.Actualizar(usuario);
        }

        public bool Eliminar(Usuarios usuario)
        {
            return usuariodb.Eliminar(usuario);
        }

    }
}
