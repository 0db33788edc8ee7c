/*
 * A plain data holder with origin and destination account names, a date split into short year,
 * month and day parts, a decimal amount and text fields.
 */
namespace Control.Models
{
    public class Transferencia
    {
        public int IdTransferencia { get; set; }
        public string Nom_Cuenta_Origen { get; set; }
        public string Nom_Cuenta_Destino { get; set; }
        public short Año { get; set; }
        public short Mes { get; set; }
        public short Día { get; set; }
        public string Concepto { get; set; }
        public decimal Importe { get; set; }
        public string Nota { get; set; }
        public int IdSubTransaccion { get; set; }
    }
}
