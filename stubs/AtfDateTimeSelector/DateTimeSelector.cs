// Stand-in for the outside Atf.UI.DateTimeSelector control (a date picker). Only what 017 calls:
// a control with Value and Text; it is the plain WinForms DateTimePicker.
namespace Atf.UI
{
    public class DateTimeSelector : System.Windows.Forms.DateTimePicker
    {
        public DateTimeSelector()
        {
            Format = System.Windows.Forms.DateTimePickerFormat.Short;
        }
    }
}
