// SQL Server stand-in: runs a client's batches and RPCs on its own MariaDB connection and writes the
// answers as TDS tokens. Statements the project sends to SQL Server's own procedures (sp_dboption,
// sp_rename, sp_attach_db) and session options (USE, SET ..., transactions) are carried out here.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using MySqlConnector;

namespace SqlServerStandIn
{
    internal sealed class Executor : IDisposable
    {
        private MySqlConnection _conn;
        private MySqlTransaction _tran;
        private string _loginDb;
        public string CurrentDatabase;
        private bool _fmtOnly, _browse;
        private long _tranId;
        private static bool _helpersMade;
        private static readonly object HelperLock = new object();

        public static Executor Open(string user, string pwd, string db, out string err, out int errNo)
        {
            err = null; errNo = 0;
            var csb = new MySqlConnectionStringBuilder
            {
                Server = Program.MariaHost,
                Port = (uint)Program.MariaPort,
                UserID = user,
                Password = pwd,
                AllowUserVariables = true,
                UseAffectedRows = false,
                ConvertZeroDateTime = true,
                Pooling = false,
                DefaultCommandTimeout = 0,
                CharacterSet = "utf8mb4",
                GuidFormat = MySqlGuidFormat.Char36,
                TreatTinyAsBoolean = true,
                IgnoreCommandTransaction = true,
                SslMode = MySqlSslMode.None,
            };
            var conn = new MySqlConnection(csb.ConnectionString);
            try { conn.Open(); }
            catch (Exception ex) { err = ex.Message; errNo = 18456; return null; }
            var ex1 = new Executor { _conn = conn };
            ex1.NonQuery("SET SESSION sql_mode = 'NO_BACKSLASH_ESCAPES,NO_ENGINE_SUBSTITUTION,PIPES_AS_CONCAT', SESSION group_concat_max_len = 1000000");
            lock (HelperLock)
            {
                if (!_helpersMade) { try { Helpers.Create(ex1); _helpersMade = true; } catch (Exception e) { Program.Log("helper functions: " + e.Message); } }
            }
            if (string.IsNullOrEmpty(db)) db = "master";
            if (!ex1.DatabaseExists(db))
            {
                err = "Cannot open database \"" + db + "\" requested by the login. The login failed.";
                errNo = 4060;
                conn.Dispose();
                return null;
            }
            ex1.NonQuery("USE " + TSql.Q(db.ToLowerInvariant()));
            ex1._loginDb = db;
            ex1.CurrentDatabase = db;
            return ex1;
        }

        internal void NonQuery(string sql)
        {
            using (var c = new MySqlCommand(sql, _conn)) c.ExecuteNonQuery();
        }

        private bool DatabaseExists(string db)
        {
            using (var c = new MySqlCommand("SELECT COUNT(*) FROM information_schema.SCHEMATA WHERE SCHEMA_NAME = @n", _conn))
            {
                c.Parameters.AddWithValue("@n", db.ToLowerInvariant());
                return Convert.ToInt64(c.ExecuteScalar()) > 0;
            }
        }

        public void Dispose()
        {
            try { _conn.Dispose(); } catch { }
        }

        public void ResetConnection(TdsWriter w)
        {
            _fmtOnly = false; _browse = false;
            if (_tran != null) { try { _tran.Rollback(); } catch { } _tran = null; }
            if (!string.Equals(CurrentDatabase, _loginDb, StringComparison.OrdinalIgnoreCase))
            {
                NonQuery("USE " + TSql.Q(_loginDb.ToLowerInvariant()));
                w.EnvChangeString(1, _loginDb, CurrentDatabase);
                CurrentDatabase = _loginDb;
            }
        }

        // ---------------- entry points ----------------
        public void Batch(TdsWriter w, string text)
        {
            if (Program.Verbose) Program.Log("batch: " + text);
            var ctx = new Ctx { W = w, Rpc = false };
            Run(ctx, text, null);
            w.Done(ctx.Failed ? 0x02 : 0, 0xC1, 0);
        }

