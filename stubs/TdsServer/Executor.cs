// Stand-in for Microsoft SQL Server: turns EXEC statements and RPC calls into CALLs on MariaDB and their results into TDS tokens.
using System.Globalization;
using System.Text;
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

    sealed class ProcError : Exception
    {
        public readonly int Number;
        public ProcError(int number, string message) : base(message) { Number = number; }
    }

    // A SQL batch: statements separated by ';'; SET statements are accepted and ignored, EXEC runs a procedure.
    public void RunBatch(string text, TokenWriter w)
    {
        bool failed = RunStatements(text, new Dictionary<string, object>(), w, true);
        w.Done(TokenWriter.DoneToken, failed ? TokenWriter.DoneError : (ushort)0, 0, 0);
    }

    public void RunRpc(RpcRequest req, TokenWriter w, bool last)
    {
        bool failed;
        string name = req.ProcName;
        if (req.ProcId == RpcExecuteSql || string.Equals(name, "sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            string text = req.Params.Count > 0 ? req.Params[0].value as string : null;
            var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 2; i < req.Params.Count; i++) vars[req.Params[i].name] = req.Params[i].value;
            failed = text == null
                ? Fail(w, 8144, "sp_executesql expects the statement as its first parameter.", "sp_executesql")
                : RunStatements(text, vars, w, false);
        }
        else if (name != null)
        {
            failed = !CallProc(name, req.Params, w);
        }
        else
        {
            failed = Fail(w, 2812, $"Procedure id {req.ProcId} is not supported by this server.", "");
        }
        w.ReturnStatus(failed ? -6 : 0);
        ushort status = (ushort)((failed ? TokenWriter.DoneError : 0) | (last ? 0 : TokenWriter.DoneMore));
        w.Done(TokenWriter.DoneProcToken, status, TokenWriter.CmdExecute, 0);
    }

    bool Fail(TokenWriter w, int number, string message, string proc)
    {
        _log($"error {number}: {message}");
        w.Error(number, 1, 16, message, proc, 1);
        w.Done(TokenWriter.DoneInProcToken, TokenWriter.DoneMore | TokenWriter.DoneError, 0, 0);
        return true;
    }

    // Runs each statement; returns true when one failed (the rest are skipped). In a batch each EXEC ends with
    // RETURNSTATUS + DONEPROC; inside sp_executesql the RPC's own DONEPROC closes the call.
    bool RunStatements(string text, Dictionary<string, object> vars, TokenWriter w, bool inBatch)
    {
        foreach (string stmt in SplitStatements(text))
        {
            var p = new SqlText(stmt);
            string verb = p.Word();
            if (verb == null) continue;
            switch (verb.ToUpperInvariant())
            {
                case "SET":
                    _log("batch: " + stmt.Trim());
                    continue;
                case "EXEC":
                case "EXECUTE":
                    break;
                default:
                    return Fail(w, 102, $"Only EXEC and SET statements are supported by this server: '{Short(stmt.Trim())}'.", "");
            }
            string proc;
            var args = new List<(string name, object value)>();
            try
            {
                proc = p.ObjectName();
                if (proc == null) throw new FormatException("procedure name expected after EXEC");
                while (!p.AtEnd)
                {
                    if (args.Count > 0 && !p.Take(',')) throw new FormatException("',' expected");
                    string argName = null;
                    if (p.Peek() == '@')
                    {
                        string varName = p.Variable();
                        if (p.Take('='))
                        {
                            argName = varName;
                        }
                        else
                        {
                            if (!vars.TryGetValue(varName, out object value))
                                throw new FormatException($"Must declare the scalar variable \"{varName}\".");
                            p.Word("OUTPUT", "OUT");
                            args.Add((null, value));
                            continue;
                        }
                    }
                    args.Add((argName, p.Literal(vars)));
                    p.Word("OUTPUT", "OUT");
                }
            }
            catch (FormatException ex)
            {
                return Fail(w, 102, ex.Message, "");
            }
            if (!CallProc(proc, args, w)) return true;
            if (inBatch)
            {
                w.ReturnStatus(0);
                w.Done(TokenWriter.DoneProcToken, TokenWriter.DoneMore, TokenWriter.CmdExecute, 0);
            }
        }
        return false;
    }

    static IEnumerable<string> SplitStatements(string text)
    {
        var sb = new StringBuilder();
        bool quoted = false;
        foreach (char c in text)
        {
            if (c == '\'') quoted = !quoted;
            if (c == ';' && !quoted)
            {
                yield return sb.ToString();
                sb.Clear();
            }
            else sb.Append(c);
        }
        yield return sb.ToString();
    }

    // CALL name(?, ...) on MariaDB: values by position (or by name when named), missing trailing ones NULL.
    bool CallProc(string proc, List<(string name, object value)> args, TokenWriter w)
    {
        var results = new List<(List<Column> cols, List<object[]> rows)>();
        string shown = proc + "(" + string.Join(", ", args.Select(a => (a.name != null && a.name != "" ? a.name + "=" : "") + Show(a.value))) + ")";
        try
        {
            using var conn = new MySqlConnection(ConnectionString);
            conn.Open();
            var names = new List<string>();
            using (var q = new MySqlCommand(
                "SELECT PARAMETER_NAME FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() " +
                "AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' AND ORDINAL_POSITION > 0 ORDER BY ORDINAL_POSITION", conn))
            {
                q.Parameters.AddWithValue("@name", proc);
                using var r = q.ExecuteReader();
                while (r.Read()) names.Add(r.GetString(0));
            }
            var values = new List<object>();
            int position = 0;
            foreach (var (argName, value) in args)
            {
                int index = position++;
                if (!string.IsNullOrEmpty(argName))
                {
                    string bare = argName.TrimStart('@');
                    index = names.FindIndex(n => string.Equals(n.TrimStart('@'), bare, StringComparison.OrdinalIgnoreCase));
                    if (index < 0) throw new ProcError(8145, $"{argName} is not a parameter for procedure {proc}.");
                }
                while (values.Count <= index) values.Add(DBNull.Value);
                values[index] = value;
            }
            while (values.Count < names.Count) values.Add(DBNull.Value);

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
        catch (ProcError ex)
        {
            _log($"CALL {shown} -> error {ex.Number}: {ex.Message}");
            w.Error(ex.Number, 1, 16, ex.Message, proc, 1);
        }
        catch (MySqlException ex)
        {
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

// Minimal reader of the statement text: words, object names, @variables and literals.
sealed class SqlText
{
    readonly string _s;
    int _i;

    public SqlText(string s) { _s = s; }

    void Space()
    {
        while (_i < _s.Length)
        {
            if (char.IsWhiteSpace(_s[_i])) _i++;
            else if (_s[_i] == '-' && _i + 1 < _s.Length && _s[_i + 1] == '-')
                while (_i < _s.Length && _s[_i] != '\n') _i++;
            else break;
        }
    }

    public bool AtEnd { get { Space(); return _i >= _s.Length; } }
    public char Peek() { Space(); return _i < _s.Length ? _s[_i] : '\0'; }
    public bool Take(char c) { if (Peek() != c) return false; _i++; return true; }

    static bool IsIdent(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '$' || c == '#';

    public string Word()
    {
        Space();
        int start = _i;
        while (_i < _s.Length && IsIdent(_s[_i])) _i++;
        return _i > start ? _s.Substring(start, _i - start) : null;
    }

    // Consumes the next word only when it is one of those given.
    public void Word(params string[] accepted)
    {
        int save = _i;
        string w = Word();
        if (w == null || !accepted.Any(a => a.Equals(w, StringComparison.OrdinalIgnoreCase))) _i = save;
    }

    // [db].[schema].name: the last part.
    public string ObjectName()
    {
        string last = null;
        do
        {
            Space();
            if (Take('['))
            {
                int end = _s.IndexOf(']', _i);
                if (end < 0) return null;
                last = _s.Substring(_i, end - _i);
                _i = end + 1;
            }
            else last = Word();
        } while (_i < _s.Length && _s[_i] == '.' && ++_i > 0);
        return last;
    }

    public string Variable()
    {
        Space();
        int start = _i++;
        while (_i < _s.Length && (IsIdent(_s[_i]) || _s[_i] == '@')) _i++;
        return _s.Substring(start, _i - start);
    }

    public object Literal(Dictionary<string, object> vars)
    {
        char c = Peek();
        if (c == '@')
        {
            string name = Variable();
            if (!vars.TryGetValue(name, out object v)) throw new FormatException($"Must declare the scalar variable \"{name}\".");
            return v;
        }
        if (c == 'N' && _i + 1 < _s.Length && _s[_i + 1] == '\'') { _i++; c = '\''; }
        if (c == '\'')
        {
            var sb = new StringBuilder();
            _i++;
            while (true)
            {
                if (_i >= _s.Length) throw new FormatException("Unclosed quotation mark.");
                if (_s[_i] == '\'')
                {
                    if (_i + 1 < _s.Length && _s[_i + 1] == '\'') { sb.Append('\''); _i += 2; continue; }
                    _i++;
                    return sb.ToString();
                }
                sb.Append(_s[_i++]);
            }
        }
        if (char.IsDigit(c) || c == '-' || c == '+' || c == '.')
        {
            int start = _i++;
            while (_i < _s.Length && (char.IsDigit(_s[_i]) || _s[_i] == '.')) _i++;
            string num = _s.Substring(start, _i - start);
            if (!num.Contains('.') && long.TryParse(num, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out long l))
                return l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : l;
            return decimal.Parse(num, NumberStyles.Number, CultureInfo.InvariantCulture);
        }
        string word = Word();
        if (word != null && (word.Equals("NULL", StringComparison.OrdinalIgnoreCase) || word.Equals("DEFAULT", StringComparison.OrdinalIgnoreCase)))
            return DBNull.Value;
        throw new FormatException($"Incorrect syntax near '{word ?? c.ToString()}'.");
    }
}
