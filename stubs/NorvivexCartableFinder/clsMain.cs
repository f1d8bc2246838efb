// Stand-in for the outside NorvivexCartableFinder library: files a call into a cartable by adding
// the cartable id to the call row's SecurityCartablId list ("|3|7|") in the call table that the
// records list shows (its monthly table, or OfflineCallInfo for the current month).
using System;
using System.Data.SqlClient;

namespace NorvivexCartableFinder
{
    public static class clsMain
    {
        public static string TableFor(string activeTable)
        {
            string t = (activeTable ?? "").Trim().ToUpperInvariant();
            if (t.Length == 0 || t.Contains("LAST") || t.Contains("\u0645\u0627\u0647 \u062C\u0627\u0631\u064A")) return "OfflineCallInfo";
            foreach (char c in t) if (!char.IsLetterOrDigit(c) && c != '_') return "OfflineCallInfo";
            return "OfflineCallInfo_" + t;
        }

        public static bool AddToCartable(string connectionString, string activeTable, string callId, int cartableId)
        {
            string table = TableFor(activeTable);
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                string cur;
                using (var cm = new SqlCommand("SELECT SecurityCartablId FROM " + table + " WHERE CallId = @CallId", cn))
                {
                    cm.Parameters.AddWithValue("@CallId", callId);
                    object o = cm.ExecuteScalar();
                    if (o == null) return false;
                    cur = o == DBNull.Value ? "" : o.ToString().Trim();
                }
                string id = cartableId.ToString();
                if (cur.Length == 0) cur = "|";
                if (!cur.EndsWith("|")) cur += "|";
                if (cur.Contains("|" + id + "|")) return true;
                using (var cm = new SqlCommand("UPDATE " + table + " SET SecurityCartablId = @Ids WHERE CallId = @CallId", cn))
                {
                    cm.Parameters.AddWithValue("@Ids", cur + id + "|");
                    cm.Parameters.AddWithValue("@CallId", callId);
                    return cm.ExecuteNonQuery() > 0;
                }
            }
        }
    }
}