        public void Rpc(TdsWriter w, string stmt, List<TdsParam> ps, bool procCall = false)
        {
            if (Program.Verbose) Program.Log("rpc: " + stmt + " | " + string.Join(", ", ps.Select(p => p.Name + "=" + TSql.Lit(p.Value))));
            var ctx = new Ctx { W = w, Rpc = true };
            var dict = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var p in ps) if (!string.IsNullOrEmpty(p.Name)) dict[p.Name.StartsWith("@") ? p.Name : "@" + p.Name] = p.Value;
            if (procCall)
                stmt = stmt + " " + string.Join(", ", ps.Select(p => TSql.Lit(p.Value)));
            Run(ctx, stmt, dict);
            w.ReturnStatus(ctx.Failed ? -6 : 0);
            w.DoneProc(ctx.Failed ? 0x02 : 0, 0xE0, 0);
        }

        public void Transaction(TdsWriter w, int req)
        {
            try
            {
                switch (req)
                {
                    case 5: // begin
                        if (_tran == null) _tran = _conn.BeginTransaction();
                        _tranId++;
                        w.EnvChangeTran(8, BitConverter.GetBytes(_tranId), new byte[0]);
                        break;
                    case 7: // commit
                        if (_tran != null) { _tran.Commit(); _tran = null; }
                        w.EnvChangeTran(9, new byte[0], BitConverter.GetBytes(_tranId));
                        break;
                    case 8: // rollback
                        if (_tran != null) { _tran.Rollback(); _tran = null; }
                        w.EnvChangeTran(10, new byte[0], BitConverter.GetBytes(_tranId));
                        break;
                    default:
                        break;
                }
                w.Done(0, 0, 0);
            }
            catch (Exception ex)
            {
                w.Error(3902, 16, ex.Message);
                w.Done(0x02, 0, 0);
            }
        }

        private sealed class Ctx
        {
            public TdsWriter W;
            public bool Rpc;
            public bool Failed;
            public string Sql;
            public int CurCmd = 0xC1;
            public void StmtDone(int status, long rows)
            {
                if (Rpc) W.DoneInProc(status | 0x01, CurCmd, rows);
                else W.Done(status | 0x01, CurCmd, rows);
            }
        }

        private void Run(Ctx ctx, string text, IDictionary<string, object> ps)
        {
            List<Node> nodes;
            try { nodes = TSql.Parse(TSql.Tokenize(text)); }
            catch (Exception ex) { Fail(ctx, 102, "Incorrect syntax: " + ex.Message); return; }
            RunNodes(ctx, nodes, ps);
        }

        private bool RunNodes(Ctx ctx, List<Node> nodes, IDictionary<string, object> ps)
        {
            foreach (var n in nodes)
            {
                if (n is IfNode)
                {
                    var f = (IfNode)n;
                    string cond = Translator.Translate(f.Cond, ps);
                    bool yes;
                    try
                    {
                        ctx.Sql = cond;
                        if (Program.Verbose) Program.Log("  if: " + cond);
                        using (var c = new MySqlCommand("SELECT CASE WHEN " + cond + " THEN 1 ELSE 0 END", _conn))
                            yes = Convert.ToInt32(c.ExecuteScalar()) == 1;
                    }
                    catch (MySqlException ex) { Fail(ctx, ex); return false; }
                    if (!RunNodes(ctx, yes ? f.Then : f.Else, ps)) return false;
                }
                else if (!RunSimple(ctx, ((SimpleNode)n).Toks, ps)) return false;
            }
            return true;
        }

        private void Fail(Ctx ctx, int number, string msg)
        {
            ctx.W.Error(number, 16, msg);
            ctx.Failed = true;
            Program.Log("error " + number + ": " + msg + (ctx.Sql != null ? "\n    in: " + ctx.Sql : ""));
        }

        private void Fail(Ctx ctx, MySqlException ex)
        {
            int n;
            string m = ex.Message;
            switch (ex.Number)
            {
                case 1304:
                case 1050: n = 2714; m = "There is already an object named '" + Between(ex.Message, "'", "'") + "' in the database."; break;
                case 1060: n = 2705; m = "Column names in each table must be unique. Column name '" + Between(ex.Message, "'", "'") + "' is specified more than once."; break;
                case 1146: n = 208; m = "Invalid object name '" + Between(ex.Message, "'", "'") + "'."; break;
                case 1054: n = 207; m = "Invalid column name '" + Between(ex.Message, "'", "'") + "'."; break;
                case 1062: n = 2627; m = "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key. " + ex.Message; break;
                case 1049: n = 911; m = "Database '" + Between(ex.Message, "'", "'") + "' does not exist."; break;
                case 1007: n = 1801; m = "Database '" + Between(ex.Message, "'", "'") + "' already exists."; break;
                case 1091: n = 4924; break;
                case 1064: n = 102; m = "Incorrect syntax: " + ex.Message; break;
                default: n = 50000 + ex.Number; break;
            }
            Fail(ctx, n, m);
        }

