using System.Data;
using System.Linq;
using Control.BussinesLogic;
using Control.Models;
using Xunit;

namespace Data.Tests
{
    public class CargaTests
    {
        GastosBL bl = new GastosBL();

        [Fact]
        public void Combos()
        {
            Assert.Contains(bl.ListarAño(), c => c.DescCombo == "2024");
            Assert.Equal(new[] { "Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre" },
                         bl.ListarMes().Select(c => c.DescCombo));
            Assert.Equal(29, bl.ListarDia("Febrero").Count);
            Assert.Equal(30, bl.ListarDia("Abril").Count);
            Assert.Equal("31", bl.ListarDia("Diciembre").Last().IdCombo);
            Assert.NotEmpty(bl.ListarTipoGasto());
            Assert.Contains(bl.ListarCuentas(), c => c.DescCombo == "Efectivo");
        }

        [Fact]
        public void QuinielaLoadFromFolioToProcessed()
        {
            DataTable t = new DataTable();
            foreach (string c in new[] { "NumeroJornada", "NombreParticipante", "Cnsc", "Dia", "Horario", "Local", "Marcador_Local", "Marcador_Visitante", "Visitante", "Estadio", "Cadena" })
                t.Columns.Add(c);
            t.Rows.Add("Jornada 7", "Luis", "1", "Sábado", "19:00", "Toluca", "2", "1", "Puebla", "Nemesio Díez", "TV A");
            t.Rows.Add("Jornada 7", "Luis", "2", "Domingo", "12:00", "Pumas", "0", "0", "León", "Olímpico", "TV B");
            DataSet archivo = new DataSet();
            archivo.Tables.Add(t);

            int folio = bl.FolioCarga();
            Assert.True(bl.InsertaEncabezado(folio, "/tmp/quiniela_" + folio + ".xlsx"));
            Assert.True(bl.InsertaDetalle(folio, archivo));
            Assert.True(bl.FolioCarga() > folio);
            Assert.Contains(bl.ListarFolioCarga(), c => c.DescCombo == folio.ToString());

            var detalle = bl.ListaQuinela(folio);
            Assert.Equal(2, detalle.Count);
            Assert.Equal("Toluca", detalle[0].Equipo_Local);
            Assert.Equal(2, detalle[0].Marcador_Local);
            Assert.Equal("León", detalle[1].Equipo_Visitante);

            ListaCarga pendiente = bl.ListaCargaQuinela().Single(c => c.Id_Fol_Carga == folio);
            Assert.Equal("Jornada 7", pendiente.NumeroJornada);
            Assert.Equal("Luis", pendiente.NombreParticipante);

            Assert.True(bl.ProcesarCarga(new ListaCarga { Id_Fol_Carga = folio }));
            Assert.DoesNotContain(bl.ListaCargaQuinela(), c => c.Id_Fol_Carga == folio);
        }
    }
}
