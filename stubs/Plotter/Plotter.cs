// STAND-IN for the outside chart control Slepov.WinForms.Plotter (016's VOX settings draw the
// channel's variance and average with it): a control that keeps the values given to Add and draws
// them, scaled between Min and Max, as a line in its ForeColor, the newest value at the right edge.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Slepov.WinForms
{
    public class Plotter : Control
    {
        readonly List<float> m_values = new List<float>();

        public float Min { get; set; }
        public float Max { get; set; } = 100f;

        /// <summary>The values kept (as many as the control is wide in pixels).</summary>
        public IList<float> Values { get { return m_values.AsReadOnly(); } }

        public Plotter()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        public void Add(float value)
        {
            m_values.Add(value);
            int keep = Math.Max(2, Width);
            if (m_values.Count > keep) m_values.RemoveRange(0, m_values.Count - keep);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(BackColor);
            if (m_values.Count < 2 || Max <= Min) return;
            var pts = new PointF[m_values.Count];
            int x0 = Width - m_values.Count;
            for (int i = 0; i < m_values.Count; i++)
            {
                float v = Math.Max(Min, Math.Min(Max, m_values[i]));
                pts[i] = new PointF(x0 + i, (Height - 1) - (v - Min) * (Height - 1) / (Max - Min));
            }
            using (var pen = new Pen(ForeColor)) e.Graphics.DrawLines(pen, pts);
        }
    }
}
