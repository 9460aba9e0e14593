// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the selection of a
// TextControl (or of a header/footer). Positions count a line end as two characters, as in Text.
using System;
using System.Drawing;

namespace TXTextControl
{
    public class Selection
    {
        private readonly TextControl m_Owner;
        internal Selection(TextControl owner) { m_Owner = owner; }
        private System.Windows.Forms.RichTextBox Box { get { return m_Owner.Box; } }

        public int Start
        {
            get { return m_Owner.FromBox(Box.SelectionStart); }
            set { int len = Length; m_Owner.Select(value, len); }
        }

        public int Length
        {
            get { return m_Owner.FromBox(Box.SelectionStart + m_Owner.BoxSelectionLength) - m_Owner.FromBox(Box.SelectionStart); }
            set { m_Owner.Select(Start, value); }
        }

        /// <summary>The selected text; setting it replaces the selection (an empty string deletes it).</summary>
        public string Text
        {
            get { return Box.SelectedText.Replace("\r\n", "\n").Replace("\n", "\r\n"); }
            set { m_Owner.ReplaceSelection(value ?? ""); }
        }

        public bool Bold { get { return Style(FontStyle.Bold); } set { SetStyle(FontStyle.Bold, value); } }
        public bool Italic { get { return Style(FontStyle.Italic); } set { SetStyle(FontStyle.Italic, value); } }
        public bool Strikeout { get { return Style(FontStyle.Strikeout); } set { SetStyle(FontStyle.Strikeout, value); } }

        public FontUnderlineStyle Underline
        {
            get { return Style(FontStyle.Underline) ? FontUnderlineStyle.Single : FontUnderlineStyle.None; }
            set { SetStyle(FontStyle.Underline, value != FontUnderlineStyle.None); }
        }

        public string FontName
        {
            get { return m_Owner.DocumentFontName(m_Owner.SelectionStartFont().Name); }
            set { if (!string.IsNullOrEmpty(value)) m_Owner.ApplyFont(f => new Font(value, f.Size, f.Style)); m_Owner.RememberFontName(value); }
        }

        /// <summary>Twips (points * 20).</summary>
        public int FontSize
        {
            get { return (int)Math.Round(m_Owner.SelectionStartFont().SizeInPoints * 20); }
            set { if (value > 0) m_Owner.ApplyFont(f => new Font(f.FontFamily, value / 20f, f.Style)); }
        }

        public Color ForeColor
        {
            get { return Box.SelectionColor; }
            set { Box.SelectionColor = value; m_Owner.OnEdited(); }
        }

        /// <summary>Text background (the program's search highlight); not written into the RTF, so it does not
        /// count as a change of the document.</summary>
        public Color TextBackColor
        {
            get { return Box.SelectionBackColor; }
            set { Box.SelectionBackColor = value; }
        }

        /// <summary>Name of the formatting style; setting it applies the style's character format.</summary>
        public string FormattingStyle
        {
            get { return m_Owner.CurrentStyleName; }
            set { m_Owner.ApplyStyle(value); }
        }

        /// <summary>The list format of the paragraph at the caret; setting it formats every paragraph of the selection.</summary>
        public ListFormat ListFormat
        {
            get { Paragraph p = m_Owner.ParagraphAt(Box.SelectionStart); return p != null ? p.List.Copy() : new ListFormat(); }
            set { if (value != null) { Box.SelectionBullet = value.Type != 0; m_Owner.ChangeParagraphs(p => p.List = value.Copy()); } }
        }

        /// <summary>The format of the paragraph at the caret; setting it formats every paragraph of the selection
        /// (the RichTextBox shows the alignment, justified as left, and, where it can, the indents).</summary>
        public ParagraphFormat ParagraphFormat
        {
            get
            {
                Paragraph p = m_Owner.ParagraphAt(Box.SelectionStart);
                ParagraphFormat f = p != null ? p.Format.Copy() : new ParagraphFormat();
                if (f.Alignment != 3) f.Alignment = (int)Box.SelectionAlignment;
                return f;
            }
            set
            {
                if (value == null) return;
                Box.SelectionAlignment = value.Alignment >= 0 && value.Alignment <= 2 ? (System.Windows.Forms.HorizontalAlignment)value.Alignment : System.Windows.Forms.HorizontalAlignment.Left;
                Box.SelectionIndent = (value.LeftIndent - value.HangingIndent) / 15;
                Box.SelectionRightIndent = value.RightIndent / 15;
                Box.SelectionHangingIndent = value.HangingIndent / 15;
                m_Owner.ChangeParagraphs(p => p.Format = value.Copy());
            }
        }

        private bool Style(FontStyle s) { return (m_Owner.SelectionStartFont().Style & s) != 0; }

        private void SetStyle(FontStyle s, bool on) { m_Owner.ApplyFont(f => new Font(f, on ? f.Style | s : f.Style & ~s)); }
    }
}
