/*
 * Forwards transfer operations unchanged to one TransferenciaDB instance: list, free-text search,
 * lookup by id, register, update and delete. It adds no validation, so results and exceptions come
 * straight from the data layer.
 */
using Control.DataBase;
using Control.Models;
using System.Collections.Generic;
using System.Web;


namespace Control.BussinesLogic
{
    public class TransferenciasBL
    {
        /// <summary>
        /// Created per TransferenciasBL, and the controller builds a new TransferenciasBL on each
        /// call, so no data-access object is shared between requests.
        /// </summary>
        TransferenciaDB transferenciadb = new TransferenciaDB();

        public List<Transferencia> Listar()
        {
            return transferenciadb.Listar();
        }

        public List<Transferencia> Buscar(string Busqueda)
        {
            return transferenciadb.Buscar(Busqueda);
        }

        public List<Transferencia> DatosTransferencia(int IdTransferencia)
        {
            return transferenciadb.DatosTransferencia(IdTransferencia);
        }

        public bool Registrar(Transferencia transferencia)
        {
            return transferenciadb.Registrar(transferencia);
        }

        public bool Actualizar(Transferencia transferencia)
        {
            return transferenciadb.Actualizar(transferencia);
        }

        public bool Eliminar(Transferencia transferencia)
        {
            return transferenciadb.Eliminar(transferencia);
        }

    }
}