        private static string Between(string s, string a, string b)
        {
            int i = s.IndexOf(a, StringComparison.Ordinal);
            if (i < 0) return "";
            int j = s.IndexOf(b, i + 1, StringComparison.Ordinal);
            if (j < 0) return "";
            var r = s.Substring(i + 1, j - i - 1);
            int dot = r.LastIndexOf('.');
            return dot >= 0 ? r.Substring(dot + 1) : r;
        }

        // ---------------- one statement ----------------
        private bool RunSimple(Ctx ctx, List<Tok> toks, IDictionary<string, object> ps)
        {
            ctx.Sql = null;
            ctx.CurCmd = 0xC1;
            var s = TSql.Sig(toks);
            if (s.Count == 0) return true;
            string first = s[0].K == TK.Word ? s[0].T.ToUpperInvariant() : "";
            try
            {
                switch (first)
                {
                    case "USE":
                        {
                            string db = s[1].Name;
                            if (!DatabaseExists(db)) { Fail(ctx, 911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly."); return false; }
                            NonQuery("USE " + TSql.Q(db.ToLowerInvariant()));
                            ctx.W.EnvChangeString(1, db, CurrentDatabase);
                            ctx.W.Info(5701, "Changed database context to '" + db + "'.");
                            CurrentDatabase = db;
                            ctx.StmtDone(0, 0);
                            return true;
                        }
                    case "SET":
                        if (s.Count > 1 && s[1].K != TK.Var)
                        {
                            string opt = s[1].T.ToUpperInvariant();
                            bool on = s.Last().Is("ON");
                            if (opt == "FMTONLY") _fmtOnly = on;
                            else if (opt == "NO_BROWSETABLE") _browse = on;
                            ctx.StmtDone(0, 0);
                            return true;
                        }
                        break;
                    case "DECLARE":
                        return Declare(ctx, s, ps);
                    case "BEGIN":
                        if (_tran == null) _tran = _conn.BeginTransaction();
                        ctx.StmtDone(0, 0);
                        return true;
                    case "COMMIT":
                        if (_tran != null) { _tran.Commit(); _tran = null; }
                        ctx.StmtDone(0, 0);
                        return true;
                    case "ROLLBACK":
                        if (_tran != null) { _tran.Rollback(); _tran = null; }
                        ctx.StmtDone(0, 0);
                        return true;
                    case "PRINT":
                        ctx.W.Info(0, Convert.ToString(Scalar("SELECT " + Translator.Translate(s.Skip(1).ToList(), ps))));
                        return true;
                    case "CREATE":
                        if (s.Count > 2 && s[1].Is("FUNCTION"))
                        {
                            if (_fmtOnly) return true;
                            ctx.Sql = Translator.CreateFunction(s);
                            NonQuery(ctx.Sql);
                            ctx.StmtDone(0, 0);
                            return true;
                        }
                        if (s.Count > 2 && s[1].Is("DATABASE"))
                        {
                            if (_fmtOnly) return true;
                            NonQuery("CREATE DATABASE " + TSql.Q(s[2].Name.ToLowerInvariant()));
                            ctx.StmtDone(0, 0);
                            return true;
                        }
                        break;
                    case "EXEC":
                    case "EXECUTE":
                        return Procedure(ctx, s.Skip(1).ToList(), ps);
                }
                if (first.StartsWith("SP_")) return Procedure(ctx, s, ps);

                string sql = Translator.Translate(toks, ps);
                ctx.Sql = sql;
                if (Program.Verbose) Program.Log("  sql: " + sql);
                if (_fmtOnly && first != "SELECT") { return true; }
                return Execute(ctx, sql, first);
            }
            catch (MySqlException ex)
            {
                Fail(ctx, ex);
                return false;
            }
        }

        private object Scalar(string sql)
        {
            using (var c = new MySqlCommand(sql, _conn)) return c.ExecuteScalar();
        }

        private bool Declare(Ctx ctx, List<Tok> s, IDictionary<string, object> ps)
        {
            // DECLARE @a type [= value], @b type ...
            int i = 1;
            while (i < s.Count)
            {
                string name = s[i].T; i++;
                int start = i, d = 0, eq = -1;
                while (i < s.Count && !(d == 0 && s[i].IsOp(",")))
                {
                    if (s[i].IsOp("(")) d++; else if (s[i].IsOp(")")) d--;
                    else if (d == 0 && s[i].IsOp("=") && eq < 0) eq = i;
                    i++;
                }
                string val = eq > 0 ? Translator.Translate(s.GetRange(eq + 1, i - eq - 1), ps) : "NULL";
                NonQuery("SET " + name + " = " + val);
                i++;
            }
            return true;
        }

        private bool Procedure(Ctx ctx, List<Tok> s, IDictionary<string, object> ps)
        {
            string name = s[0].Name;
            if (name.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) name = name.Substring(4);
            // arguments: literals (or @name = literal)
            var args = new List<string>();
            var named = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 1; i < s.Count; i++)
            {
                if (s[i].IsOp(",")) continue;
                if (s[i].K == TK.Var && i + 1 < s.Count && s[i + 1].IsOp("="))
                {
                    var v = ArgValue(s[i + 2], ps);
                    named[s[i].T] = v; args.Add(v); i += 2; continue;
                }
                args.Add(ArgValue(s[i], ps));
            }
            switch (name.ToLowerInvariant())
            {
                case "sp_dboption":
                    // Database options of SQL Server have no MariaDB counterpart: accepted as set.
                    ctx.StmtDone(0, 0);
                    return true;
                case "sp_rename":
                    {
                        string obj = args[0].Replace("[", "").Replace("]", "");
                        string newName = args[1];
                        string kind = args.Count > 2 ? args[2] : "";
                        if (kind.Equals("COLUMN", StringComparison.OrdinalIgnoreCase))
                        {
                            int dot = obj.LastIndexOf('.');
                            string table = obj.Substring(0, dot), col = obj.Substring(dot + 1);
                            if (table.Contains(".")) table = table.Substring(table.LastIndexOf('.') + 1);
                            NonQuery("ALTER TABLE " + TSql.Q(table) + " RENAME COLUMN " + TSql.Q(col) + " TO " + TSql.Q(newName));
                        }
                        else
                        {
                            if (obj.Contains(".")) obj = obj.Substring(obj.LastIndexOf('.') + 1);
                            NonQuery("RENAME TABLE " + TSql.Q(obj) + " TO " + TSql.Q(newName));
                        }
                        ctx.W.Info(15477, "Caution: Changing any part of an object name could break scripts and stored procedures.");
                        ctx.StmtDone(0, 0);
                        return true;
                    }
                case "sp_attach_db":
                    {
                        // The data files are SQL Server's own format: the database is attached empty.
                        string db = named.ContainsKey("@dbname") ? named["@dbname"] : args[0];
                        if (DatabaseExists(db)) { Fail(ctx, 1801, "Database '" + db + "' already exists."); return false; }
                        NonQuery("CREATE DATABASE " + TSql.Q(db.ToLowerInvariant()));
                        ctx.StmtDone(0, 0);
                        return true;
                    }
                default:
                    Fail(ctx, 2812, "Could not find stored procedure '" + name + "'.");
                    return false;
            }
        }

        private static string ArgValue(Tok t, IDictionary<string, object> ps)
        {
            object v;
            if (t.K == TK.Var && ps != null && ps.TryGetValue(t.T, out v)) return Convert.ToString(v);
            return t.K == TK.Str ? t.T : t.Name;
        }

        private bool Execute(Ctx ctx, string sql, string first)
        {
            using (var cmd = new MySqlCommand(sql, _conn))
            using (var r = cmd.ExecuteReader(_browse ? CommandBehavior.KeyInfo : CommandBehavior.Default))
            {
                bool any = false;
                do
                {
                    if (r.FieldCount > 0)
                    {
                        any = true;
                        var cols = Columns(r, out List<string> tables);
                        ctx.W.ColMetadata(cols);
                        if (_browse && tables.Count > 0) { ctx.W.TabName(tables); ctx.W.ColInfoToken(cols); }
                        long n = 0;
                        if (!_fmtOnly)
                        {
                            var vals = new object[r.FieldCount];
                            while (r.Read())
                            {
                                for (int i = 0; i < vals.Length; i++)
                                {
                                    try { vals[i] = r.GetValue(i); }
                                    catch (Exception) { vals[i] = DBNull.Value; }
                                }
                                ctx.W.Row(cols, vals);
                                n++;
                            }
                        }
                        ctx.StmtDone(0x10, n);
                    }
                } while (r.NextResult());
                if (!any)
                {
                    bool dml = first == "INSERT" || first == "UPDATE" || first == "DELETE";
                    ctx.CurCmd = first == "INSERT" ? 0xC3 : first == "DELETE" ? 0xC4 : first == "UPDATE" ? 0xC5 : 0xC1;
                    ctx.StmtDone(dml ? 0x10 : 0, dml ? Math.Max(0, r.RecordsAffected) : 0);
                }
            }
            return true;
        }

        private static List<ColInfo> Columns(MySqlDataReader r, out List<string> tables)
        {
            var schema = r.GetSchemaTable();
            var cols = new List<ColInfo>();
            tables = new List<string>();
            for (int i = 0; i < r.FieldCount; i++)
            {
                var row = schema.Rows[i];
                var c = new ColInfo { Name = r.GetName(i) };
                Type t = r.GetFieldType(i);
                long size = row["ColumnSize"] is DBNull ? 0 : Convert.ToInt64(row["ColumnSize"]);
                string baseTable = row.Table.Columns.Contains("BaseTableName") && !(row["BaseTableName"] is DBNull) ? (string)row["BaseTableName"] : "";
                string baseCol = row.Table.Columns.Contains("BaseColumnName") && !(row["BaseColumnName"] is DBNull) ? (string)row["BaseColumnName"] : null;
                if (t == typeof(bool)) c.Kind = ColKind.Bit;
                else if (t == typeof(byte)) c.Kind = ColKind.Int1;
                else if (t == typeof(sbyte) || t == typeof(short)) c.Kind = ColKind.Int2;
                else if (t == typeof(ushort) || t == typeof(int)) c.Kind = ColKind.Int4;
                else if (t == typeof(uint) || t == typeof(long) || t == typeof(ulong)) c.Kind = string.IsNullOrEmpty(baseTable) ? ColKind.Int4 : ColKind.Int8;
                else if (t == typeof(decimal))
                {
                    c.Kind = ColKind.Decimal;
                    int prec = row["NumericPrecision"] is DBNull ? 18 : Convert.ToInt32(row["NumericPrecision"]);
                    int scale = row["NumericScale"] is DBNull ? 0 : Convert.ToInt32(row["NumericScale"]);
                    c.Precision = Math.Min(38, Math.Max(1, prec)); c.Scale = Math.Min(c.Precision, scale);
                }
                else if (t == typeof(float)) c.Kind = ColKind.Float4;
                else if (t == typeof(double)) c.Kind = ColKind.Float8;
                else if (t == typeof(DateTime) || t == typeof(DateTimeOffset)) c.Kind = ColKind.DateTime;
                else if (t == typeof(Guid)) c.Kind = ColKind.Guid;
                else if (t == typeof(byte[])) c.Kind = size > 0 && size <= 8000 ? ColKind.VarBinary : ColKind.VarBinaryMax;
                else c.Kind = size > 0 && size <= 16000 ? ColKind.NVarChar : ColKind.NVarCharMax;
                if (row.Table.Columns.Contains("IsAutoIncrement") && row["IsAutoIncrement"] is bool && (bool)row["IsAutoIncrement"]) c.Identity = true;
                if (row.Table.Columns.Contains("IsKey") && row["IsKey"] is bool && (bool)row["IsKey"]) c.Key = true;
                if (string.IsNullOrEmpty(baseTable)) c.Expression = true;
                else
                {
                    int k = tables.FindIndex(x => x.Equals(baseTable, StringComparison.OrdinalIgnoreCase));
                    if (k < 0) { tables.Add(baseTable); k = tables.Count - 1; }
                    c.TableNo = k + 1;
                    c.BaseColumn = baseCol;
                }
                cols.Add(c);
            }
            return cols;
        }
    }
}
