/*
 * Serves expense operations by forwarding each call unchanged to one GastosDB instance created
 * with the object. Besides list, search, lookup and create, update and delete of Gasto records, it
 * supplies combo lists for years, months, days of a month, expense types and accounts. The
 * file-load methods share a folio number: FolioCarga supplies one, and InsertaEncabezado and
 * InsertaDetalle both take it as their first argument.
 */
using Control.DataBase;
using Control.Models;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Web;


namespace Control.BussinesLogic
{
    public class GastosBL
    {
        /// <summary>
        /// Each GastosBL gets its own GastosDB, and no method here adds checks, so return values
        /// and exceptions come straight from the data layer.
        /// </summary>
        GastosDB gastodb = new GastosDB();

        public List<Gasto> Listar()
        {
            return gastodb.Listar();
        }

        public List<Gasto> Buscar(string Busqueda)
        {
            return gastodb.Buscar(Busqueda);
        }

        public List<Gasto> DatosGasto(int IdGasto)
        {
            return gastodb.DatosGasto(IdGasto);
        }

        public bool Registrar(Gasto gasto)
        {
            return gastodb.Registrar(gasto);
        }

        public bool Actualizar(Gasto gasto)
        {
            return gastodb.Actualizar(gasto);
        }

        public bool Eliminar(Gasto gasto)
        {
            return gastodb.Eliminar(gasto);
        }

        public List<Combos> ListarAño()
        {
            return gastodb.ListarAño();
        }

        public List<Combos> ListarMes()
        {
            return gastodb.ListarMes();
        }

        /// <summary>
        /// IdMes is passed on as a string, exactly as received; no parsing happens at this level.
        /// </summary>
        public List<Combos> ListarDia(string IdMes)
        {
            return gastodb.ListarDia(IdMes);
        }

        public List<Combos> ListarTipoGasto()
        {
            return gastodb.ListarTipoGasto();
        }
        public List<Combos> ListarCuentas()
        {
            return gastodb.ListarCuentas();
        }

        public int FolioCarga()
        {
            return gastodb.FolioCarga();
        }

        public Boolean InsertaEncabezado(int foliocarga, string ruta)
        {
            return gastodb.InsertaEncabezado(foliocarga, ruta);
        }

        /// <summary>
        /// The whole DataSet goes down with the folio; how its tables and rows are read is decided
        /// in the data layer.
        /// </summary>
        public Boolean InsertaDetalle(int foliocarga, DataSet archivo)
        {
            return gastodb.InsertaDetalle(foliocarga, archivo);
        }

        public List<Combos> ListarFolioCarga()
        {
            return gastodb.ListarFolioCarga();
        }

        public List<Quinela> ListaQuinela(int FolioCarga)
        {
            return gastodb.ListaQuinela(FolioCarga);
        }

        public List<ListaCarga> ListaCargaQuinela()
        {
            return gastodb.ListaCargaQuinela();
        }

        /// <summary>
        /// Takes the same ListaCarga type that ListaCargaQuinela returns, so a listed load can be
        /// passed back for processing.
        /// </summary>
        public Boolean ProcesarCarga(ListaCarga carga)
        {
            return gastodb.ProcesarCarga(carga);
        }
    }
}
