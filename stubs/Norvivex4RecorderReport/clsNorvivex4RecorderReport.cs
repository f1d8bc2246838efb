// Stand-in for the outside Norvivex4RecorderReport: Main runs the given query and puts a per-recorder,
// per-channel count of the calls into ReportForm; a query with a UserName column (the users' usage)
// gives a count per user.
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;

namespace Norvivex4RecorderReport
{
    public class clsNorvivex4RecorderReport
    {
        public Form ReportForm { get; private set; }
        public DataTable Report { get; private set; }

        public void Main(string connectionString, int userId, string password, string sql)
        {
            var rows = new DataTable();
            using (var cn = new SqlConnection(connectionString))
            using (var da = new SqlDataAdapter(sql, cn)) da.Fill(rows);
            Report = new DataTable();
            Report.Columns.Add("Recorder"); Report.Columns.Add("Card"); Report.Columns.Add("Channel");
            Report.Columns.Add("Calls", typeof(int));
            string Col(string n) { return rows.Columns.Contains(n) ? n : null; }
            string rc = Col("RecordServer") ?? Col("Recorder"), cc = Col("CardNum") ?? Col("Card"), ch = Col("ChannelNum") ?? Col("Channel");
            if (rows.Columns.Contains("UserName"))
            {
                Report = new DataTable();
                Report.Columns.Add("User"); Report.Columns.Add("Actions", typeof(int));
                foreach (var g in rows.AsEnumerable().GroupBy(r => r["UserName"].ToString()))
                    Report.Rows.Add(g.Key, g.Count());
            }
            else
            foreach (var g in rows.AsEnumerable().GroupBy(r => new {
                R = rc == null ? "" : r[rc].ToString(), C = cc == null ? "" : r[cc].ToString(), H = ch == null ? "" : r[ch].ToString() }))
                Report.Rows.Add(g.Key.R, g.Key.C, g.Key.H, g.Count());
            ReportForm = new Form { Text = "Records status report", Width = 600, Height = 400 };
            ReportForm.Controls.Add(new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, DataSource = Report });
        }
    }
}
