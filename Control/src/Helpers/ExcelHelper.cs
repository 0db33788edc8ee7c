/*
 * Loads the first worksheet of a workbook file into a DataSet holding one table named after the
 * sheet. The first row names the columns, and each later row with at least one non-null cell
 * becomes a data row.
 */
using System.Data;
using System.IO;
using ExcelDataReader;

namespace Control.Helpers
{
    // Reads an uploaded workbook (ExcelDataReader): the first sheet, its first row naming the columns.
    public class ExcelHelper
    {
        public DataSet Contenido_Archivo(string ruta)
        {
            DataSet ds = new DataSet();
            using (FileStream stream = File.Open(ruta, FileMode.Open, FileAccess.Read))
            using (IExcelDataReader reader = ExcelReaderFactory.CreateReader(stream))
            {
                DataTable tabla = new DataTable(reader.Name);
                if (reader.Read())
                {
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        object nombre = reader.GetValue(i);
                        // A null header becomes Columna plus its 1-based position; two equal
                        // header texts make Columns.Add throw.
                        tabla.Columns.Add(nombre == null ? "Columna" + (i + 1) : nombre.ToString().Trim());
                    }
                    while (reader.Read())
                    {
                        DataRow row = tabla.NewRow();
                        bool vacia = true;
                        // Only as many cells as there are header columns are read, so cells past
                        // them are dropped.
                        for (int i = 0; i < tabla.Columns.Count; i++)
                        {
                            object valor = reader.GetValue(i);
                            if (valor != null) { row[i] = valor; vacia = false; }
                        }
                        if (!vacia) tabla.Rows.Add(row);
                    }
                }
                ds.Tables.Add(tabla);
            }
            return ds;
        }
    }
}
