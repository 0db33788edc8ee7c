using System;
using System.Linq;
using Control.BussinesLogic;
using Control.Models;
using Xunit;

namespace Data.Tests
{
    public class MovimientosTests
    {
        static string Unico(string prefijo) { return prefijo + Guid.NewGuid().ToString("N").Substring(0, 10); }

        [Fact]
        public void GastoRoundTrip()
        {
            GastosBL bl = new GastosBL();
            string concepto = Unico("Gasto ");
            Assert.True(bl.Registrar(new Gasto { Año = 2024, Mes = 3, Día = 15, Nom_Cuenta = "Efectivo", Concepto = concepto, Importe = 123.45m, Nota = "súper" }));

            Gasto g = bl.Buscar(concepto).Single();
            Assert.Equal(123.45m, g.Importe);
            Assert.Equal((short)15, g.Día);
            Assert.Equal("súper", g.Nota);
            Assert.Contains(bl.Listar(), x => x.IdGasto == g.IdGasto);

            g.Importe = 99.9m;
            g.Nom_Cuenta = "Banco";
            g.Mes = 4;
            Assert.True(bl.Actualizar(g));
            Gasto leido = bl.DatosGasto(g.IdGasto).Single();
            Assert.Equal(99.9m, leido.Importe);
            Assert.Equal("Banco", leido.Nom_Cuenta);
            Assert.Equal((short)4, leido.Mes);

            Assert.True(bl.Eliminar(new Gasto { IdGasto = g.IdGasto }));
            Assert.Empty(bl.DatosGasto(g.IdGasto));
            Assert.Empty(bl.Buscar(concepto));
        }

        [Fact]
        public void IngresoRoundTrip()
        {
            IngresosBL bl = new IngresosBL();
            string concepto = Unico("Ingreso ");
            Assert.True(bl.Registrar(new Ingreso { Año = 2025, Mes = 1, Día = 31, Nom_Cuenta = "Banco", Concepto = concepto, Importe = 15000m, Nota = "nómina" }));

            Ingreso i = bl.Buscar(concepto).Single();
            Assert.Equal(15000m, i.Importe);
            Assert.Contains(bl.Listar(), x => x.IdIngreso == i.IdIngreso);

            i.Importe = 15500.50m;
            i.Nota = "nómina y bono";
            Assert.True(bl.Actualizar(i));
            Ingreso leido = bl.DatosIngreso(i.IdIngreso).Single();
            Assert.Equal(15500.50m, leido.Importe);
            Assert.Equal("nómina y bono", leido.Nota);

            Assert.True(bl.Eliminar(new Ingreso { IdIngreso = i.IdIngreso }));
            Assert.Empty(bl.DatosIngreso(i.IdIngreso));
        }

        [Fact]
        public void TransferenciaRoundTrip()
        {
            TransferenciasBL bl = new TransferenciasBL();
            string concepto = Unico("Traspaso ");
            Assert.True(bl.Registrar(new Transferencia { Año = 2024, Mes = 12, Día = 1, Nom_Cuenta_Origen = "Banco", Nom_Cuenta_Destino = "Ahorro", Concepto = concepto, Importe = 2500m, Nota = "mensual" }));

            Transferencia t = bl.Buscar(concepto).Single();
            Assert.Equal("Ahorro", t.Nom_Cuenta_Destino);
            Assert.Contains(bl.Listar(), x => x.IdTransferencia == t.IdTransferencia);

            Transferencia porId = bl.DatosTransferencia(t.IdTransferencia).Single();
            Assert.Equal(concepto, porId.Concepto);

            t.Nom_Cuenta_Origen = "Efectivo";
            t.Importe = 300.25m;
            Assert.True(bl.Actualizar(t));
            Transferencia leido = bl.DatosTransferencia(t.IdTransferencia).Single();
            Assert.Equal("Efectivo", leido.Nom_Cuenta_Origen);
            Assert.Equal(300.25m, leido.Importe);

            Assert.True(bl.Eliminar(new Transferencia { IdTransferencia = t.IdTransferencia }));
            Assert.Empty(bl.DatosTransferencia(t.IdTransferencia));
        }

        [Fact]
        public void UnknownAccountSurfacesAsException()
        {
            GastosBL bl = new GastosBL();
            string concepto = Unico("Sin cuenta ");
            Exception ex = Assert.ThrowsAny<Exception>(() => bl.Registrar(new Gasto { Año = 2024, Mes = 1, Día = 1, Nom_Cuenta = "No existe", Concepto = concepto, Importe = 1m, Nota = "" }));
            Assert.Contains("La cuenta no existe", ex.Message);
            Assert.Empty(bl.Buscar(concepto));
        }
    }
}
