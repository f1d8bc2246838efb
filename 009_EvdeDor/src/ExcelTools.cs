/*
 * Writes a DataTable to an Excel workbook and reads a worksheet back through the ACE OLE DB
 * provider, which treats the workbook as a database whose first row holds column names. Both
 * methods report failure through their return value (false or null) and put the exception text in
 * the shared static ErrorMessage, which is never cleared on success.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;

namespace EvdeDor
{

    public class ExcelTools
    {
        /// <summary>
        /// Set only in the catch blocks, so it keeps the last failure's text across later
        /// successful calls.
        /// </summary>
        public static string ErrorMessage;

        /// <summary>
        /// Write DataTable to Excel File
        /// </summary>
        public static bool WriteToExcel(DataTable dt, string fileName, string workSheet)
        {
            try
            {
                //Delete File if Exists
                if (File.Exists(fileName))
                    File.Delete(fileName);

                //Prepare CONNECTION String
                string cnStr = "Provider=Microsoft.ACE.OLEDB.12.0; " +
                    "Data Source=" + fileName +
                    "; Extended Properties=\"Excel 8.0;HDR=YES\"";

                OleDbConnection cn = new OleDbConnection(cnStr);

                //Create CREATE TABLE Query
                string query = string.Format("CREATE TABLE {0}(",
                    workSheet);
                foreach (DataColumn dc in dt.Columns)
                {
                    // Every column is declared MEMO, so all values are stored as text whatever
                    // their DataColumn type.
                    query += string.Format("[{0}] {1},",
                        dc.ColumnName, "MEMO");
                }
                // Drops the comma after the last column, e.g. "CREATE TABLE S([A] MEMO,[B] MEMO,"
                // becomes "...[B] MEMO" before ")" is appended.
                query = query.Remove(query.Length - 1, 1);
                query += ")";

                OleDbCommand cmd = new OleDbCommand(query, cn);

                //Create EXCEL WorkSheet
                cn.Open();
                cmd.ExecuteNonQuery();
                foreach (DataRow dr in dt.Rows)
                {
                    //Prepare INSERT INTO/VALUES Query
                    query = string.Format("INSERT INTO {0} VALUES(",
                        workSheet);

                    // One command is reused for every row, so the previous row's parameters are
                    // cleared before one positional "?" parameter is added per column, in column
                    // order.
                    cmd.Parameters.Clear();
                    foreach (DataColumn dc in dt.Columns)
                    {
                        query += "?,";
                        // ToString turns DBNull into an empty string.
                        cmd.Parameters.Add("?", OleDbType.LongVarWChar).Value = dr[dc].ToString();
                    }
                    query = query.Remove(query.Length - 1, 1);
                    cmd.CommandText = query + ")";

                    cmd.ExecuteNonQuery();
                }
                cn.Close();
            }
            catch (Exception Ex)
            {
                ErrorMessage = Ex.Message;
                return false;
            }

            //Ran Okay
            return true;
        }

        /// <summary>
        /// Read from Excel
        /// </summary>
        public static DataTable ReadFromExcel(string fileName, string workSheet)
        {
            var dt = new DataTable();
            // A missing file returns null without setting ErrorMessage, unlike the failures caught
            // below.
            if (!File.Exists(fileName))
            {
                return null;
            }
            try
            {
                //Prepare CONNECTION String
                string cnStr = "Provider=Microsoft.ACE.OLEDB.12.0; " +
                    "Data Source=" + fileName +
                    "; Extended Properties=\"Excel 8.0;HDR=YES\"";

                OleDbConnection cn = new OleDbConnection(cnStr);

                var cmd = new OleDbCommand("SELECT * FROM [" + workSheet + "]", cn);
                var da = new OleDbDataAdapter(cmd);

                // Fill opens and closes the connection itself, so no explicit Open is needed.
                da.Fill(dt);

                return dt;
            }
            catch (Exception Ex)
            {
                ErrorMessage = Ex.Message;
                return null;
            }
        }
    }
}
