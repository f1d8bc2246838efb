// Stand-in for the outside Norvivex3CompanyPerson phone-book window: it is opened with the numbers
// of a call and shows them, so the user can see and copy them. Opened with no numbers (the
// Company & Person menu) it lists the phone book: the companies and persons of tblIMS_CompanyPerson.
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace Norvivex3CompanyPerson
{
    public class frmCompanyPerson : Form
    {
        public List<string> Numbers { get; private set; }
        public frmCompanyPerson(string connectionString, int userId, string password, List<string> numbers)
        {
            Numbers = numbers ?? new List<string>();
            Text = "Company & person";
            var lst = new ListBox { Dock = DockStyle.Fill };
            foreach (var n in Numbers) if (!string.IsNullOrWhiteSpace(n)) lst.Items.Add(n.Trim());
            if (Numbers.Count == 0)
                using (var cn = new SqlConnection(connectionString))
                using (var cm = new SqlCommand("SELECT chName, chPFName FROM tblIMS_CompanyPerson WHERE bDelete = 0 OR bDelete IS NULL ORDER BY chName", cn))
                {
                    cn.Open();
                    using (var r = cm.ExecuteReader())
                        while (r.Read()) lst.Items.Add((r[0].ToString() + " " + r[1].ToString()).Trim());
                }
            Controls.Add(lst);
            Width = 300; Height = 260;
        }
    }
}
