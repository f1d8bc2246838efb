// Stand-in for the outside FarsiLibrary: Persian week-day names, Latin -> Persian digits, and the
// month-view control that carries the Persian culture. Only what 017 calls.
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace FarsiLibrary.Utils
{
    public class PersianDate
    {
        public class PersianWeekDayNames
        {
            // Saturday first, as the Persian week starts.
            private readonly List<string> _names = new List<string> {
                "\u0634\u0646\u0628\u0647", "\u06CC\u06A9\u0634\u0646\u0628\u0647", "\u062F\u0648\u0634\u0646\u0628\u0647",
                "\u0633\u0647\u200C\u0634\u0646\u0628\u0647", "\u0686\u0647\u0627\u0631\u0634\u0646\u0628\u0647",
                "\u067E\u0646\u062C\u0634\u0646\u0628\u0647", "\u062C\u0645\u0639\u0647" };
            public static readonly PersianWeekDayNames Default = new PersianWeekDayNames();
            public string this[int index] { get { return _names[index]; } }
        }
    }

    public static class toFarsi
    {
        /// <summary>Replaces the Latin digits of s with the culture's native (Persian) digits.</summary>
        public static string Convert(string s, CultureInfo culture)
        {
            if (s == null) return null;
            string[] digits = culture != null ? culture.NumberFormat.NativeDigits : null;
            if (digits == null || digits.Length != 10 || digits[0] == "0")
                digits = new[] { "\u06F0", "\u06F1", "\u06F2", "\u06F3", "\u06F4", "\u06F5", "\u06F6", "\u06F7", "\u06F8", "\u06F9" };
            var sb = new StringBuilder(s.Length);
            foreach (char c in s) sb.Append(c >= '0' && c <= '9' ? digits[c - '0'] : c.ToString());
            return sb.ToString();
        }
        public static string Convert(string s) { return Convert(s, null); }
    }
}

namespace FarsiLibrary.Win.Controls
{
    public class FAMonthView : System.Windows.Forms.MonthCalendar
    {
        private CultureInfo _culture;
        public CultureInfo PersianCulture
        {
            get
            {
                if (_culture == null)
                {
                    try { _culture = new CultureInfo("fa-IR"); } catch { _culture = CultureInfo.InvariantCulture; }
                }
                return _culture;
            }
        }
    }
}
