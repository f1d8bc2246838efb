// Stand-in for the outside NorvivexDashboard window; 017 only declares it.
namespace NorvivexDashboard
{
    public class frmMain : System.Windows.Forms.Form
    {
        public frmMain() { Text = "Dashboard"; }
    }
}
