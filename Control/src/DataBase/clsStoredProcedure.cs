using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text;

namespace Control.DataBase
{
    // Runs a stored procedure with positional values on the connection it is given:
    // "EXEC name @p0, @p1, ..." (SqlClient sends it as sp_executesql) and returns every result set.
    public class clsStoredProcedure
    {
        private SqlConnection cnx;
        public clsParametros parametros = new clsParametros();

        public clsStoredProcedure(SqlConnection cnx)
        {
            this.cnx = cnx;
        }

        public void reset()
        {
            parametros = new clsParametros();
        }

        public DataSet exec(string procedimiento)
        {
            DataSet ds = new DataSet();
            StringBuilder texto = new StringBuilder("EXEC " + procedimiento);
            using (SqlCommand cmd = new SqlCommand())
            {
                cmd.Connection = cnx;
                cmd.CommandType = CommandType.Text;
                for (int i = 0; i < parametros.valores.Count; i++)
                {
                    texto.Append(i == 0 ? " " : ", ").Append("@p").Append(i);
                    object valor = parametros.valores[i] ?? DBNull.Value;
                    cmd.Parameters.AddWithValue("@p" + i, valor);
                }
                cmd.CommandText = texto.ToString();
                using (SqlDataAdapter da = new SqlDataAdapter(cmd))
                {
                    da.Fill(ds);
                }
            }
            return ds;
        }
    }

    // The values of the next call, in call order; add() with no value sends NULL.
    public class clsParametros
    {
        internal List<object> valores = new List<object>();

        public void add(object valor)
        {
            valores.Add(valor);
        }

        public void add()
        {
            valores.Add(DBNull.Value);
        }
    }
}
