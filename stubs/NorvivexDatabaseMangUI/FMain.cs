// Stand-in for the outside NorvivexDatabaseMangUI window: shows the rows that the filter picks
// (Add: call rows of OfflineCallInfo by CallID; Message: call-center messages by MessageId).
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace NorvivexDatabaseMangUI
{
    public class FMain : Form
    {
        public enum eType { Add, Message }
        public DataTable Rows { get; private set; }

        public FMain(string connectionString, string filter, eType type)
        {
            Text = type == eType.Message ? "Call-center messages" : "Records";
            string table = type == eType.Message ? "CallCenterMessage" : "OfflineCallInfo";
            Rows = new DataTable();
            using (var cn = new SqlConnection(connectionString))
            using (var da = new SqlDataAdapter("SELECT * FROM " + table + (string.IsNullOrEmpty(filter) ? "" : " WHERE " + filter), cn))
                da.Fill(Rows);
            Controls.Add(new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, DataSource = Rows });
            Width = 700; Height = 400;
        }
    }
}
