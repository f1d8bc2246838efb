// Stand-in for the outside Norvivex4SCallCenterInfo viewer: Init keeps the connection and query,
// ActiveShow runs the query and shows its rows in a grid window.
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace Norvivex4SCallCenterInfo
{
    public class clNorvivex4SCallCenterInfo
    {
        private string _conn, _sql;
        private Form _form;
        public DataTable Rows { get; private set; }

        public void Init(string connectionString, int userId, string password, string sql)
        {
            _conn = connectionString; _sql = sql;
        }

        public void ActiveShow()
        {
            Rows = new DataTable();
            using (var cn = new SqlConnection(_conn))
            using (var da = new SqlDataAdapter(_sql, cn)) da.Fill(Rows);
            if (_form == null || _form.IsDisposed)
            {
                _form = new Form { Text = "Call center info", Width = 700, Height = 300 };
                _form.Controls.Add(new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, Name = "dgv" });
            }
            ((DataGridView)_form.Controls["dgv"]).DataSource = Rows;
            _form.Show();
            _form.Activate();
        }
    }
}
