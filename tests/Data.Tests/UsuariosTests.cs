using System;
using System.Linq;
using Control.BussinesLogic;
using Control.Models;
using Xunit;

namespace Data.Tests
{
    public class UsuariosTests
    {
        UsuariosBL bl = new UsuariosBL();

        [Fact]
        public void RegisterListSearchUpdateDelete()
        {
            string correo = "rt" + Guid.NewGuid().ToString("N").Substring(0, 8) + "@control.test";
            Assert.True(bl.Registrar(new Usuarios { CorreoElectronico = correo, Password = "h1", Telefono = "5551", Nombres = "Ana", Rol_Id = 1 }));

            Usuarios u = bl.DatosUsuario(correo).Single();
            Assert.Equal("Ana", u.Nombres);
            Assert.Equal("", u.Token);
            Assert.Contains(bl.Listar(), x => x.Id == u.Id && x.CorreoElectronico == correo);
            Assert.Equal(correo, bl.DatosUsuario(u.Id).Single().CorreoElectronico);

            u.Nombres = "Ana María";
            u.Telefono = "5552";
            Assert.True(bl.Actualizar(u));
            Usuarios leido = bl.DatosUsuario(u.Id).Single();
            Assert.Equal("Ana María", leido.Nombres);
            Assert.Equal("5552", leido.Telefono);

            // As account recovery does: no Id, found by e-mail.
            string token = "tk" + Guid.NewGuid().ToString("N");
            Assert.True(bl.Actualizar(new Usuarios { CorreoElectronico = correo, Password = "h2", Telefono = leido.Telefono, Nombres = leido.Nombres, Rol_Id = 1, Token = token }));
            leido = bl.DatosUsuarioToken(token).Single();
            Assert.Equal(u.Id, leido.Id);
            Assert.Equal("h2", leido.Password);

            Assert.True(bl.Eliminar(new Usuarios { Id = u.Id }));
            Assert.Empty(bl.DatosUsuario(u.Id));
            Assert.DoesNotContain(bl.Listar(), x => x.Id == u.Id);
        }

        [Fact]
        public void ExistsChecksBothWays()
        {
            string correo = "ex" + Guid.NewGuid().ToString("N").Substring(0, 8) + "@control.test";
            bl.Registrar(new Usuarios { CorreoElectronico = correo, Password = "secreto", Telefono = "", Nombres = "", Rol_Id = 1 });
            int id = bl.DatosUsuario(correo).Single().Id;

            Assert.True(bl.ExisteUsuarioId(id));
            Assert.False(bl.ExisteUsuarioId(id + 100000));
            Assert.True(bl.ExisteUsuarioCorreo(correo));
            Assert.False(bl.ExisteUsuarioCorreo("nadie." + correo));
            Assert.True(bl.ExisteUsuario(correo, "secreto"));
            Assert.False(bl.ExisteUsuario(correo, "otra"));
        }

        [Fact]
        public void DuplicateEmailSurfacesAsException()
        {
            string correo = "du" + Guid.NewGuid().ToString("N").Substring(0, 8) + "@control.test";
            bl.Registrar(new Usuarios { CorreoElectronico = correo, Password = "a", Telefono = "", Nombres = "", Rol_Id = 1 });
            Assert.ThrowsAny<Exception>(() => bl.Registrar(new Usuarios { CorreoElectronico = correo, Password = "b", Telefono = "", Nombres = "", Rol_Id = 1 }));
        }
    }
}
