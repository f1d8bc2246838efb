// SQL Server stand-in: T-SQL to MariaDB. Splits a batch into statements (T-SQL needs no semicolons),
// parses IF/ELSE and BEGIN/END, and rewrites the constructs that the project's own SQL uses:
// [brackets], TOP n, three-part and owner names, IDENTITY, the column types, ON [PRIMARY]/TEXTIMAGE_ON/
// COLLATE, `+` between strings, GETDATE/ISNULL/ISNUMERIC/STR/LEN/CHARINDEX/STUFF/OBJECT_ID/
// OBJECTPROPERTY/COLUMNPROPERTY/QUOTENAME/NEWID, sysobjects, sysdatabases, INFORMATION_SCHEMA.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal enum TK { Ws, Comment, Word, Quoted, Str, Num, Var, Op }

    internal sealed class Tok
    {
        public TK K;
        public string T;
        public Tok(TK k, string t) { K = k; T = t; }
        public bool Is(string w) { return (K == TK.Word) && string.Equals(T, w, StringComparison.OrdinalIgnoreCase); }
        public bool IsOp(string o) { return K == TK.Op && T == o; }
        /// <summary>Identifier text without quoting.</summary>
        public string Name { get { return K == TK.Quoted ? T.Substring(1, T.Length - 2) : T; } }
        public bool IsIdent { get { return K == TK.Word || K == TK.Quoted; } }
        public override string ToString() { return T; }
    }

    internal abstract class Node { }
    internal sealed class SimpleNode : Node { public List<Tok> Toks; }
    internal sealed class IfNode : Node { public List<Tok> Cond; public List<Node> Then = new List<Node>(); public List<Node> Else = new List<Node>(); }

    internal static class TSql
    {
        // ---------------- tokenizer ----------------
        public static List<Tok> Tokenize(string s)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                int st = i;
                if (char.IsWhiteSpace(c)) { while (i < n && char.IsWhiteSpace(s[i])) i++; r.Add(new Tok(TK.Ws, s.Substring(st, i - st))); }
                else if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; r.Add(new Tok(TK.Comment, s.Substring(st, i - st))); }
                else if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? n : e + 2; r.Add(new Tok(TK.Comment, s.Substring(st, i - st))); }
                else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    i++;
                    var sb = new StringBuilder();
                    while (i < n)
                    {
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(s[i]); i++;
                    }
                    r.Add(new Tok(TK.Str, sb.ToString()));
                }
                else if (c == '[') { int e = s.IndexOf(']', i); i = e < 0 ? n : e + 1; r.Add(new Tok(TK.Quoted, s.Substring(st, i - st))); }
                else if (c == '"') { int e = s.IndexOf('"', i + 1); i = e < 0 ? n : e + 1; r.Add(new Tok(TK.Quoted, "[" + s.Substring(st + 1, Math.Max(0, i - st - 2)) + "]")); }
                else if (c == '@') { i++; while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++; r.Add(new Tok(TK.Var, s.Substring(st, i - st))); }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok(TK.Num, s.Substring(st, i - st)));
                }
                else if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$')) i++;
                    r.Add(new Tok(TK.Word, s.Substring(st, i - st)));
                }
                else
                {
                    string two = i + 1 < n ? s.Substring(i, 2) : "";
                    if (two == "<>" || two == "!=" || two == ">=" || two == "<=" || two == "!<" || two == "!>") { r.Add(new Tok(TK.Op, two)); i += 2; }
                    else { r.Add(new Tok(TK.Op, c.ToString())); i++; }
                }
            }
            return r;
        }

        // ---------------- statement parsing ----------------
        private static readonly HashSet<string> StmtStart = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "USE", "IF", "EXEC", "EXECUTE", "DECLARE", "SET", "PRINT", "TRUNCATE", "BEGIN", "COMMIT", "ROLLBACK", "RETURN", "GRANT", "WHILE" };

        private sealed class Cursor
        {
            public List<Tok> T; public int P;
            public Tok Peek() { int p = P; while (p < T.Count && (T[p].K == TK.Ws || T[p].K == TK.Comment)) p++; return p < T.Count ? T[p] : null; }
            public Tok PeekAt(int k) { int p = P; Tok t = null; for (int j = 0; j <= k; j++) { while (p < T.Count && (T[p].K == TK.Ws || T[p].K == TK.Comment)) p++; if (p >= T.Count) return null; t = T[p]; p++; } return t; }
            public void SkipWs() { while (P < T.Count && (T[P].K == TK.Ws || T[P].K == TK.Comment)) P++; }
            public bool End { get { return Peek() == null; } }
        }

        public static List<Node> Parse(List<Tok> toks)
        {
            var c = new Cursor { T = toks, P = 0 };
            var list = new List<Node>();
            while (true)
            {
                var t = c.Peek();
                if (t == null) break;
                if (t.IsOp(";")) { c.SkipWs(); c.P++; continue; }
                list.Add(ParseStatement(c));
            }
            return list;
        }

        private static Node ParseStatement(Cursor c)
        {
            var t = c.Peek();
            if (t.Is("IF"))
            {
                c.SkipWs(); c.P++;
                var node = new IfNode { Cond = new List<Tok>() };
                int depth = 0, caseDepth = 0;
                while (c.P < c.T.Count)
                {
                    var x = c.T[c.P];
                    if (x.IsOp("(")) depth++;
                    else if (x.IsOp(")")) depth--;
                    else if (x.Is("CASE")) caseDepth++;
                    else if (x.Is("END") && caseDepth > 0) caseDepth--;
                    else if (depth == 0 && caseDepth == 0 && x.K == TK.Word && StmtStart.Contains(x.T) && node.Cond.Any(y => y.K != TK.Ws)) break;
                    node.Cond.Add(x); c.P++;
                }
                node.Then.AddRange(Body(c));
                var e = c.Peek();
                if (e != null && e.Is("ELSE")) { c.SkipWs(); c.P++; node.Else.AddRange(Body(c)); }
                return node;
            }
            return new SimpleNode { Toks = Simple(c) };
        }

        private static List<Node> Body(Cursor c)
        {
            var t = c.Peek();
            var r = new List<Node>();
            if (t == null) return r;
            var t2 = c.PeekAt(1);
            if (t.Is("BEGIN") && !(t2 != null && (t2.Is("TRAN") || t2.Is("TRANSACTION"))))
            {
                c.SkipWs(); c.P++;
                while (true)
                {
                    var x = c.Peek();
                    if (x == null) break;
                    if (x.Is("END")) { c.SkipWs(); c.P++; break; }
                    if (x.IsOp(";")) { c.SkipWs(); c.P++; continue; }
                    r.Add(ParseStatement(c));
                }
            }
            else r.Add(ParseStatement(c));
            var semi = c.Peek();
            return r;
        }

        private static List<Tok> Simple(Cursor c)
        {
            c.SkipWs();
            var r = new List<Tok>();
            var t0 = c.PeekAt(0); var t1 = c.PeekAt(1);
            if (t0 != null && t1 != null && (t0.Is("CREATE") || t0.Is("ALTER")) && (t1.Is("FUNCTION") || t1.Is("PROCEDURE") || t1.Is("PROC") || t1.Is("TRIGGER") || t1.Is("VIEW")))
            {
                // these stand alone in their batch
                r.AddRange(c.T.GetRange(c.P, c.T.Count - c.P));
                c.P = c.T.Count;
                return r;
            }
            int depth = 0, caseDepth = 0;
            Tok first = null, prev = null;
            bool sawValues = false;
            while (c.P < c.T.Count)
            {
                var x = c.T[c.P];
                if (x.K != TK.Ws && x.K != TK.Comment)
                {
                    if (x.IsOp("(")) depth++;
                    else if (x.IsOp(")")) depth--;
                    if (depth == 0 && caseDepth == 0)
                    {
                        if (x.IsOp(";")) break;
                        if (first != null && (x.Is("ELSE") || x.Is("END"))) break;
                        if (first != null && x.K == TK.Word && StmtStart.Contains(x.T) && StartsNew(first, prev, x, sawValues)) break;
                    }
                    if (x.Is("CASE")) caseDepth++;
                    else if (x.Is("END") && caseDepth > 0) caseDepth--;
                    if (x.Is("VALUES") && depth == 0) sawValues = true;
                    if (first == null) first = x;
                    prev = x;
                }
                r.Add(x); c.P++;
            }
            return r;
        }

        private static bool StartsNew(Tok first, Tok prev, Tok x, bool sawValues)
        {
            string f = first.T.ToUpperInvariant();
            string k = x.T.ToUpperInvariant();
            if (prev != null && (prev.Is("ON") || prev.Is("FOR") || prev.Is("AFTER") || prev.IsOp(","))) return false;
            switch (k)
            {
                case "SELECT":
                    if (prev != null && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS"))) return false;
                    if (f == "INSERT" && !sawValues) return false;
                    return true;
                case "SET":
                    if (f == "UPDATE" || f == "ALTER") return false;
                    return true;
                case "ALTER": case "DROP":
                    return f != "ALTER";
                case "EXEC": case "EXECUTE":
                    return !(f == "INSERT" && !sawValues);
                default:
                    return true;
            }
        }

        // ---------------- helpers ----------------
        public static List<Tok> Sig(List<Tok> toks) { return toks.Where(t => t.K != TK.Ws && t.K != TK.Comment).ToList(); }

        public static string Q(string name) { return "`" + name.Replace("`", "``") + "`"; }

        public static string Lit(object v)
        {
            if (v == null || v is DBNull) return "NULL";
            if (v is string) return "'" + ((string)v).Replace("'", "''") + "'";
            if (v is bool) return (bool)v ? "1" : "0";
            if (v is DateTime) return "CAST('" + ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "' AS DATETIME(3))";
            if (v is TimeSpan) return "'" + ((TimeSpan)v).ToString() + "'";
            if (v is Guid) return "'" + v.ToString() + "'";
            if (v is byte[]) { var b = (byte[])v; if (b.Length == 0) return "X''"; return "0x" + BitConverter.ToString(b).Replace("-", ""); }
            if (v is double) return ((double)v).ToString("R", CultureInfo.InvariantCulture);
            if (v is IFormattable) return ((IFormattable)v).ToString(null, CultureInfo.InvariantCulture);
            return "'" + Convert.ToString(v).Replace("'", "''") + "'";
        }

        public static readonly HashSet<string> Owners = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "dbo", "NorvivexDatabaseUser" };

        private static readonly Dictionary<string, string> SimpleTypes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "int", "INT" }, { "integer", "INT" }, { "smallint", "SMALLINT" }, { "bigint", "BIGINT" }, { "tinyint", "TINYINT UNSIGNED" },
            { "bit", "TINYINT(1)" }, { "uniqueidentifier", "CHAR(36)" }, { "datetime", "DATETIME(3)" }, { "smalldatetime", "DATETIME" },
            { "datetime2", "DATETIME(6)" }, { "date", "DATE" }, { "time", "TIME" },
            { "money", "DECIMAL(19,4)" }, { "smallmoney", "DECIMAL(10,4)" }, { "real", "FLOAT" }, { "float", "DOUBLE" },
            { "ntext", "LONGTEXT" }, { "text", "LONGTEXT" }, { "image", "LONGBLOB" }, { "xml", "LONGTEXT" }, { "sysname", "VARCHAR(128)" },
            { "timestamp", "BINARY(8)" }, { "rowversion", "BINARY(8)" }, { "sql_variant", "LONGTEXT" },
            { "nvarchar", "VARCHAR" }, { "varchar", "VARCHAR" }, { "nchar", "CHAR" }, { "char", "CHAR" },
            { "varbinary", "VARBINARY" }, { "binary", "BINARY" }, { "decimal", "DECIMAL" }, { "numeric", "DECIMAL" },
        };

        public static bool IsType(Tok t) { return t != null && t.IsIdent && SimpleTypes.ContainsKey(t.Name); }
    }
}
