// Stand-in for the outside PELRAVELNorvivexCoDBMng library: reads a general setting (archive or
// record server name, user, password, path) from TF_GeneralSetting by its kind (TFPointer) and
// Sequence. The library's own cipher for "encrypted" values isn't known here, so those values are
// read as they are stored (frm_TF_GeneralSetting edits them as plain text).
using System;
using System.Data.SqlClient;

namespace PELRAVELNorvivexCoDBMng
{
    public class clsGeneralSetting
    {
        private readonly string _conn;
        public clsGeneralSetting(string connectionString) { _conn = connectionString; }

        public string GetStrValue_WithoutEncription(string tfPointer, int sequence)
        {
            using (var cn = new SqlConnection(_conn))
            using (var cm = new SqlCommand("SELECT strValue FROM TF_GeneralSetting WHERE TFPointer = @p AND [Sequence] = @s", cn))
            {
                cm.Parameters.AddWithValue("@p", tfPointer);
                cm.Parameters.AddWithValue("@s", sequence);
                cn.Open();
                object o = cm.ExecuteScalar();
                return o == null || o == DBNull.Value ? "" : o.ToString().Trim();
            }
        }

        public string GetStrValue_WithEncription(string tfPointer, int sequence)
        {
            return GetStrValue_WithoutEncription(tfPointer, sequence);
        }
    }
}
