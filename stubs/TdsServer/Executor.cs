// Stand-in for Microsoft SQL Server: turns SqlClient's sp_executesql calls (EXEC name @p0, ...) into CALLs on MariaDB and their results into TDS tokens.
using System.Globalization;
using MySqlConnector;

namespace TdsServer;

public sealed class Executor
{
    const int RpcExecuteSql = 10;

    readonly Settings _s;
    readonly string _database;
    readonly Action<string> _log;

    public Executor(Settings s, string database, Action<string> log)
    {
        _s = s;
        _database = database;
        _log = log;
    }

    string ConnectionString => new MySqlConnectionStringBuilder
    {
        Server = _s.DbHost,
        Port = (uint)_s.DbPort,
        Database = _database,
        UserID = _s.DbUser,
        Password = _s.DbPassword,
        SslMode = MySqlSslMode.None,
        AllowPublicKeyRetrieval = true,
        ConvertZeroDateTime = true,
        GuidFormat = MySqlGuidFormat.None,
        CharacterSet = "utf8mb4",
    }.ConnectionString;

    // sp_executesql (the only RPC SqlClient sends for a parameterized command): "EXEC name @p0, @p1, ..." with the values as parameters.
    public void RunRpc(RpcRequest req, TokenWriter w, bool last)
    {
        bool failed;
        string text = req.Params.Count > 0 ? req.Params[0].value as string : null;
        // Only procedure id 10, sp_executesql, is served here. Any other RPC, such as sp_prepexec
        // or sp_execute, gets error 2812 in this stub, while SQL Server runs it.
        if (req.ProcId != RpcExecuteSql)
            failed = Fail(w, 2812, $"Procedure id {req.ProcId} is not supported by this server.");
        else if (text == null)
            failed = Fail(w, 8144, "sp_executesql expects the statement as its first parameter.");
        else
        {
            var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 2; i < req.Params.Count; i++) vars[req.Params[i].name] = req.Params[i].value;
            failed = RunExec(text, vars, w);
        }
        w.ReturnStatus(failed ? -6 : 0);
        ushort status = (ushort)((failed ? TokenWriter.DoneError : 0) | (last ? 0 : TokenWriter.DoneMore));
        w.Done(TokenWriter.DoneProcToken, status, TokenWriter.CmdExecute, 0);
    }

    bool Fail(TokenWriter w, int number, string message)
    {
        _log($"error {number}: {message}");
        w.Error(number, 1, 16, message, "", 1);
        w.Done(TokenWriter.DoneInProcToken, TokenWriter.DoneMore | TokenWriter.DoneError, 0, 0);
        return true;
    }

    // Reads "EXEC name @p0, @p1, ..." and calls the procedure with the variables' values in that order; true when it failed.
    bool RunExec(string text, Dictionary<string, object> vars, TokenWriter w)
    {
        var p = new SqlText(text);
        var args = new List<object>();
        string verb = p.Word(), proc = p.Word();
        // The statement text must be "EXEC name" followed by comma-separated @variables. Any other
        // batch, such as a SELECT, fails with error 102, whereas SQL Server would run it. An
        // argument that is not one of the passed variables, such as a literal 5, fails with error
        // 137 under the name "5".
        if (!string.Equals(verb, "EXEC", StringComparison.OrdinalIgnoreCase) || proc == null)
            return Fail(w, 102, $"Only 'EXEC name @p0, ...' is supported by this server: '{Short(text.Trim())}'.");
        while (!p.AtEnd)
        {
            if (args.Count > 0 && !p.Take(','))
                return Fail(w, 102, $"Incorrect syntax near '{Short(text.Trim())}': ',' expected.");
            string name = p.Variable();
            if (!vars.TryGetValue(name, out object value))
                return Fail(w, 137, $"Must declare the scalar variable \"{name}\".");
            args.Add(value);
        }
        return !CallProc(proc, args, w);
    }

    // CALL name(?, ...) on MariaDB: values by position, missing trailing ones NULL.
    bool CallProc(string proc, List<object> args, TokenWriter w)
    {
        var results = new List<(List<Column> cols, List<object[]> rows)>();
        string shown = proc + "(" + string.Join(", ", args.Select(Show)) + ")";
        try
        {
            using var conn = new MySqlConnection(ConnectionString);
            conn.Open();
            var values = new List<object>(args);
            using (var q = new MySqlCommand(
                "SELECT COUNT(*) FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() " +
                "AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' AND ORDINAL_POSITION > 0", conn))
            {
                q.Parameters.AddWithValue("@name", proc);
                // Parameters left out of the call are filled with NULL up to the procedure's count
                // in information_schema. SQL Server instead uses a declared default, or raises
                // error 201 when a missing parameter has none.
                long count = Convert.ToInt64(q.ExecuteScalar());
                while (values.Count < count) values.Add(DBNull.Value);
            }

            using var cmd = new MySqlCommand(
                "CALL `" + proc.Replace("`", "``") + "`(" + string.Join(", ", values.Select(_ => "?")) + ")", conn);
            foreach (var v in values) cmd.Parameters.Add(new MySqlParameter { Value = v ?? DBNull.Value });
            try
            {
                using var reader = cmd.ExecuteReader();
                do
                {
                    if (reader.FieldCount == 0) continue;
                    var rows = new List<object[]>();
                    while (reader.Read())
                    {
                        var vals = new object[reader.FieldCount];
                        reader.GetValues(vals);
                        rows.Add(vals);
                    }
                    results.Add((Describe(reader, rows), rows));
                } while (reader.NextResult());
            }
            finally
            {
                WriteResults(results, w);
            }
            _log($"CALL {shown} -> {results.Count} result set(s), {results.Sum(r => r.rows.Count)} row(s)");
            return true;
        }
        catch (MySqlException ex)
        {
            // MariaDB's error 1644, which comes from SIGNAL, is reported as 50000, the number SQL
            // Server gives a RAISERROR message passed as text. Every other MariaDB error number is
            // passed through unchanged, so it follows MariaDB's numbering rather than SQL
            // Server's.
            int number = ex.Number == 1644 ? 50000 : ex.Number;
            _log($"CALL {shown} -> error {ex.Number}: {ex.Message}");
            w.Error(number, 1, 16, ex.Message, proc, 1);
        }
        catch (Exception ex) when (ex is InvalidCastException or OverflowException or FormatException or InvalidOperationException)
        {
            _log($"CALL {shown} -> failed: {ex}");
            w.Error(50000, 1, 16, ex.Message, proc, 1);
        }
        w.Done(TokenWriter.DoneInProcToken, TokenWriter.DoneMore | TokenWriter.DoneError, 0, 0);
        return false;
    }

    // Each result set is written whole or not at all, so that a value that cannot be sent leaves a readable stream.
    static void WriteResults(List<(List<Column> cols, List<object[]> rows)> results, TokenWriter w)
    {
        foreach (var (cols, rows) in results)
        {
            var set = new TokenWriter();
            set.ColMetadata(cols);
            foreach (var row in rows) set.Row(cols, row);
            set.Done(TokenWriter.DoneInProcToken, TokenWriter.DoneMore | TokenWriter.DoneCount, TokenWriter.CmdSelect, rows.Count);
            w.Append(set.ToArray());
        }
    }

    static readonly DateTime SqlDateTimeMin = new DateTime(1753, 1, 1);

    // Maps each MariaDB column to the SQL Server type SqlClient gets, from its CLR type, declared size and the values read.
    static List<Column> Describe(MySqlDataReader reader, List<object[]> rows)
    {
        var schema = reader.GetColumnSchema();
        var cols = new List<Column>();
        for (int i = 0; i < reader.FieldCount; i++)
        {
            var meta = schema[i];
            Type t = reader.GetFieldType(i);
            var col = new Column { Name = reader.GetName(i) };
            IEnumerable<object> vals = rows.Select(r => r[i]).Where(v => v != null && v is not DBNull);
            string dbType = (meta.DataTypeName ?? "").ToUpperInvariant();
            // The SQL Server type is chosen from the values read in this call, not only from the
            // declaration. So the same column can come back as datetime in one call and datetime2
            // in another, when a value falls before the datetime minimum. Likewise it can be
            // nvarchar or nvarchar(max), when a value passes 4000 characters. SQL Server reports
            // the declared type every time.
            if (t == typeof(bool) || (dbType == "BIT" && meta.ColumnSize == 1)) col.Kind = ColKind.Bit;
            else if (t == typeof(byte)) col.Kind = ColKind.TinyInt;
            else if (t == typeof(sbyte) || t == typeof(short)) col.Kind = ColKind.SmallInt;
            else if (t == typeof(ushort) || t == typeof(int)) col.Kind = ColKind.Int;
            else if (t == typeof(uint) || t == typeof(long)) col.Kind = ColKind.BigInt;
            else if (t == typeof(ulong))
            {
                col.Kind = ColKind.Decimal; col.Precision = 20; col.Scale = 0;
            }
            else if (t == typeof(decimal))
            {
                col.Kind = ColKind.Decimal;
                int scale = Math.Min(meta.NumericScale ?? 4, 30);
                foreach (decimal d in vals) scale = Math.Max(scale, (decimal.GetBits(d)[3] >> 16) & 0xFF);
                int precision = Math.Min(Math.Max(meta.NumericPrecision ?? 38, scale + 1), 38);
                scale = Math.Min(scale, precision);
                col.Precision = (byte)precision; col.Scale = (byte)scale;
            }
            else if (t == typeof(float)) col.Kind = ColKind.Real;
            else if (t == typeof(double)) col.Kind = ColKind.Float;
            else if (t == typeof(DateTime))
                col.Kind = vals.Any(v => (DateTime)v < SqlDateTimeMin) ? ColKind.DateTime2 : ColKind.DateTime;
            else if (t == typeof(TimeSpan) && vals.All(v => (TimeSpan)v >= TimeSpan.Zero && (TimeSpan)v < TimeSpan.FromDays(1)))
                col.Kind = ColKind.Time;
            else if (t == typeof(byte[]))
            {
                int longest = vals.Select(v => ((byte[])v).Length).DefaultIfEmpty(0).Max();
                int declared = meta.ColumnSize ?? int.MaxValue;
                col.Kind = declared > 8000 || longest > 8000 ? ColKind.VarBinaryMax : ColKind.VarBinary;
                col.Size = Math.Max(1, Math.Min(declared, 8000));
            }
            else
            {
                int longest = vals.Select(v => Convert.ToString(v, CultureInfo.InvariantCulture).Length).DefaultIfEmpty(0).Max();
                int declared = t == typeof(string) ? meta.ColumnSize ?? int.MaxValue : Math.Max(longest, 1);
                col.Kind = declared > 4000 || longest > 4000 ? ColKind.NVarCharMax : ColKind.NVarChar;
                col.Size = Math.Max(1, Math.Max(Math.Min(declared, 4000), longest)) * 2;
            }
            cols.Add(col);
        }
        return cols;
    }

    static string Short(string s) => s.Length > 80 ? s.Substring(0, 80) + "..." : s;

    static string Show(object v) => v switch
    {
        null or DBNull => "NULL",
        string s => "'" + Short(s) + "'",
        DateTime d => "'" + d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "'",
        bool b => b ? "1" : "0",
        byte[] b => "0x" + Convert.ToHexString(b.Length > 40 ? b[..40] : b),
        IFormattable f => f.ToString(null, CultureInfo.InvariantCulture),
        _ => v.ToString()
    };
}

// Minimal reader of the statement text: words and @variables.
sealed class SqlText
{
    readonly string _s;
    int _i;

    public SqlText(string s) { _s = s; }

    void Space()
    {
        while (_i < _s.Length && char.IsWhiteSpace(_s[_i])) _i++;
    }

    public bool AtEnd { get { Space(); return _i >= _s.Length; } }
    public bool Take(char c) { Space(); if (_i >= _s.Length || _s[_i] != c) return false; _i++; return true; }

    static bool IsIdent(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '$' || c == '#';

    public string Word()
    {
        Space();
        int start = _i;
        while (_i < _s.Length && IsIdent(_s[_i])) _i++;
        return _i > start ? _s.Substring(start, _i - start) : null;
    }

    // An @variable, or the text up to the next comma when none stands there.
    public string Variable()
    {
        Space();
        int start = _i;
        if (_i < _s.Length && _s[_i] == '@') _i++;
        while (_i < _s.Length && IsIdent(_s[_i])) _i++;
        if (_i == start) while (_i < _s.Length && _s[_i] != ',') _i++;
        return _s.Substring(start, _i - start).Trim();
    }
}
