// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the ruler beside the editor.
using System.Drawing;
using System.Windows.Forms;

namespace TXTextControl
{
    public class RulerBar : Control
    {
        private RulerBarAlignment m_Alignment;
        private RulerBarScaleUnit m_ScaleUnit = RulerBarScaleUnit.Centimeter;

        public RulerBar() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); BackColor = SystemColors.Control; }

        public RulerBarAlignment Alignment { get { return m_Alignment; } set { m_Alignment = value; Invalidate(); } }
        public RulerBarScaleUnit ScaleUnit { get { return m_ScaleUnit; } set { m_ScaleUnit = value; Invalidate(); } }

        /// <summary>
        /// Only paints a scale in this stub: ticks every quarter unit, longer and numbered at each
        /// whole centimetre or inch. The library's ruler also shows and edits its editor's indents
        /// and tabs.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            bool vertical = m_Alignment == RulerBarAlignment.Vertical;
            float unit = (m_ScaleUnit == RulerBarScaleUnit.Inch ? 1f : 1f / 2.54f) * e.Graphics.DpiX;
            int length = vertical ? Height : Width, depth = vertical ? Width : Height;
            int n = 0;
            for (float p = 0; p < length; p += unit / 4, n++)
            {
                int tick = n % 4 == 0 ? depth / 2 : depth / 5;
                if (vertical) e.Graphics.DrawLine(SystemPens.ControlDark, depth - tick, p, depth, p);
                else e.Graphics.DrawLine(SystemPens.ControlDark, p, depth - tick, p, depth);
                if (n % 4 == 0 && n > 0)
                {
                    string s = (n / 4).ToString();
                    if (vertical) e.Graphics.DrawString(s, Font, SystemBrushes.ControlText, 1, p + 1);
                    else e.Graphics.DrawString(s, Font, SystemBrushes.ControlText, p + 1, 1);
                }
            }
        }
    }
}
