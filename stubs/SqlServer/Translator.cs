// SQL Server stand-in: rewrites one parsed T-SQL statement (a token list) into MariaDB SQL.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal static class Translator
    {
        /// <summary>Rewrites the statement; parameter values are put in as literals.</summary>
        public static string Translate(List<Tok> input, IDictionary<string, object> ps, bool localVars = false)
        {
            var t = TSql.Sig(input);
            if (t.Count == 0) return "";
            string first = t[0].T.ToUpperInvariant();
            bool ddlTable = (first == "CREATE" || first == "ALTER") && t.Count > 1 && t[1].Is("TABLE");
            if (ddlTable && first == "ALTER") t = AlterClauses(t);
            var outp = new List<string>();
            var identityCols = new List<string>();
            var strLike = new List<bool>();
            // LIMIT insertion points: stack of (depth, limit)
            var limits = new List<KeyValuePair<int, string>>();
            int depth = 0;
            var inWraps = new List<int>();

            Action<string, bool> emit = (s, isStr) => { outp.Add(s); strLike.Add(isStr); };

            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                var prev = i > 0 ? t[i - 1] : null;
                var next = i + 1 < t.Count ? t[i + 1] : null;

                if (x.IsOp("("))
                {
                    depth++;
                    emit("(", false);
                    // MariaDB takes no LIMIT in an IN subquery: "IN (SELECT TOP n ...)" reads from a derived table
                    if (prev != null && prev.Is("IN") && next != null && next.Is("SELECT") && i + 2 < t.Count && t[i + 2].Is("TOP"))
                    {
                        emit("SELECT * FROM (", false);
                        inWraps.Add(depth);
                    }
                    continue;
                }
                if (x.IsOp(")"))
                {
                    CloseLimits(limits, depth, emit);
                    if (inWraps.Count > 0 && inWraps[inWraps.Count - 1] == depth)
                    {
                        inWraps.RemoveAt(inWraps.Count - 1);
                        emit(") AS _in" + depth, false);
                    }
                    depth--;
                    emit(")", false);
                    continue;
                }

                if (x.K == TK.Str)
                {
                    if (prev != null && prev.Is("LIKE") && x.T.Contains("[")) { emit(LikePattern(x.T), true); continue; }
                    // a uniqueidentifier written '{guid}' is stored and compared without its braces
                    if (GuidInBraces.IsMatch(x.T)) { emit(TSql.Lit(x.T.Substring(1, 36)), true); continue; }
                    emit(TSql.Lit(x.T), true);
                    continue;
                }
                if (x.K == TK.Num) { emit(x.T, false); continue; }
                if (x.K == TK.Var)
                {
                    object v;
                    if (ps != null && ps.TryGetValue(x.T, out v)) { emit(TSql.Lit(v), v is string); continue; }
                    string u = x.T.ToUpperInvariant();
                    if (u == "@@IDENTITY") { emit("LAST_INSERT_ID()", false); continue; }
                    if (u == "@@ROWCOUNT") { emit("ROW_COUNT()", false); continue; }
                    if (u == "@@ERROR") { emit("0", false); continue; }
                    if (u == "@@VERSION") { emit("'Microsoft SQL Server (MariaDB stand-in)'", true); continue; }
                    emit(localVars && !x.T.StartsWith("@@") ? x.T.Substring(1) : x.T, false);
                    continue;
                }
                if (x.K == TK.Op)
                {
                    if (x.T == "," && ddlTable && next != null && next.IsOp(")")) continue; // T-SQL allows a trailing comma
                    if (x.T == "!<") { emit(">=", false); continue; }
                    if (x.T == "!>") { emit("<=", false); continue; }
                    emit(x.T, false);
                    continue;
                }

                // ---- words and quoted identifiers ----
                if (x.K == TK.Word)
                {
                    string w = x.T.ToUpperInvariant();
                    if (w == "DELETE" && i == 0 && next != null && !next.Is("FROM")) { emit("DELETE FROM", false); continue; }
                    // TOP n
                    if (w == "TOP" && prev != null && (prev.Is("SELECT") || prev.Is("DISTINCT")))
                    {
                        int j = i + 1;
                        string n;
                        if (t[j].IsOp("(")) { n = t[j + 1].T; j += 3; }
                        else { n = t[j].T; j += 1; }
                        object pv;
                        if (n.StartsWith("@") && ps != null && ps.TryGetValue(n, out pv)) n = TSql.Lit(pv);
                        if (j < t.Count && t[j].Is("PERCENT")) { j++; }
                        else limits.Add(new KeyValuePair<int, string>(depth, n));
                        i = j - 1;
                        continue;
                    }
                    if (w == "COLLATE" && next != null) { i++; continue; }
                    if ((w == "CLUSTERED" || w == "NONCLUSTERED" || w == "ROWGUIDCOL") && ddlTable) continue;
                    if (w == "CONSTRAINT" && ddlTable && i + 2 < t.Count && t[i + 2].Is("DEFAULT")) { i++; continue; }
                    if (w == "TEXTIMAGE_ON" && next != null) { i++; continue; }
                    if (w == "ON" && next != null && next.IsIdent && next.Name.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) && (ddlTable || first == "CREATE")) { i++; continue; }
                    if (w == "WITH" && ddlTable && next != null && (next.IsOp("(") || next.Is("NOCHECK") || next.Is("CHECK")))
                    {
                        if (next.IsOp("(")) i = Match(t, i + 1);
                        else i++;
                        continue;
                    }
                    if (w == "NOT" && ddlTable && next != null && next.Is("FOR") && i + 2 < t.Count && t[i + 2].Is("REPLICATION")) { i += 2; continue; }
                    if (w == "IDENTITY" && ddlTable)
                    {
                        if (next != null && next.IsOp("(")) i = Match(t, i + 1);
                        emit("AUTO_INCREMENT", false);
                        // the column is the identifier before the type
                        for (int k = i - 1; k >= 1; k--)
                            if (TSql.IsType(t[k]) && t[k - 1].IsIdent) { identityCols.Add(t[k - 1].Name); break; }
                        continue;
                    }
                    // functions
                    if (next != null && next.IsOp("("))
                    {
                        switch (w)
                        {
                            case "GETDATE": emit("NOW(3)", false); i = Match(t, i + 1); continue;
                            case "NEWID": emit("UUID()", true); i = Match(t, i + 1); continue;
                            case "SCOPE_IDENTITY": emit("LAST_INSERT_ID()", false); i = Match(t, i + 1); continue;
                            case "ISNULL": emit("IFNULL", false); continue;
                            case "CHARINDEX":
                                {
                                    // CHARINDEX(find, in[, start]) -> LOCATE(find, in[, start]); a start below 1 searches from the beginning
                                    int close = Match(t, i + 1);
                                    int c1 = NextComma(t, i + 2, close), c2 = NextComma(t, c1 + 1, close);
                                    var a1 = Translate(t.GetRange(i + 2, c1 - i - 2), ps, localVars);
                                    var a2 = Translate(t.GetRange(c1 + 1, c2 - c1 - 1), ps, localVars);
                                    var a3 = c2 < close ? ", GREATEST(" + Translate(t.GetRange(c2 + 1, close - c2 - 1), ps, localVars) + ", 1)" : "";
                                    emit("LOCATE(" + a1 + ", " + a2 + a3 + ")", false);
                                    i = close;
                                    continue;
                                }
                            case "STUFF": emit("INSERT", true); continue;
                            case "DATALENGTH": emit("LENGTH", false); continue;
                            case "LEN": emit("tsql.LEN", false); continue;
                            case "ISNUMERIC": emit("tsql.ISNUMERIC", false); continue;
                            case "QUOTENAME": emit("tsql.QUOTENAME", true); continue;
                            case "STR":
                                {
                                    int close = Match(t, i + 1);
                                    int args = CountArgs(t, i + 1, close);
                                    var inner = Translate(t.GetRange(i + 2, close - i - 2), ps, localVars);
                                    emit("tsql.STR(" + inner + (args < 2 ? ",10" : "") + (args < 3 ? ",0" : "") + ")", true);
                                    i = close;
                                    continue;
                                }
                            case "OBJECT_ID":
                            case "OBJECT_NAME":
                            case "OBJECT_SCHEMA_NAME":
                            case "OBJECTPROPERTY":
                            case "COLUMNPROPERTY":
                                {
                                    int close = Match(t, i + 1);
                                    var inner = Translate(t.GetRange(i + 2, close - i - 2), ps, localVars);
                                    emit("tsql." + w + "(" + inner + ", DATABASE())", w.EndsWith("NAME"));
                                    i = close;
                                    continue;
                                }
                            case "CONVERT":
                                {
                                    // CONVERT(type, expr[, style]) -> CAST(expr AS type)
                                    int close = Match(t, i + 1);
                                    int comma = NextComma(t, i + 2, close);
                                    int comma2 = NextComma(t, comma + 1, close);
                                    var type = CastType(t.GetRange(i + 2, comma - i - 2));
                                    var expr = Translate(t.GetRange(comma + 1, comma2 - comma - 1), ps, localVars);
                                    emit("CAST(" + expr + " AS " + type + ")", type.StartsWith("CHAR"));
                                    i = close;
                                    continue;
                                }
                            case "CAST":
                                {
                                    int close = Match(t, i + 1);
                                    int asPos = -1; int d = 0;
                                    for (int k = i + 2; k < close; k++)
                                    {
                                        if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) d--;
                                        else if (d == 0 && t[k].Is("AS")) asPos = k;
                                    }
                                    if (asPos > 0)
                                    {
                                        var expr = Translate(t.GetRange(i + 2, asPos - i - 2), ps, localVars);
                                        var type = CastType(t.GetRange(asPos + 1, close - asPos - 1));
                                        emit("CAST(" + expr + " AS " + type + ")", type.StartsWith("CHAR"));
                                        i = close;
                                        continue;
                                    }
                                    break;
                                }
                            case "LTRIM": case "RTRIM": case "SUBSTRING": case "LEFT": case "RIGHT": case "UPPER": case "LOWER": case "REPLACE": case "REVERSE": case "SPACE": case "REPLICATE":
                                emit(w == "REPLICATE" ? "REPEAT" : x.T, true); continue;
                        }
                    }
                }

                // ---- names: a.b.c, a..c, a.b ----
                if (x.IsIdent)
                {
                    var parts = new List<Tok> { x };
                    int j = i + 1;
                    while (j < t.Count && t[j].IsOp("."))
                    {
                        if (j + 1 < t.Count && t[j + 1].IsOp(".")) { parts.Add(null); j++; continue; }
                        if (j + 1 < t.Count && t[j + 1].IsIdent) { parts.Add(t[j + 1]); j += 2; }
                        else break;
                    }
                    // type names in table definitions
                    if (parts.Count == 1 && ddlTable && TSql.IsType(x) && prev != null && prev.IsIdent && !IsKeyword(prev))
                    {
                        i = MapType(t, i, emit);
                        continue;
                    }
                    string last = parts[parts.Count - 1].Name;
                    string db = parts.Count >= 3 && parts[0] != null ? parts[0].Name : null;
                    string lastU = last.ToUpperInvariant();
                    bool qualifiedSys = parts.Count == 1 || (parts.Count >= 2 && parts[parts.Count - 2] != null && TSql.Owners.Contains(parts[parts.Count - 2].Name)) || parts[parts.Count - 2] == null;
                    if (parts.Count == 2 && parts[0] != null && parts[0].Name.Equals("sys", StringComparison.OrdinalIgnoreCase) && (lastU == "TABLES" || lastU == "OBJECTS" || lastU == "DATABASES"))
                    {
                        string sub = lastU == "DATABASES" ? SysDatabases : lastU == "TABLES"
                            ? "(SELECT id AS object_id, name, xtype AS type, crdate AS create_date FROM " + SysObjects("DATABASE()") + " o WHERE xtype = 'U')"
                            : "(SELECT id AS object_id, name, xtype AS type, crdate AS create_date FROM " + SysObjects("DATABASE()") + " o)";
                        var after = j < t.Count ? t[j] : null;
                        bool hasAlias = after != null && (after.Is("AS") || (after.IsIdent && !IsKeyword(after)));
                        emit(sub + (hasAlias ? "" : " " + last.ToLowerInvariant()), false);
                        i = j - 1;
                        continue;
                    }
                    if (parts.Count == 2 && parts[0] != null && parts[0].Name.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
                    {
                        emit(InfoSchema(lastU) + " " + last, false);
                        i = j - 1;
                        continue;
                    }
                    if (qualifiedSys && (lastU == "SYSOBJECTS" || lastU == "SYSDATABASES" || lastU == "SYSCOLUMNS") && (prev == null || !prev.IsOp(".")))
                    {
                        string dbExpr = db != null ? TSql.Lit(db.ToLowerInvariant()) : "DATABASE()";
                        string sub = lastU == "SYSOBJECTS" ? SysObjects(dbExpr) : lastU == "SYSCOLUMNS" ? SysColumns(dbExpr) : SysDatabases;
                        var after = j < t.Count ? t[j] : null;
                        bool hasAlias = after != null && (after.Is("AS") || (after.IsIdent && !IsKeyword(after)));
                        emit(sub + (hasAlias ? "" : " " + last.ToLowerInvariant()), false);
                        i = j - 1;
                        continue;
                    }
                    if (parts.Count >= 2)
                    {
                        var keep = new List<string>();
                        if (parts.Count >= 3)
                        {
                            if (parts[0] != null) keep.Add(parts[0].Name);
                            for (int k = 1; k < parts.Count - 1; k++)
                                if (parts[k] != null && !TSql.Owners.Contains(parts[k].Name)) keep.Add(parts[k].Name);
                            keep.Add(last);
                        }
                        else
                        {
                            if (!TSql.Owners.Contains(parts[0].Name)) keep.Add(parts[0].Name);
                            keep.Add(last);
                        }
                        emit(string.Join(".", keep.Select(p => p == "*" ? p : TSql.Q(p))), false);
                        i = j - 1;
                        if (j < t.Count && t[j].IsOp(".") && j + 1 < t.Count && t[j + 1].IsOp("*")) { emit(".*", false); i = j + 1; }
                        continue;
                    }
                    if (x.K == TK.Quoted) { emit(TSql.Q(x.Name), false); continue; }
                    // a column alias that MariaDB reserves but T-SQL does not (e.g. "AS lock")
                    if (prev != null && prev.Is("AS") && MariaReserved.Contains(x.T)) { emit(TSql.Q(x.T), false); continue; }
                    emit(x.T, false);
                    continue;
                }
                emit(x.T, false);
            }
            CloseLimits(limits, 0, emit);

            string sql = Concatenations(outp, strLike);
            if (identityCols.Count > 0)
            {
                var keys = string.Join(", ", identityCols.Select(c => (first == "ALTER" ? "ADD " : "") + "KEY (" + TSql.Q(c) + ")"));
                if (first == "CREATE")
                {
                    int close = sql.LastIndexOf(')');
                    sql = sql.Substring(0, close) + ", " + keys + sql.Substring(close);
                }
                else sql = sql + ", " + keys;
            }
            return sql;
        }

        /// <summary>
        /// ALTER TABLE x ADD a int, b int -> ADD a int, ADD b int; ALTER COLUMN -> MODIFY COLUMN;
        /// ADD CONSTRAINT n DEFAULT v FOR c -> ALTER COLUMN c SET DEFAULT v.
        /// </summary>
        private static List<Tok> AlterClauses(List<Tok> t)
        {
            int k = 3;
            while (k + 1 < t.Count && t[k].IsOp(".")) k += 2;
            if (k < t.Count && t[k].Is("WITH") && k + 1 < t.Count && (t[k + 1].Is("NOCHECK") || t[k + 1].Is("CHECK"))) k += 2;
            var r = t.GetRange(0, k);
            var clauses = new List<List<Tok>>();
            var cur = new List<Tok>();
            int d = 0;
            for (int i = k; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--;
                if (d == 0 && t[i].IsOp(",")) { clauses.Add(cur); cur = new List<Tok>(); continue; }
                cur.Add(t[i]);
            }
            if (cur.Count > 0) clauses.Add(cur);
            Tok verb = null;
            for (int c = 0; c < clauses.Count; c++)
            {
                var cl = clauses[c];
                if (cl.Count == 0) continue;
                if (c > 0) r.Add(new Tok(TK.Op, ","));
                if (cl[0].Is("ADD") || cl[0].Is("ALTER") || cl[0].Is("DROP")) { verb = cl[0]; cl = cl.GetRange(1, cl.Count - 1); }
                if (verb == null) { r.AddRange(cl); continue; }
                if (verb.Is("ADD") && cl.Count > 3 && cl[0].Is("CONSTRAINT") && cl[2].Is("DEFAULT"))
                {
                    int f = cl.FindIndex(3, x => x.Is("FOR"));
                    if (f > 0 && f + 1 < cl.Count)
                    {
                        r.Add(new Tok(TK.Word, "ALTER")); r.Add(new Tok(TK.Word, "COLUMN")); r.Add(cl[f + 1]);
                        r.Add(new Tok(TK.Word, "SET")); r.Add(new Tok(TK.Word, "DEFAULT"));
                        r.AddRange(cl.GetRange(3, f - 3));
                        continue;
                    }
                }
                if (verb.Is("ALTER") && cl.Count > 0 && cl[0].Is("COLUMN")) { r.Add(new Tok(TK.Word, "MODIFY")); r.AddRange(cl); continue; }
                r.Add(verb);
                r.AddRange(cl);
            }
            return r;
        }

        private static readonly System.Text.RegularExpressions.Regex GuidInBraces = new System.Text.RegularExpressions.Regex(@"^\{[0-9A-Fa-f]{8}(-[0-9A-Fa-f]{4}){3}-[0-9A-Fa-f]{12}\}$");
        private static readonly HashSet<string> MariaReserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "LOCK", "RANGE", "RANK", "ROWS", "CONDITION", "INTERVAL", "LOCALTIME", "SIGNAL", "USAGE", "ACCESSIBLE" };
        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NULL", "NOT", "AS", "ON", "ADD", "COLUMN", "TABLE", "DEFAULT", "CONSTRAINT", "PRIMARY", "KEY", "SELECT", "FROM", "WHERE", "AND", "OR", "SET", "INTO", "VALUES", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "ORDER", "GROUP", "BY", "HAVING", "UNION", "ALL", "WITH", "IDENTITY", "ALTER", "MODIFY", "UNIQUE", "REFERENCES", "CHECK", "FOREIGN", "DESC", "ASC", "TOP", "DISTINCT", "CASE", "WHEN", "THEN", "ELSE", "END", "IS", "IN", "LIKE", "BETWEEN", "EXISTS", "CROSS", "FULL", "WITH", "NOLOCK", "OUTPUT", "EXEC" };
        private static bool IsKeyword(Tok t) { return t.K == TK.Word && Keywords.Contains(t.T); }

        private static int MapType(List<Tok> t, int i, Action<string, bool> emit)
        {
            string name = t[i].Name.ToLowerInvariant();
            int j = i + 1;
            string args = null;
            if (j < t.Count && t[j].IsOp("("))
            {
                int close = Match(t, j);
                args = string.Join("", t.GetRange(j + 1, close - j - 1).Select(z => z.T));
                j = close + 1;
            }
            emit(MapTypeName(name, args), false);
            return j - 1;
        }

        internal static string MapTypeName(string name, string args)
        {
            switch (name)
            {
                case "nvarchar": case "varchar": case "nchar": case "char":
                    {
                        if (args == null) return name.EndsWith("char") && !name.Contains("var") ? "CHAR(1)" : "VARCHAR(1)";
                        if (args.Equals("max", StringComparison.OrdinalIgnoreCase)) return "LONGTEXT";
                        int n = int.Parse(args.Trim());
                        if (n > 1000) return "TEXT";
                        return (name.Contains("var") ? "VARCHAR(" : "CHAR(") + n + ")";
                    }
                case "varbinary": case "binary":
                    {
                        if (args == null) return name == "binary" ? "BINARY(1)" : "VARBINARY(1)";
                        if (args.Equals("max", StringComparison.OrdinalIgnoreCase)) return "LONGBLOB";
                        int n = int.Parse(args.Trim());
                        if (n > 4000) return "BLOB";
                        return (name == "binary" ? "BINARY(" : "VARBINARY(") + n + ")";
                    }
                case "decimal": case "numeric":
                    return "DECIMAL" + (args != null ? "(" + args + ")" : "(18,0)");
                case "float":
                    return "DOUBLE";
                default:
                    string m;
                    return TSqlTypes.TryGetValue(name, out m) ? m : name;
            }
        }

        private static readonly Dictionary<string, string> TSqlTypes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "int", "INT" }, { "integer", "INT" }, { "smallint", "SMALLINT" }, { "bigint", "BIGINT" }, { "tinyint", "TINYINT UNSIGNED" },
            { "bit", "TINYINT(1)" }, { "uniqueidentifier", "CHAR(36)" }, { "datetime", "DATETIME(3)" }, { "smalldatetime", "DATETIME" },
            { "datetime2", "DATETIME(6)" }, { "date", "DATE" }, { "time", "TIME" }, { "money", "DECIMAL(19,4)" }, { "smallmoney", "DECIMAL(10,4)" },
            { "real", "FLOAT" }, { "ntext", "LONGTEXT" }, { "text", "LONGTEXT" }, { "image", "LONGBLOB" }, { "xml", "LONGTEXT" },
            { "sysname", "VARCHAR(128)" }, { "timestamp", "BINARY(8)" }, { "rowversion", "BINARY(8)" }, { "sql_variant", "LONGTEXT" },
        };

        private static string CastType(List<Tok> toks)
        {
            var s = TSql.Sig(toks);
            string name = s[0].Name.ToLowerInvariant();
            string args = s.Count > 1 ? string.Join("", s.Skip(2).Take(s.Count - 3).Select(z => z.T)) : null;
            switch (name)
            {
                case "nvarchar": case "varchar": case "nchar": case "char": case "ntext": case "text": case "sysname": case "uniqueidentifier":
                    return args != null && !args.Equals("max", StringComparison.OrdinalIgnoreCase) ? "CHAR(" + args + ")" : "CHAR";
                case "int": case "smallint": case "bigint": case "tinyint": case "bit": case "integer": return "SIGNED";
                case "float": case "real": return "DOUBLE";
                case "money": case "smallmoney": return "DECIMAL(19,4)";
                case "decimal": case "numeric": return "DECIMAL" + (args != null ? "(" + args + ")" : "(18,0)");
                case "datetime": case "smalldatetime": case "datetime2": return "DATETIME(3)";
                case "date": return "DATE";
                case "varbinary": case "binary": case "image": return "BINARY";
                default: return name.ToUpperInvariant();
            }
        }

        /// <summary>A type written as tokens (name [ (args) ]) in MariaDB's words.</summary>
        internal static string TypeOf(List<Tok> toks)
        {
            var s = TSql.Sig(toks).Where(x => !x.Is("AS")).ToList();
            string args = s.Count > 1 && s[1].IsOp("(") ? string.Join("", s.Skip(2).Take(s.Count - 3).Select(z => z.T)) : null;
            return MapTypeName(s[0].Name.ToLowerInvariant(), args);
        }

        /// <summary>CREATE FUNCTION name (@a type, ...) RETURNS type AS BEGIN ... END (a scalar T-SQL function).</summary>
        internal static string CreateFunction(List<Tok> s)
        {
            int i = 2;
            string name = s[i].Name; i++;
            while (i + 1 < s.Count && s[i].IsOp(".")) { name = s[i + 1].Name; i += 2; }
            var sb = new StringBuilder("CREATE FUNCTION " + TSql.Q(name) + "(");
            if (s[i].IsOp("("))
            {
                int close = Match(s, i);
                var parts = new List<string>();
                int st = i + 1, d = 0;
                for (int k = i + 1; k <= close; k++)
                {
                    if (s[k].IsOp("(")) d++; else if (s[k].IsOp(")") && k < close) d--;
                    if ((d == 0 && s[k].IsOp(",")) || k == close)
                    {
                        if (k > st) parts.Add(s[st].T.TrimStart('@') + " " + TypeOf(s.GetRange(st + 1, k - st - 1)));
                        st = k + 1;
                    }
                }
                sb.Append(string.Join(", ", parts));
                i = close + 1;
            }
            sb.Append(")");
            if (s[i].Is("RETURNS")) i++;
            int ts = i;
            while (i < s.Count && !s[i].Is("AS") && !s[i].Is("BEGIN")) i++;
            sb.Append(" RETURNS " + TypeOf(s.GetRange(ts, i - ts)) + " DETERMINISTIC ");
            if (s[i].Is("AS")) i++;
            int end = s.Count - 1;
            while (end > i && !s[end].Is("END")) end--;
            var body = TSql.Parse(s.GetRange(i + 1, end - i - 1));
            sb.Append("BEGIN " + Body(body) + " END");
            return sb.ToString();
        }

        private static string Body(List<Node> nodes)
        {
            var sb = new StringBuilder();
            foreach (var n in nodes)
            {
                var f = n as IfNode;
                if (f != null)
                {
                    sb.Append("IF " + Translate(f.Cond, null, true) + " THEN " + Body(f.Then));
                    if (f.Else.Count > 0) sb.Append(" ELSE " + Body(f.Else));
                    sb.Append(" END IF; ");
                    continue;
                }
                var s = TSql.Sig(((SimpleNode)n).Toks);
                if (s.Count == 0) continue;
                if (s[0].Is("DECLARE"))
                {
                    int i = 1;
                    while (i < s.Count)
                    {
                        string v = s[i].T.TrimStart('@'); i++;
                        int st = i, d = 0, eq = -1;
                        while (i < s.Count && !(d == 0 && s[i].IsOp(",")))
                        {
                            if (s[i].IsOp("(")) d++; else if (s[i].IsOp(")")) d--;
                            else if (d == 0 && s[i].IsOp("=") && eq < 0) eq = i;
                            i++;
                        }
                        int te = eq > 0 ? eq : i;
                        sb.Append("DECLARE " + v + " " + TypeOf(s.GetRange(st, te - st)));
                        if (eq > 0) sb.Append(" DEFAULT " + Translate(s.GetRange(eq + 1, i - eq - 1), null, true));
                        sb.Append("; ");
                        i++;
                    }
                    continue;
                }
                sb.Append(Translate(s, null, true) + "; ");
            }
            return sb.ToString();
        }

        internal static int Match(List<Tok> t, int open)
        {
            int d = 0;
            for (int k = open; k < t.Count; k++)
            {
                if (t[k].IsOp("(")) d++;
                else if (t[k].IsOp(")")) { d--; if (d == 0) return k; }
            }
            return t.Count - 1;
        }

        private static int NextComma(List<Tok> t, int from, int close)
        {
            int d = 0;
            for (int k = from; k < close; k++)
            {
                if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) d--;
                else if (d == 0 && t[k].IsOp(",")) return k;
            }
            return close;
        }

        private static int CountArgs(List<Tok> t, int open, int close)
        {
            int n = 1, d = 0;
            for (int k = open + 1; k < close; k++)
            {
                if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) d--;
                else if (d == 0 && t[k].IsOp(",")) n++;
            }
            return n;
        }

        private static void CloseLimits(List<KeyValuePair<int, string>> limits, int depth, Action<string, bool> emit)
        {
            for (int k = limits.Count - 1; k >= 0; k--)
                if (limits[k].Key >= depth) { emit(" LIMIT " + limits[k].Value, false); limits.RemoveAt(k); }
        }

        /// <summary>Joins the emitted pieces; chains a + b + c in which a string takes part become CONCAT(a, b, c).</summary>
        private static string Concatenations(List<string> o, List<bool> str)
        {
            // primaries: find element spans around '+' at the same depth
            var res = new List<string>(o);
            bool changed = true;
            int guard = 0;
            while (changed && guard++ < 50)
            {
                changed = false;
                for (int k = 0; k < res.Count; k++)
                {
                    if (res[k] != "+") continue;
                    int ls = PrimaryStart(res, k - 1);
                    int re = PrimaryEnd(res, k + 1);
                    if (ls < 0 || re < 0) continue;
                    // extend the chain
                    var elems = new List<KeyValuePair<int, int>> { new KeyValuePair<int, int>(ls, k - 1), new KeyValuePair<int, int>(k + 1, re) };
                    int p = re + 1;
                    while (p < res.Count && res[p] == "+") { int e = PrimaryEnd(res, p + 1); if (e < 0) break; elems.Add(new KeyValuePair<int, int>(p + 1, e)); p = e + 1; }
                    int ps0 = ls;
                    while (ps0 - 1 >= 0 && res[ps0 - 1] == "+") { int s = PrimaryStart(res, ps0 - 2); if (s < 0) break; elems.Insert(0, new KeyValuePair<int, int>(s, ps0 - 2)); ps0 = s; }
                    bool anyStr = false;
                    foreach (var e in elems) if (IsStringPrimary(res, str, e.Key, e.Value, o)) anyStr = true;
                    if (!anyStr) { k = p - 1; continue; }
                    var parts = elems.Select(e => string.Join(" ", res.GetRange(e.Key, e.Value - e.Key + 1))).ToList();
                    string repl = "CONCAT(" + string.Join(", ", parts) + ")";
                    int end = elems[elems.Count - 1].Value;
                    res.RemoveRange(ps0, end - ps0 + 1);
                    res.Insert(ps0, repl);
                    str.RemoveRange(ps0, end - ps0 + 1);
                    str.Insert(ps0, true);
                    changed = true;
                    break;
                }
            }
            var sb = new StringBuilder();
            foreach (var s in res)
            {
                if (sb.Length > 0 && NeedsSpace(sb[sb.Length - 1], s)) sb.Append(' ');
                sb.Append(s);
            }
            return sb.ToString();
        }

        private static bool NeedsSpace(char prev, string s)
        {
            if (s.Length == 0) return false;
            if (s == "(" || s == ")" || s == "," || s == "." || s == ".*") return s == "(" && (char.IsLetterOrDigit(prev) || prev == '`' || prev == '\'') ? false : (s == "(" ? prev != '(' : false);
            if (prev == '(' || prev == '.') return false;
            return true;
        }

        private static readonly HashSet<string> Boundary = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { ",", "(", "=", "<", ">", "<>", "!=", ">=", "<=", "+", "-", "*", "/", "SELECT", "WHERE", "AND", "OR", "SET", "THEN", "ELSE", "WHEN", "AS", "LIKE", "VALUES", "ON", "BY", "NOT", "IN", "IS", "RETURN", "CASE", "FROM", "DISTINCT" };

        private static int PrimaryStart(List<string> r, int k)
        {
            if (k < 0) return -1;
            if (r[k].Equals("END", StringComparison.OrdinalIgnoreCase))
            {
                int d = 0;
                for (int m = k; m >= 0; m--)
                {
                    if (r[m].Equals("END", StringComparison.OrdinalIgnoreCase)) d++;
                    else if (r[m].Equals("CASE", StringComparison.OrdinalIgnoreCase)) { d--; if (d == 0) return m; }
                }
                return -1;
            }
            if (r[k] == ")")
            {
                int d = 0;
                for (int m = k; m >= 0; m--)
                {
                    if (r[m] == ")") d++; else if (r[m] == "(") { d--; if (d == 0) { if (m > 0 && !Boundary.Contains(r[m - 1]) && IsWordLike(r[m - 1])) return m - 1; return m; } }
                }
                return -1;
            }
            if (Boundary.Contains(r[k])) return -1;
            // a.b
            int s = k;
            while (s - 2 >= 0 && r[s - 1] == "." ) s -= 2;
            return s;
        }

        private static int PrimaryEnd(List<string> r, int k)
        {
            if (k >= r.Count) return -1;
            if (r[k].Equals("CASE", StringComparison.OrdinalIgnoreCase))
            {
                int d = 0;
                for (int m = k; m < r.Count; m++)
                {
                    if (r[m].Equals("CASE", StringComparison.OrdinalIgnoreCase)) d++;
                    else if (r[m].Equals("END", StringComparison.OrdinalIgnoreCase)) { d--; if (d == 0) return m; }
                }
                return -1;
            }
            if (Boundary.Contains(r[k]) && r[k] != "(") return -1;
            if (r[k] == "(") return MatchStr(r, k);
            if (k + 1 < r.Count && r[k + 1] == "(" && IsWordLike(r[k])) return MatchStr(r, k + 1);
            int e = k;
            while (e + 2 < r.Count && r[e + 1] == ".") e += 2;
            return e;
        }

        private static int MatchStr(List<string> r, int open)
        {
            int d = 0;
            for (int m = open; m < r.Count; m++)
            {
                if (r[m] == "(") d++; else if (r[m] == ")") { d--; if (d == 0) return m; }
            }
            return -1;
        }

        private static bool IsWordLike(string s) { return s.Length > 0 && (char.IsLetter(s[0]) || s[0] == '_' || s[0] == '`'); }

        /// <summary>T-SQL LIKE classes of one character ([_], [%], [x]) as MariaDB escapes.</summary>
        private static string LikePattern(string p)
        {
            char esc = p.IndexOf('!') < 0 ? '!' : '|';
            var sb = new StringBuilder();
            bool used = false;
            for (int k = 0; k < p.Length; k++)
            {
                if (p[k] == '[' && k + 2 < p.Length && p[k + 2] == ']')
                {
                    char c = p[k + 1];
                    if (c == '%' || c == '_' || c == esc) { sb.Append(esc); used = true; }
                    sb.Append(c);
                    k += 2;
                }
                else sb.Append(p[k]);
            }
            return TSql.Lit(sb.ToString()) + (used ? " ESCAPE '" + esc + "'" : "");
        }

        private static bool IsStringPrimary(List<string> res, List<bool> str, int s, int e, List<string> o)
        {
            if (str[s]) return true;
            if (s == e) return str[s];
            // function call whose name is string-like, or a parenthesized group starting with a string
            if (str[s]) return true;
            if (res[s] == "(" && s + 1 <= e && str[s + 1]) return true;
            // CASE ... END whose branches are strings
            if (string.Equals(res[s], "CASE", StringComparison.OrdinalIgnoreCase)) for (int i = s; i <= e; i++) if (str[i]) return true;
            return false;
        }

        // ---------------- catalogue views ----------------
        private static string SysObjects(string db)
        {
            return "(SELECT (CRC32(LOWER(CONCAT(TABLE_SCHEMA,'.',TABLE_NAME))) & 2147483647) AS id, TABLE_NAME AS name, " +
                   "CASE TABLE_TYPE WHEN 'VIEW' THEN 'V' ELSE 'U' END AS xtype, CASE TABLE_TYPE WHEN 'VIEW' THEN 'V' ELSE 'U' END AS type, 1 AS uid, 0 AS parent_obj, CREATE_TIME AS crdate " +
                   "FROM information_schema.TABLES WHERE TABLE_SCHEMA = " + db +
                   " UNION ALL SELECT (CRC32(LOWER(CONCAT(ROUTINE_SCHEMA,'.',ROUTINE_NAME))) & 2147483647), ROUTINE_NAME, CASE ROUTINE_TYPE WHEN 'FUNCTION' THEN 'FN' ELSE 'P' END, CASE ROUTINE_TYPE WHEN 'FUNCTION' THEN 'FN' ELSE 'P' END, 1, 0, CREATED " +
                   "FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = " + db + ")";
        }

        private static string SysColumns(string db)
        {
            return "(SELECT (CRC32(LOWER(CONCAT(TABLE_SCHEMA,'.',TABLE_NAME))) & 2147483647) AS id, COLUMN_NAME AS name, ORDINAL_POSITION AS colid, " +
                   "CHARACTER_MAXIMUM_LENGTH AS length FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = " + db + ")";
        }

        private const string SysDatabases =
            "(SELECT SCHEMA_NAME AS name, (CRC32(SCHEMA_NAME) & 32767) AS dbid, CONCAT(SCHEMA_NAME, '.mdf') AS filename, 0 AS status FROM information_schema.SCHEMATA)";

        private static string InfoSchema(string view)
        {
            switch (view)
            {
                case "TABLES":
                    return "(SELECT TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, TABLE_NAME, CASE TABLE_TYPE WHEN 'VIEW' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE())";
                case "COLUMNS":
                    return "(SELECT TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, COLUMN_DEFAULT, IS_NULLABLE, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE())";
                default:
                    return "information_schema." + view;
            }
        }
    }
}
