// Stand-in for the commercial rich-text editor control (namespace TXTextControl): tables, lines, text frames.
// A table is a block of paragraphs (one per row) whose cells are separated by tabs; Save writes it as an
// RTF table and Load reads RTF tables back into this form.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace TXTextControl
{
    public class Table
    {
        internal TextControl Owner;
        internal int BoxStart;
        internal int RowCount;
        internal List<int> Widths = new List<int>();

        public TableColumnCollection Columns { get { return new TableColumnCollection(this); } }
        public TableRowCollection Rows { get { return new TableRowCollection(this); } }
        public TableCollection NestedTables { get { return new TableCollection(null); } }

        public IEnumerable Cells { get { return Owner.TableCells(this); } }

        /// <summary>Selects the whole table.</summary>
        public void Select() { int s, e; Owner.TableRange(this, out s, out e); Owner.Box.SelectionLength = 0; Owner.Box.Select(s, e - s); }
    }

    public class TableCell
    {
        internal TableCell(int start, int length, int column) { Start = start; Length = length; Column = column; }
        /// <summary>1-based text position, as TextField.Start.</summary>
        public int Start { get; }
        public int Length { get; }
        /// <summary>1-based.</summary>
        public int Column { get; }
    }

    public class TableColumn
    {
        private readonly Table m_Table; private readonly int m_Index;
        internal TableColumn(Table table, int index) { m_Table = table; m_Index = index; }
        /// <summary>Twips.</summary>
        public int Width
        {
            get { return m_Table.Widths[m_Index - 1]; }
            set { m_Table.Widths[m_Index - 1] = value; m_Table.Owner.OnEdited(); }
        }
    }

    public class TableColumnCollection
    {
        private readonly Table m_Table;
        internal TableColumnCollection(Table table) { m_Table = table; }
        public int Count { get { return m_Table.Widths.Count; } }
        /// <summary>1-based.</summary>
        public TableColumn GetItem(int index) { return new TableColumn(m_Table, index); }
        /// <summary>Adds a column before or after the column at the caret.</summary>
        public bool Add(TableAddPosition position) { return m_Table.Owner.TableAddColumn(m_Table, position); }
        /// <summary>Removes the column at the caret.</summary>
        public bool Remove() { return m_Table.Owner.TableRemoveColumn(m_Table); }
    }

    public class TableRowCollection
    {
        private readonly Table m_Table;
        internal TableRowCollection(Table table) { m_Table = table; }
        public bool Add(TableAddPosition position, int count) { return m_Table.Owner.TableAddRows(m_Table, position, count); }
        /// <summary>Removes the selected rows (the row at the caret).</summary>
        public bool Remove() { return m_Table.Owner.TableRemoveRows(m_Table); }
    }

    public class TableCollection
    {
        private readonly TextControl m_Owner;
        internal readonly List<Table> Items = new List<Table>();
        internal TableCollection(TextControl owner) { m_Owner = owner; }
        /// <summary>Inserts an empty table at the caret.</summary>
        public bool Add(int rows, int columns) { return m_Owner != null && m_Owner.TableAdd(rows, columns); }
        /// <summary>The table at the caret, or Nothing.</summary>
        public Table GetItem() { return m_Owner == null ? null : m_Owner.TableAtCaret(); }
        public int Count { get { return Items.Count; } }
    }

    public class Line
    {
        internal Line(Rectangle bounds) { TextBounds = bounds; }
        /// <summary>Twips.</summary>
        public Rectangle TextBounds { get; }
    }

    public class LineCollection
    {
        private readonly TextControl m_Owner;
        internal LineCollection(TextControl owner) { m_Owner = owner; }
        /// <summary>The line holding the text position.</summary>
        public Line GetItem(int textPosition) { return m_Owner.LineAt(textPosition); }
    }

    public class TextFrame
    {
        /// <summary>Size in twips.</summary>
        public TextFrame(Size size) { Size = size; }
        public Size Size { get; set; }
        internal Point Location;
        internal int BoxPos;
        /// <summary>Shows the frame over the text and holds its (plain) text.</summary>
        internal readonly System.Windows.Forms.TextBox Box = new System.Windows.Forms.TextBox { Multiline = true, AcceptsReturn = true, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
    }

    public class TextFrameCollection
    {
        private readonly TextControl m_Owner;
        internal readonly List<TextFrame> Items = new List<TextFrame>();
        internal TextFrameCollection(TextControl owner) { m_Owner = owner; }
        /// <summary>Places an (empty) text frame at a location in twips.</summary>
        public bool Add(TextFrame textFrame, Point location, int textPosition, TextFrameInsertionMode insertionMode)
        {
            if (textFrame == null) return false;
            textFrame.Location = location;
            textFrame.BoxPos = m_Owner.ToBox(textPosition);
            Show(textFrame);
            m_Owner.OnEdited();
            return true;
        }

        /// <summary>Adds the frame and shows it over the text; typing in it changes the document.</summary>
        internal void Show(TextFrame frame)
        {
            Items.Add(frame);
            frame.Box.TextChanged += (s, e) => m_Owner.OnChanged();
            m_Owner.Controls.Add(frame.Box);
            frame.Box.BringToFront();
            Place();
        }

        /// <summary>Puts the frames where the mouse drew them: the program's location is the twips from the
        /// visible corner plus the scroll position, in page view less the left margin, and the top margin and 567.</summary>
        internal void Place()
        {
            Point scroll = m_Owner.ScrollLocation;
            bool page = m_Owner.ViewMode == ViewMode.PageView;
            foreach (TextFrame f in Items)
            {
                f.Box.Bounds = new Rectangle((f.Location.X - scroll.X) / 15 + (page ? (int)m_Owner.PageMargins.Left : 0),
                    (f.Location.Y - scroll.Y) / 15 + (page ? (int)m_Owner.PageMargins.Top + 567 / 15 : 0), f.Size.Width / 15, f.Size.Height / 15);
                f.Box.ReadOnly = m_Owner.Box.ReadOnly;
            }
        }
    }
}
