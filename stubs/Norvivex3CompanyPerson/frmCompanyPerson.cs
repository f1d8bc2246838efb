// Stand-in for the outside Norvivex3CompanyPerson phone-book window: it is opened with the numbers
// of a call and shows them, so the user can see and copy them.
using System.Collections.Generic;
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
            Controls.Add(lst);
            Width = 300; Height = 260;
        }
    }
}
