// Stand-in for the commercial rich-text editor control (namespace TXTextControl): formatting styles and the
// list and paragraph formats of paragraphs and styles.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace TXTextControl
{
    /// <summary>A style and the character attributes it applies.</summary>
    public class FormattingStyle
    {
        internal FormattingStyle(string name) { Name = name; }
        public string Name { get; set; }
        /// <summary>RTF style sheet entry as read (written back unchanged until the style is changed).</summary>
        internal string RtfEntry;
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
    }

    public class InlineStyle : FormattingStyle
    {
        internal InlineStyle(string name) : base(name) { }
    }

    public class ParagraphStyle : FormattingStyle
    {
        public ParagraphStyle(string name) : base(name) { }
        public string FollowingStyle { get; set; } = "";
        public ListFormat ListFormat { get; } = new ListFormat();
        public ParagraphFormat ParagraphFormat { get; } = new ParagraphFormat();
    }

    /// <summary>Type 0 = no list, 1 = bullets, 2 = numbers.</summary>
    public class ListFormat
    {
        internal ListFormat Copy() { return (ListFormat)MemberwiseClone(); }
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

    /// <summary>Alignment: 0 left, 1 right, 2 centre, 3 justified; indents and distances in twips (HangingIndent:
    /// how far the first line starts left of the others); LineSpacing in percent.</summary>
    public class ParagraphFormat
    {
        internal ParagraphFormat Copy() { return (ParagraphFormat)MemberwiseClone(); }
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

    /// <summary>The format of one paragraph (the RichTextBox keeps only its alignment, not justified), anchored at
    /// the box position of the line end before it (-1 for the first paragraph).</summary>
    internal class Paragraph
    {
        internal int BoxPos;
        internal ParagraphFormat Format = new ParagraphFormat();
        internal ListFormat List = new ListFormat();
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
