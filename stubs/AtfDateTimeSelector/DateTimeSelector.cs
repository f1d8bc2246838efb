// Stand-in for the outside Atf.UI.DateTimeSelector control: a date picker whose Value is empty
// (null) until the user ticks and picks a date. Only what 017 calls: Value (DateTime?) and Text.
using System;

namespace Atf.UI
{
    public class DateTimeSelector : System.Windows.Forms.DateTimePicker
    {
        public DateTimeSelector()
        {
            Format = System.Windows.Forms.DateTimePickerFormat.Short;
            ShowCheckBox = true;
            Checked = false;
        }

        public new DateTime? Value
        {
            get { return Checked ? (DateTime?)base.Value : null; }
            set
            {
                if (value.HasValue) { base.Value = value.Value; Checked = true; }
                else Checked = false;
            }
        }
    }
}
