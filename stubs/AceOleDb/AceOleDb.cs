// Stand-in for the OLE DB provider Microsoft.ACE.OLEDB.12.0 (Excel files), which is Windows-only and
// missing under Mono. It takes the connection string and the three kinds of statement EvdeDor's
// ExcelTools sends to a workbook: CREATE TABLE sheet([col] type, ...), INSERT INTO sheet VALUES(?, ...)
// with positional parameters, and SELECT * FROM [sheet]. The workbook is read and written with NPOI:
// .xlsx files as Office Open XML, every other name (Excel 8.0) as a BIFF8 .xls file.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text.RegularExpressions;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace AceOleDb
{
    public sealed class OleDbConnection : IDisposable
    {
        private IWorkbook book;
        private bool changed;

        public string ConnectionString { get; set; }
        public string DataSource { get; private set; }
        public ConnectionState State { get; private set; }

        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
            var b = new DbConnectionStringBuilder();
            b.ConnectionString = connectionString;
            object v;
            if (b.TryGetValue("Data Source", out v)) DataSource = Convert.ToString(v).Trim();
        }

        public void Open()
        {
            if (string.IsNullOrEmpty(DataSource)) throw new InvalidOperationException("No Data Source in the connection string.");
            if (File.Exists(DataSource))
                using (var fs = new FileStream(DataSource, FileMode.Open, FileAccess.Read))
                    book = WorkbookFactory.Create(fs);
            else
                book = IsXlsx ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook();
            changed = false;
            State = ConnectionState.Open;
        }

        private bool IsXlsx { get { return DataSource.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase); } }

        public void Close()
        {
            if (State != ConnectionState.Open) return;
            if (changed)
                using (var fs = new FileStream(DataSource, FileMode.Create, FileAccess.Write))
                    book.Write(fs);
            book = null;
            State = ConnectionState.Closed;
        }

        public void Dispose() { Close(); }

        internal ISheet Sheet(string name)
        {
            name = name.Trim().Trim('[', ']', '\'').TrimEnd('$');
            ISheet s = book.GetSheet(name);
            if (s == null) throw new InvalidOperationException("The Microsoft Access database engine could not find the object '" + name + "'.");
            return s;
        }

        internal int CreateSheet(string name, IList<string> columns)
        {
            name = name.Trim().Trim('[', ']', '\'').TrimEnd('$');
            if (book.GetSheet(name) != null) throw new InvalidOperationException("Table '" + name + "' already exists.");
            IRow head = book.CreateSheet(name).CreateRow(0);
            for (int i = 0; i < columns.Count; i++) head.CreateCell(i).SetCellValue(columns[i]);
            changed = true;
            return 0;
        }

        internal int InsertRow(string name, IList<object> values)
        {
            ISheet s = Sheet(name);
            IRow r = s.CreateRow(s.PhysicalNumberOfRows == 0 ? 0 : s.LastRowNum + 1);
            for (int i = 0; i < values.Count; i++)
            {
                object v = values[i];
                if (v == null || v is DBNull) continue;
                if (v is double || v is int || v is long || v is decimal || v is float || v is short)
                    r.CreateCell(i).SetCellValue(Convert.ToDouble(v));
                else
                    r.CreateCell(i).SetCellValue(Convert.ToString(v));
            }
            changed = true;
            return 1;
        }

        // HDR=YES: the first row names the columns; a column whose cells are all numbers is a Double
        // column, any other a String column; empty cells are DBNull.
        internal int Fill(string name, DataTable dt)
        {
            ISheet s = Sheet(name);
            IRow head = s.GetRow(s.FirstRowNum);
            if (head == null) return 0;
            int n = head.LastCellNum;
            var rows = new List<object[]>();
            var numeric = new bool[n];
            for (int c = 0; c < n; c++) numeric[c] = true;
            for (int ri = s.FirstRowNum + 1; ri <= s.LastRowNum; ri++)
            {
                IRow r = s.GetRow(ri);
                var vals = new object[n];
                for (int c = 0; c < n; c++)
                {
                    ICell cell = r == null ? null : r.GetCell(c);
                    object v = DBNull.Value;
                    if (cell != null)
                    {
                        CellType t = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
                        if (t == CellType.Numeric) v = cell.NumericCellValue;
                        else if (t == CellType.Boolean) v = cell.BooleanCellValue.ToString();
                        else if (t == CellType.String && cell.StringCellValue.Length > 0) v = cell.StringCellValue;
                    }
                    if (!(v is DBNull) && !(v is double)) numeric[c] = false;
                    vals[c] = v;
                }
                rows.Add(vals);
            }
            for (int c = 0; c < n; c++)
            {
                ICell hc = head.GetCell(c);
                string col = hc == null ? "F" + (c + 1) : hc.ToString();
                if (!dt.Columns.Contains(col)) dt.Columns.Add(col, numeric[c] && rows.Count > 0 ? typeof(double) : typeof(string));
            }
            foreach (object[] vals in rows)
            {
                DataRow dr = dt.NewRow();
                for (int c = 0; c < n; c++)
                {
                    object v = vals[c];
                    if (!(v is DBNull) && dt.Columns[c].DataType == typeof(string) && v is double) v = ((double)v).ToString(System.Globalization.CultureInfo.InvariantCulture);
                    dr[c] = v;
                }
                dt.Rows.Add(dr);
            }
            return rows.Count;
        }
    }

    public sealed class OleDbParameter
    {
        public string ParameterName { get; set; }
        public System.Data.OleDb.OleDbType OleDbType { get; set; }
        public object Value { get; set; }
    }

    public sealed class OleDbParameterCollection : List<OleDbParameter>
    {
        public OleDbParameter Add(string name, System.Data.OleDb.OleDbType type)
        {
            var p = new OleDbParameter { ParameterName = name, OleDbType = type };
            Add(p);
            return p;
        }
    }

    public sealed class OleDbCommand : IDisposable
    {
        private static readonly Regex Create = new Regex(@"^\s*CREATE\s+TABLE\s+(\[[^\]]+\]|[^\s(]+)\s*\((.*)\)\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex Insert = new Regex(@"^\s*INSERT\s+INTO\s+(\[[^\]]+\]|[^\s(]+)\s+VALUES\s*\((.*)\)\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex Select = new Regex(@"^\s*SELECT\s+\*\s+FROM\s+(\[[^\]]+\]|\S+)\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public string CommandText { get; set; }
        public OleDbConnection Connection { get; set; }
        public OleDbParameterCollection Parameters { get; private set; }

        public OleDbCommand(string commandText, OleDbConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
            Parameters = new OleDbParameterCollection();
        }

        public int ExecuteNonQuery()
        {
            if (Connection == null || Connection.State != ConnectionState.Open) throw new InvalidOperationException("ExecuteNonQuery requires an open connection.");
            Match m = Create.Match(CommandText);
            if (m.Success)
            {
                var cols = new List<string>();
                foreach (string def in SplitList(m.Groups[2].Value))
                {
                    Match c = Regex.Match(def.Trim(), @"^(\[[^\]]*\]|\S+)");
                    cols.Add(c.Value.Trim('[', ']'));
                }
                return Connection.CreateSheet(m.Groups[1].Value, cols);
            }
            m = Insert.Match(CommandText);
            if (m.Success)
            {
                var vals = new List<object>();
                int p = 0;
                foreach (string item in SplitList(m.Groups[2].Value))
                {
                    string t = item.Trim();
                    if (t == "?")
                    {
                        if (p >= Parameters.Count) throw new InvalidOperationException("No value given for one or more required parameters.");
                        vals.Add(Parameters[p++].Value);
                    }
                    else if (t.StartsWith("'")) vals.Add(t.Trim('\'').Replace("''", "'"));
                    else if (t.Equals("NULL", StringComparison.OrdinalIgnoreCase)) vals.Add(DBNull.Value);
                    else vals.Add(double.Parse(t, System.Globalization.CultureInfo.InvariantCulture));
                }
                return Connection.InsertRow(m.Groups[1].Value, vals);
            }
            throw new InvalidOperationException("Syntax error in statement: " + CommandText);
        }

        internal int Fill(DataTable dt)
        {
            Match m = Select.Match(CommandText);
            if (!m.Success) throw new InvalidOperationException("Syntax error in query: " + CommandText);
            return Connection.Fill(m.Groups[1].Value, dt);
        }

        private static IEnumerable<string> SplitList(string s)
        {
            var parts = new List<string>();
            int depth = 0, start = 0;
            bool quote = false;
            for (int i = 0; i < s.Length; i++)
            {
                char ch = s[i];
                if (ch == '\'') quote = !quote;
                else if (!quote && ch == '[') depth++;
                else if (!quote && ch == ']') depth--;
                else if (!quote && depth == 0 && ch == ',') { parts.Add(s.Substring(start, i - start)); start = i + 1; }
            }
            parts.Add(s.Substring(start));
            return parts;
        }

        public void Dispose() { }
    }

    public sealed class OleDbDataAdapter
    {
        public OleDbCommand SelectCommand { get; set; }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }

        // Like the real adapter: opens the connection when it is closed, and closes it again afterwards.
        public int Fill(DataTable dt)
        {
            OleDbConnection cn = SelectCommand.Connection;
            bool opened = cn.State != ConnectionState.Open;
            if (opened) cn.Open();
            try { return SelectCommand.Fill(dt); }
            finally { if (opened) cn.Close(); }
        }
    }
}
