// Stand-in for the commercial rich-text editor control (namespace TXTextControl): formatting styles and the
// list and paragraph formats the program copies between documents.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace TXTextControl
{
    public class FormattingStyle
    {
        internal FormattingStyle(string name) { Name = name; }
        public string Name { get; set; }
        /// <summary>RTF style sheet entry as read (written back unchanged).</summary>
        internal string RtfEntry;
    }

    public class InlineStyle : FormattingStyle
    {
        internal InlineStyle(string name) : base(name) { }
    }

    public class ParagraphStyle : FormattingStyle
    {
        public ParagraphStyle(string name) : base(name) { }
        public int Baseline { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Strikeout { get; set; }
        public FontUnderlineStyle Underline { get; set; }
        public string FontName { get; set; } = "Arial";
        /// <summary>Twips.</summary>
        public int FontSize { get; set; } = 200;
        public Color ForeColor { get; set; } = Color.Black;
        public Color TextBackColor { get; set; } = Color.White;
        public string FollowingStyle { get; set; } = "";
        public ListFormat ListFormat { get; } = new ListFormat();
        public ParagraphFormat ParagraphFormat { get; } = new ParagraphFormat();
    }

    public class ListFormat
    {
        public char BulletCharacter { get; set; } = '\u2022';
        public int BulletSize { get; set; } = 100;
        public char CharAfterNumber { get; set; } = '.';
        public char CharBeforeNumber { get; set; }
        public int FirstNumber { get; set; } = 1;
        public char FormatCharacter { get; set; }
        public int HangingIndent { get; set; }
        public int LeftIndent { get; set; }
        public int Level { get; set; } = 1;
        public NumberFormat NumberFormat { get; set; } = NumberFormat.INumber;
        public bool RestartNumbering { get; set; }
        public int Type { get; set; }
    }

    public class ParagraphFormat
    {
        public int Alignment { get; set; }
        public int BottomDistance { get; set; }
        public int Frame { get; set; }
        public int FrameDistance { get; set; }
        public int FrameLineWidth { get; set; }
        public int FrameStyle { get; set; }
        public int HangingIndent { get; set; }
        public bool KeepLinesTogether { get; set; }
        public bool KeepWithNext { get; set; }
        public int LeftIndent { get; set; }
        public int LineSpacing { get; set; } = 100;
        public bool PageBreakBefore { get; set; }
        public int RightIndent { get; set; }
        public int[] TabPositions { get; set; } = new int[0];
        public int TopDistance { get; set; }
        public int WidowOrphanLines { get; set; }
    }

    public class ParagraphStyleCollection : IEnumerable
    {
        private readonly TextControl m_Owner;
        internal readonly List<ParagraphStyle> Items = new List<ParagraphStyle>();
        internal ParagraphStyleCollection(TextControl owner) { m_Owner = owner; }
        public bool Add(ParagraphStyle style)
        {
            if (style == null || Items.Exists(s => s.Name == style.Name)) return false;
            Items.Add(style);
            m_Owner.OnEdited();
            return true;
        }
        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    public class InlineStyleCollection : IEnumerable
    {
        internal readonly List<InlineStyle> Items = new List<InlineStyle>();
        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }
}
