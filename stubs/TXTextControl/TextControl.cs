// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the editor itself.
// A plain Control holding a RichTextBox for the text and its character formatting; images, links,
// targets, tables, text frames, paragraph formats, headers/footers, styles and page settings are kept
// beside it and written into the RTF on save (RtfIO.cs). Text positions count a line end as two characters
// (Text has CRLF line ends).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace TXTextControl
{
    public class TextControl : Control
    {
        internal readonly RichTextBox Box;
        internal TextControl m_Parent;
        internal string m_sLoadedRtf;
        internal bool m_bModified = true;
        internal int m_iSuppress;
        private string m_sLastBoxText = "";
        private readonly Selection m_Selection;
        private PageMargins m_PageMargins = new PageMargins();
        private Size m_PageSize = new Size(827, 1169);
        private EditMode m_EditMode = EditMode.Edit;
        private int m_iZoomFactor = 100;
        /// <summary>The zoom the fonts in the box are scaled by (1 = 100 %; ShowZoom); new text comes in at 100 %
        /// and is shown at ZoomFactor, which stays from document to document.</summary>
        private float m_fShownZoom = 1;
        internal string CurrentStyleName = "";
        /// <summary>Paragraph formats beyond the RichTextBox's alignment (written by Save).</summary>
        internal readonly List<Paragraph> Paragraphs = new List<Paragraph>();
        /// <summary>The style sheet group of the loaded RTF (written back as read).</summary>
        internal string StyleSheet;
        /// <summary>Installed font name -> font name the document asked for.</summary>
        private readonly Dictionary<string, string> m_FontNames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public TextControl()
        {
            Box = new RichTextBox { Dock = DockStyle.Fill, BorderStyle = BorderStyle.None, HideSelection = false, DetectUrls = false, AcceptsTab = true, WordWrap = true };
            Controls.Add(Box);
            Box.TextChanged += Box_TextChanged;
            Box.MouseUp += Box_MouseUp;
            Box.VScroll += (s, e) => TextFrames.Place();
            // The control's own events report what happens in the text.
            // Ctrl+Z / Ctrl+Y take the way of Undo / Redo: Mono's RichTextBox does not repaint after its own;
            // Ctrl+V / Shift+Insert that of Paste, which puts the caret after the pasted text.
            Box.KeyDown += (s, e) =>
            {
                if (e.Control && (e.KeyCode == Keys.Z || e.KeyCode == Keys.Y)) { if (e.KeyCode == Keys.Z) Undo(); else Redo(); e.SuppressKeyPress = e.Handled = true; }
                if ((e.Control && e.KeyCode == Keys.V) || (e.Shift && e.KeyCode == Keys.Insert)) { Paste(); e.SuppressKeyPress = e.Handled = true; }
                OnKeyDown(e);
            };
            Box.KeyUp += (s, e) => OnKeyUp(e);
            Box.KeyPress += (s, e) => OnKeyPress(e);
            Box.MouseDown += (s, e) => OnMouseDown(e);
            Box.MouseMove += (s, e) => OnMouseMove(e);
            Box.MouseUp += (s, e) => OnMouseUp(e);
            // A right click on an image or text frame is reported as such (Box_MouseUp), not again as a click.
            Box.MouseClick += (s, e) => { if (e.Button != MouseButtons.Right || !IsObjectAt(Box.GetCharIndexFromPosition(e.Location))) OnMouseClick(e); };
            Box.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            Box.GotFocus += (s, e) => OnGotFocus(e);
            Box.LostFocus += (s, e) => OnLostFocus(e);
            Box.DragEnter += (s, e) => OnDragEnter(e);
            Box.DragOver += (s, e) => OnDragOver(e);
            Box.DragDrop += (s, e) => OnDragDrop(e);
            m_Selection = new Selection(this);
            Images = new ImageCollection(this);
            Tables = new TableCollection(this);
            Lines = new LineCollection(this);
            HypertextLinks = new HypertextLinkCollection(this);
            DocumentLinks = new DocumentLinkCollection(this);
            DocumentTargets = new DocumentTargetCollection(this);
            TextFrames = new TextFrameCollection(this);
            ParagraphStyles = new ParagraphStyleCollection(this);
            InlineStyles = new InlineStyleCollection();
            HeadersAndFooters = new HeaderFooterCollection(this);
            PageNumberFieldsInternal = new PageNumberFieldCollection(this);
            TextFieldsInternal = new TextFieldCollection(this);
        }

#region Properties
        public Selection Selection { get { return m_Selection; } }
        public ImageCollection Images { get; }
        public TableCollection Tables { get; }
        public LineCollection Lines { get; }
        public HypertextLinkCollection HypertextLinks { get; }
        public DocumentLinkCollection DocumentLinks { get; }
        public DocumentTargetCollection DocumentTargets { get; }
        public TextFrameCollection TextFrames { get; }
        public ParagraphStyleCollection ParagraphStyles { get; }
        public InlineStyleCollection InlineStyles { get; }
        public HeaderFooterCollection HeadersAndFooters { get; }
        internal PageNumberFieldCollection PageNumberFieldsInternal { get; }
        internal TextFieldCollection TextFieldsInternal { get; }

        public RulerBar RulerBar { get; set; }
        public RulerBar VerticalRulerBar { get; set; }
        private ViewMode m_ViewMode = ViewMode.PageView;
        public ViewMode ViewMode { get { return m_ViewMode; } set { m_ViewMode = value; HeadersAndFooters.Show(null); } }
        public bool ControlChars { get; set; }

        /// <summary>1/100 inch.</summary>
        public PageMargins PageMargins
        {
            get { return m_PageMargins; }
            set { if (value != null && !value.SameAs(m_PageMargins)) { m_PageMargins = value.Copy(); OnEdited(); } }
        }

        /// <summary>1/100 inch (A4 = 827 x 1169).</summary>
        public Size PageSize
        {
            get { return m_PageSize; }
            set { if (value != m_PageSize) { m_PageSize = value; OnEdited(); } }
        }

        public EditMode EditMode
        {
            get { return m_EditMode; }
            set { m_EditMode = value; Box.ReadOnly = value != EditMode.Edit; TextFrames.Place(); foreach (HeaderFooter h in HeadersAndFooters.Items) h.Content.EditMode = value; }
        }

        /// <summary>Percent.</summary>
        public int ZoomFactor
        {
            get { return m_iZoomFactor; }
            set { m_iZoomFactor = Math.Max(10, Math.Min(400, value)); ShowZoom(m_iZoomFactor / 100f); }
        }

        /// <summary>Number of pages the text fills on the page size (printing layout).</summary>
        public int Pages { get { return Math.Max(1, Printing.Paginate(this, null).Count); } }

        /// <summary>Scroll position in twips.</summary>
        public Point ScrollLocation
        {
            get
            {
                try { Point p = Box.GetPositionFromCharIndex(0); return new Point(Math.Max(0, -p.X) * 15, Math.Max(0, -p.Y) * 15); }
                catch (Exception) { return Point.Empty; }
            }
        }

        /// <summary>The plain text, with CRLF line ends.</summary>
        public override string Text
        {
            get { return Box == null ? base.Text : Box.Text.Replace("\r\n", "\n").Replace("\n", "\r\n"); }
            set
            {
                if (Box == null) { base.Text = value; return; }
                m_iSuppress++;
                try { ClearObjects(); Writable(() => Box.Text = Norm(value)); m_sLastBoxText = Box.Text; m_fShownZoom = 1; ShowZoom(m_iZoomFactor / 100f); }
                finally { m_iSuppress--; }
                OnEdited();
            }
        }
#endregion

#region Events
        /// <summary>Raised when the text was changed by typing or by the program (not by Load).</summary>
        public event EventHandler Changed;
        public event HeaderFooterEventHandler HeaderFooterActivated;
        public event ImageEventHandler ImageRightClicked;
        public event TextFrameEventHandler TextFrameRightClicked;
        public event DocumentLinkEventHandler DocumentLinkClicked;
        public event HypertextLinkEventHandler HypertextLinkClicked;

        internal void OnHeaderFooterActivated(HeaderFooter headerFooter)
        {
            HeaderFooterActivated?.Invoke(this, new HeaderFooterEventArgs(headerFooter));
        }

        private bool IsObjectAt(int p)
        {
            foreach (Image img in Images.Items) if (img.BoxPos == p || img.BoxPos == p + 1) return true;
            foreach (TextFrame f in TextFrames.Items) if (f.BoxPos == p) return true;
            return false;
        }

        // A click on a link (Ctrl+click while editing) follows it; a right click at an image position reports it.
        private void Box_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                int p = Box.GetCharIndexFromPosition(e.Location);
                if (e.Button == MouseButtons.Right)
                {
                    foreach (Image img in Images.Items) if (img.BoxPos == p || img.BoxPos == p + 1) { ImageRightClicked?.Invoke(this, new ImageEventArgs(img)); return; }
                    foreach (TextFrame f in TextFrames.Items) if (f.BoxPos == p) { TextFrameRightClicked?.Invoke(this, new TextFrameEventArgs(f)); return; }
                    return;
                }
                if (e.Button != MouseButtons.Left || BoxSelectionLength > 0) return;
                if (m_EditMode == EditMode.Edit && (ModifierKeys & Keys.Control) == 0) return;
                foreach (HypertextLink l in HypertextLinks.Items) if (p >= l.BoxStart && p < l.BoxEnd) { HypertextLinkClicked?.Invoke(this, new HypertextLinkEventArgs(l)); return; }
                foreach (DocumentLink l in DocumentLinks.Items) if (p >= l.BoxStart && p < l.BoxEnd) { DocumentLinkClicked?.Invoke(this, new DocumentLinkEventArgs(l)); return; }
            }
            catch (Exception) { }
        }
#endregion

#region Control
        /// <summary>A page wide: a never shown editor (the program's dummies) would otherwise wrap its text
        /// at zero width, which makes every change in Mono's RichTextBox very slow.</summary>
        protected override Size DefaultSize { get { return new Size(800, 600); } }

        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); Box.BackColor = BackColor; }
        protected override void OnCursorChanged(EventArgs e) { base.OnCursorChanged(e); Box.Cursor = Cursor; }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); Box.Font = Font; RememberFontName(Font.OriginalFontName ?? Font.Name); }
        protected override void OnGotFocus(EventArgs e) { if (!Box.Focused) Box.Focus(); base.OnGotFocus(e); }

        public override bool AllowDrop { get { return base.AllowDrop; } set { base.AllowDrop = value; Box.AllowDrop = value; } }

        public void Copy() { Box.Copy(); }
        public void Cut() { if (m_EditMode == EditMode.Edit) Box.Cut(); }
        /// <summary>Rich text goes in through SelectedRtf without the \par Mono's Copy writes at its end
        /// (its Paste would add that line end).</summary>
        public void Paste()
        {
            if (m_EditMode != EditMode.Edit) return;
            IDataObject data = Clipboard.GetDataObject();
            string rtf = data == null ? null : data.GetData(DataFormats.Rtf) as string;
            if (rtf == null) { Box.Paste(); return; }
            // The caret goes right after the pasted text (Mono leaves it elsewhere).
            int rest = Box.TextLength - Box.SelectionStart - BoxSelectionLength;
            Box.SelectedRtf = System.Text.RegularExpressions.Regex.Replace(rtf, @"\\par\s*\}\s*$", "}");
            Box.Select(Box.TextLength - rest, 0);
        }
        // Mono's RichTextBox does not repaint after them.
        public void Undo() { if (m_EditMode == EditMode.Edit && Box.CanUndo) { Box.Undo(); Box.Invalidate(); } }
        public void Redo() { if (m_EditMode == EditMode.Edit && Box.CanRedo) { Box.Redo(); Box.Invalidate(); } }
        public void SelectAll() { Box.SelectAll(); }
#endregion

#region Positions
        /// <summary>Length of the selection in RichTextBox positions (Mono's SelectionLength counts a line end as two).</summary>
        internal int BoxSelectionLength { get { return Box.SelectedText.Length; } }

        internal static string Norm(string s) { return (s ?? "").Replace("\r\n", "\n").Replace('\r', '\n'); }

        /// <summary>Text position (CRLF counted as two) -> RichTextBox position.</summary>
        internal int ToBox(int position)
        {
            string s = Box.Text;
            int r = 0, t = 0;
            while (r < s.Length && t < position) { t += s[r] == '\n' ? 2 : 1; r++; }
            return r;
        }

        /// <summary>RichTextBox position -> text position.</summary>
        internal int FromBox(int boxPosition)
        {
            string s = Box.Text;
            int n = Math.Max(0, Math.Min(boxPosition, s.Length)), t = n;
            for (int i = 0; i < n; i++) if (s[i] == '\n') t++;
            return t;
        }

        internal string BoxRange(int start, int end)
        {
            string s = Box.Text;
            start = Math.Max(0, Math.Min(start, s.Length)); end = Math.Max(start, Math.Min(end, s.Length));
            return s.Substring(start, end - start).Replace("\n", "\r\n");
        }

        public void Select(int start, int length)
        {
            int s = ToBox(Math.Max(0, start));
            int e = ToBox(Math.Max(0, start) + Math.Max(0, length));
            Box.Select(s, Math.Max(0, e - s));
        }

        internal void ScrollToBox(int boxPosition)
        {
            Box.Select(Math.Min(boxPosition, Box.TextLength), 0);
            Box.ScrollToCaret();
        }

        /// <summary>Every anchored object, for shifting after a text change.</summary>
        private IEnumerable<TextField> AllFields()
        {
            foreach (var f in HypertextLinks.Items) yield return f;
            foreach (var f in DocumentLinks.Items) yield return f;
            foreach (var f in TextFieldsInternal.Items) yield return f;
            foreach (var f in PageNumberFieldsInternal.Items) yield return f;
        }

        private static int Shift(int pos, int at, int removed, int inserted)
        {
            if (pos >= at + removed) return pos + inserted - removed;
            if (pos > at) return at;
            return pos;
        }

        // Moves the anchored objects after the user (or the program) changed the text.
        private void Box_TextChanged(object sender, EventArgs e)
        {
            if (m_iSuppress > 0) return;
            string now = Box.Text, old = m_sLastBoxText;
            int p = 0, max = Math.Min(now.Length, old.Length);
            while (p < max && now[p] == old[p]) p++;
            int q = 0;
            while (q < max - p && now[now.Length - 1 - q] == old[old.Length - 1 - q]) q++;
            int removed = old.Length - p - q, inserted = now.Length - p - q;
            m_sLastBoxText = now;
            if (removed == 0 && inserted == 0) return;
            ShiftAnchors(p, removed, inserted);
            OnChanged();
        }

        internal void OnChanged()
        {
            OnEdited();
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Moves the anchors after a change at box position at; a field does not grow by text inserted at its edges.</summary>
        private void ShiftAnchors(int at, int removed, int inserted, TextField except = null)
        {
            foreach (TextField f in new List<TextField>(AllFields()))
            {
                if (f == except) continue;
                bool gone = removed > 0 && f.BoxStart >= at && f.BoxEnd <= at + removed;
                f.BoxStart = Shift(f.BoxStart, at, removed, inserted);
                f.BoxEnd = removed == 0 && f.BoxEnd == at ? f.BoxEnd : Math.Max(f.BoxStart, Shift(f.BoxEnd, at, removed, inserted));
                if (gone)
                {
                    HypertextLinks.Items.Remove(f as HypertextLink); DocumentLinks.Items.Remove(f as DocumentLink);
                    TextFieldsInternal.Items.Remove(f); PageNumberFieldsInternal.Items.Remove(f as PageNumberField);
                }
            }
            Images.Items.RemoveAll(i => removed > 0 && i.BoxPos > at && i.BoxPos < at + removed);
            foreach (Image i in Images.Items) i.BoxPos = Shift(i.BoxPos, at, removed, inserted);
            foreach (DocumentTarget t in DocumentTargets.Items) t.BoxPos = Shift(t.BoxPos, at, removed, inserted);
            foreach (TextFrame f in TextFrames.Items) f.BoxPos = Shift(f.BoxPos, at, removed, inserted);
            // Text typed at a table's start is in its first cell.
            foreach (Table t in Tables.Items) if (t.BoxStart != at) t.BoxStart = Shift(t.BoxStart, at, removed, inserted);
            // A paragraph whose line end before it is removed joins the one before; one split by new line ends
            // gives its format to the new paragraphs.
            Paragraphs.RemoveAll(x => x.BoxPos >= at && x.BoxPos < at + removed);
            foreach (Paragraph x in Paragraphs) x.BoxPos = Shift(x.BoxPos, at, removed, inserted);
            Paragraph split = Paragraphs.Count > 0 ? ParagraphAt(at) : null;
            string s = split != null ? Box.Text : "";
            for (int q = s.IndexOf('\n', Math.Min(at, s.Length)); q >= 0 && q < at + inserted; q = s.IndexOf('\n', q + 1))
                Paragraphs.Add(new Paragraph { BoxPos = q, Format = split.Format.Copy(), List = split.List.Copy() });
        }

        /// <summary>The format of the paragraph holding a box position, or null when it has none of its own.</summary>
        internal Paragraph ParagraphAt(int boxPosition)
        {
            string s = Box.Text;
            int before = boxPosition > 0 ? s.LastIndexOf('\n', Math.Min(boxPosition, s.Length) - 1) : -1;
            return Paragraphs.Find(x => x.BoxPos == before);
        }

        /// <summary>Changes the format of every paragraph of the selection.</summary>
        internal void ChangeParagraphs(Action<Paragraph> change)
        {
            string s = Box.Text;
            int start = Box.SelectionStart, end = start + BoxSelectionLength;
            int before = start > 0 ? s.LastIndexOf('\n', start - 1) : -1;
            do
            {
                Paragraph p = Paragraphs.Find(x => x.BoxPos == before);
                if (p == null) Paragraphs.Add(p = new Paragraph { BoxPos = before });
                change(p);
                before = s.IndexOf('\n', before + 1);
            } while (before >= 0 && before < end - 1);
            OnEdited();
        }

        internal void ClearObjects()
        {
            foreach (TextFrame f in TextFrames.Items) f.Box.Dispose();
            Paragraphs.Clear();
            Images.Items.Clear(); Tables.Items.Clear(); HypertextLinks.Items.Clear(); DocumentLinks.Items.Clear();
            DocumentTargets.Items.Clear(); TextFrames.Items.Clear(); TextFieldsInternal.Items.Clear(); PageNumberFieldsInternal.Items.Clear();
        }
#endregion

#region Editing
        /// <summary>Marks the document as changed: Save writes it anew instead of returning the loaded RTF.</summary>
        internal void OnEdited()
        {
            m_bModified = true;
            if (m_Parent != null) m_Parent.OnEdited();
        }

        /// <summary>Replaces the selection by text (LF or CRLF line ends); the caret ends after it.</summary>
        internal void ReplaceSelection(string text)
        {
            Writable(() => Box.SelectedText = Norm(text));
        }

        /// <summary>Inserts a field's text at the caret and anchors the field on it.</summary>
        internal void InsertField(TextField field)
        {
            string text = Norm(field.Text);
            int at = Box.SelectionStart;
            SuppressedEdit(() => { Box.Select(at, 0); Box.SelectedText = text; });
            ShiftAnchors(at, 0, text.Length, field);
            field.Owner = this;
            field.BoxStart = at;
            field.BoxEnd = at + text.Length;
            OnEdited();
        }

        internal void ReplaceBoxRange(TextField field, string text)
        {
            text = Norm(text);
            int selStart = Box.SelectionStart, selLength = BoxSelectionLength;
            int at = field.BoxStart, removed = field.BoxEnd - field.BoxStart;
            SuppressedEdit(() => { Box.Select(at, removed); Box.SelectedText = text; });
            ShiftAnchors(at, removed, text.Length, field);
            field.BoxStart = at;
            field.BoxEnd = at + text.Length;
            Box.Select(Math.Min(selStart, Box.TextLength), 0);
            if (selLength > 0) Box.Select(Box.SelectionStart, Math.Min(selLength, Box.TextLength - Box.SelectionStart));
            OnEdited();
        }

        /// <summary>Font at the start of the selection (Mono reports no reliable font for a range over line ends;
        /// at a caret it reads the length of an earlier selection, which fails on an empty last line, so that is reset).</summary>
        internal Font SelectionStartFont()
        {
            int start = Box.SelectionStart, length = BoxSelectionLength;
            if (length == 0) { Box.SelectionLength = 0; return Unzoomed(Box.SelectionFont ?? Box.Font); }
            string text = Box.Text;
            int i = start;
            while (i < start + length - 1 && i < text.Length && text[i] == '\n') i++;
            Box.Select(i, 1);
            Font f = Box.SelectionFont ?? Box.Font;
            Box.Select(start, length);
            return Unzoomed(f);
        }

        /// <summary>Changes the font of every run in the selection (keeping what the change does not touch);
        /// a long selection (over 2000 characters) gets the changed font of its first character.</summary>
        internal void ApplyFont(Func<Font, Font> change)
        {
            int start = Box.SelectionStart, length = BoxSelectionLength;
            if (length == 0 || length > 2000)
            {
                Box.SelectionFont = Zoomed(change(SelectionStartFont()));
                OnEdited();
                return;
            }
            string text = Box.Text;
            int end = Math.Min(start + length, text.Length), i = start;
            while (i < end)
            {
                Box.Select(i, 1);
                Font f = Box.SelectionFont ?? Box.Font;
                int j = i + 1;
                while (j < end)
                {
                    if (text[j] != '\n') { Box.Select(j, 1); Font g = Box.SelectionFont; if (g == null || !g.Equals(f)) break; }
                    j++;
                }
                // Under Mono a run ending at a line end also formats the first character of the next line.
                int k = j;
                while (k > i && text[k - 1] == '\n') k--;
                if (k > i) { Box.Select(i, k - i); Box.SelectionFont = Zoomed(change(Unzoomed(f))); }
                i = j;
            }
            Box.Select(start, length);
            OnEdited();
        }

        /// <summary>Shows the text at a zoom (1 = 100 %): Mono's RichTextBox does not draw its ZoomFactor, so the font of
        /// every run of its document (Mono's line tags) is scaled and the text laid out anew. Fonts are read, set and
        /// saved without the zoom (Unzoomed, Zoomed, SaveAtFullSize).</summary>
        private void ShowZoom(float zoom)
        {
            const System.Reflection.BindingFlags member = System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            System.Reflection.FieldInfo documentField = typeof(TextBoxBase).GetField("document", member);
            // A RichTextBox that draws its ZoomFactor (not Mono's) shows the zoom itself.
            if (documentField == null) { Box.ZoomFactor = zoom; return; }
            if (zoom == m_fShownZoom) return;
            object document = documentField.GetValue(Box);
            Type line = typeof(TextBoxBase).Assembly.GetType("System.Windows.Forms.Line"), tag = typeof(TextBoxBase).Assembly.GetType("System.Windows.Forms.LineTag");
            System.Reflection.PropertyInfo font = tag.GetProperty("Font", member), next = tag.GetProperty("Next", member);
            int lines = (int)document.GetType().GetProperty("Lines", member).GetValue(document, null);
            for (int n = 1; n <= lines; n++)
            {
                object first = line.GetField("tags", member).GetValue(document.GetType().GetMethod("GetLine", member).Invoke(document, new object[] { n }));
                for (object t = first; t != null; t = next.GetValue(t, null))
                {
                    Font f = Unzoomed((Font)font.GetValue(t, null));
                    font.SetValue(t, new Font(f.FontFamily, f.Size * zoom, f.Style), null);
                }
            }
            m_fShownZoom = zoom;
            typeof(TextBoxBase).GetMethod("CalculateDocument", member).Invoke(Box, null);
            Box.Invalidate();
        }

        /// <summary>A font of the box without the zoom, and with it.</summary>
        private Font Unzoomed(Font f) { return m_fShownZoom == 1 ? f : new Font(f.FontFamily, (float)Math.Round(f.Size / m_fShownZoom, 2), f.Style); }
        private Font Zoomed(Font f) { return m_fShownZoom == 1 ? f : new Font(f.FontFamily, f.Size * m_fShownZoom, f.Style); }

        /// <summary>Writes the RTF from the fonts at 100 %, then shows the zoom again.</summary>
        private string SaveAtFullSize(SaveSettings settings, bool toFile)
        {
            float zoom = m_fShownZoom;
            ShowZoom(1);
            try { return RtfIO.Save(this, settings, toFile); }
            finally { ShowZoom(zoom); }
        }

        internal void RememberFontName(string name)
        {
            try { using (var f = new Font(name, 10)) if (!m_FontNames.ContainsKey(f.Name)) m_FontNames[f.Name] = name; } catch (Exception) { }
        }

        /// <summary>The font name the document uses for an installed font that stands in for it.</summary>
        internal string DocumentFontName(string installed)
        {
            string s;
            if (m_FontNames.TryGetValue(installed, out s)) return s;
            return m_Parent != null ? m_Parent.DocumentFontName(installed) : installed;
        }

        internal void ApplyStyle(string name)
        {
            CurrentStyleName = name ?? "";
            FormattingStyle style = (FormattingStyle)ParagraphStyles.Items.Find(s => s.Name == name) ?? InlineStyles.Items.Find(s => s.Name == name);
            if (style == null) return;
            // A paragraph style formats the whole paragraphs of the selection (or the caret's); the selection stays.
            int start = Box.SelectionStart, length = BoxSelectionLength;
            string text = Box.Text;
            int a = start > 0 ? text.LastIndexOf('\n', start - 1) + 1 : 0, b = text.IndexOf('\n', Math.Max(start, start + length - 1));
            if (style is ParagraphStyle) Box.Select(a, (b < 0 ? text.Length : b) - a);
            ApplyFont(f => new Font(style.FontName, style.FontSize > 0 ? style.FontSize / 20f : f.Size,
                (style.Bold ? FontStyle.Bold : 0) | (style.Italic ? FontStyle.Italic : 0) | (style.Strikeout ? FontStyle.Strikeout : 0) |
                (style.Underline != FontUnderlineStyle.None ? FontStyle.Underline : 0)));
            RememberFontName(style.FontName);
            Box.SelectionColor = style.ForeColor;
            Box.Select(start, length);
        }

        /// <summary>Finds text from a text position; selects the hit and returns its position, or -1.</summary>
        public int Find(string text, int start, FindOptions options)
        {
            string all = Text;
            if (string.IsNullOrEmpty(text) || start < 0 || start > all.Length) return -1;
            int p = all.IndexOf(text, start, (options & FindOptions.MatchCase) != 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase);
            if (p < 0) return -1;
            Select(p, text.Length);
            return p;
        }
#endregion

#region Tables
        /// <summary>Paragraph ranges (box positions, without the line end) of the table's rows.</summary>
        internal List<int[]> TableRows(Table t)
        {
            var rows = new List<int[]>();
            string s = Box.Text;
            int p = Math.Min(t.BoxStart, s.Length);
            for (int r = 0; r < t.RowCount && p <= s.Length; r++)
            {
                int e = s.IndexOf('\n', p);
                if (e < 0) e = s.Length;
                rows.Add(new[] { p, e });
                p = e + 1;
            }
            return rows;
        }

        internal void TableRange(Table t, out int start, out int end)
        {
            var rows = TableRows(t);
            start = t.BoxStart;
            end = rows.Count == 0 ? start : Math.Min(rows[rows.Count - 1][1] + 1, Box.TextLength);
        }

        internal IEnumerable<TableCell> TableCells(Table t)
        {
            string s = Box.Text;
            var cells = new List<TableCell>();
            var rows = TableRows(t);
            for (int r = 0; r < rows.Count; r++)
            {
                int c = 1, p = rows[r][0];
                while (true)
                {
                    int e = s.IndexOf('\t', p, rows[r][1] - p);
                    int end = e < 0 ? rows[r][1] : e;
                    cells.Add(new TableCell(FromBox(p) + 1, FromBox(end) - FromBox(p), c++));
                    if (e < 0) break;
                    p = e + 1;
                }
            }
            return cells;
        }

        internal Table TableAtCaret()
        {
            int p = Box.SelectionStart;
            foreach (Table t in Tables.Items)
            {
                int s, e; TableRange(t, out s, out e);
                if (p >= s && (p < e || (p == e && e == Box.TextLength))) return t;
            }
            return null;
        }

        private int CaretRow(Table t)
        {
            var rows = TableRows(t);
            int p = Box.SelectionStart;
            for (int r = 0; r < rows.Count; r++) if (p <= rows[r][1]) return r;
            return rows.Count - 1;
        }

        private int CaretColumn(Table t)
        {
            var rows = TableRows(t);
            int r = CaretRow(t);
            if (r < 0) return 0;
            int n = 0;
            for (int i = rows[r][0]; i < Box.SelectionStart && i < rows[r][1]; i++) if (Box.Text[i] == '\t') n++;
            return n;
        }

        internal bool TableAdd(int rows, int columns)
        {
            if (rows < 1 || columns < 1) return false;
            int at = Box.SelectionStart;
            string s = Box.Text;
            string prefix = at > 0 && s[at - 1] != '\n' ? "\n" : "";
            var sb = new StringBuilder(prefix);
            for (int r = 0; r < rows; r++) sb.Append(new string('\t', columns - 1)).Append('\n');
            Box.Select(at, 0);
            Writable(() => Box.SelectedText = sb.ToString());
            var t = new Table { Owner = this, BoxStart = at + prefix.Length, RowCount = rows };
            for (int c = 0; c < columns; c++) t.Widths.Add(Math.Max(500, (int)((PageSize.Width - PageMargins.Left - PageMargins.Right) * 14.4 / columns)));
            Tables.Items.Add(t);
            Box.Select(t.BoxStart, 0);
            OnEdited();
            return true;
        }

        private void RewriteRows(Table t, Func<List<string>, List<string>> change)
        {
            int s, e, caret = Box.SelectionStart; TableRange(t, out s, out e);
            var rows = new List<string>();
            foreach (int[] r in TableRows(t)) rows.Add(Box.Text.Substring(r[0], r[1] - r[0]));
            rows = change(rows);
            // Mono's Select would start from the length of an earlier selection (and may end up empty), so that is reset.
            Box.SelectionLength = 0;
            Box.Select(s, e - s);
            string text = rows.Count == 0 ? "" : string.Join("\n", rows) + "\n";
            Writable(() => Box.SelectedText = text);
            // The caret stays where it was, inside the table.
            Box.Select(Math.Max(s, Math.Min(caret, s + text.Length - 1)), 0);
            t.BoxStart = s;
            t.RowCount = rows.Count;
            if (rows.Count == 0) Tables.Items.Remove(t);
            OnEdited();
        }

        internal bool TableAddRows(Table t, TableAddPosition position, int count)
        {
            int r = CaretRow(t) + (position == TableAddPosition.After ? 1 : 0);
            RewriteRows(t, rows => { for (int i = 0; i < count; i++) rows.Insert(r, new string('\t', t.Widths.Count - 1)); return rows; });
            return true;
        }

        internal bool TableRemoveRows(Table t)
        {
            var all = TableRows(t);
            int first = 0, last = all.Count - 1;
            if (BoxSelectionLength == 0) { first = last = CaretRow(t); }
            else
            {
                int a = Box.SelectionStart, b = a + BoxSelectionLength;
                first = all.FindIndex(x => a <= x[1]); last = all.FindLastIndex(x => b > x[0]);
                if (first < 0) first = 0; if (last < first) last = first;
            }
            RewriteRows(t, rows => { rows.RemoveRange(first, last - first + 1); return rows; });
            return true;
        }

        internal bool TableAddColumn(Table t, TableAddPosition position)
        {
            int c = CaretColumn(t) + (position == TableAddPosition.After ? 1 : 0);
            t.Widths.Insert(Math.Min(c, t.Widths.Count), t.Widths.Count > 0 ? t.Widths[Math.Min(c, t.Widths.Count - 1)] : 1500);
            RewriteRows(t, rows => rows.ConvertAll(row => { var cells = new List<string>(row.Split('\t')); cells.Insert(Math.Min(c, cells.Count), ""); return string.Join("\t", cells); }));
            return true;
        }

        internal bool TableRemoveColumn(Table t)
        {
            int c = CaretColumn(t);
            if (t.Widths.Count <= 1) { RewriteRows(t, rows => new List<string>()); return true; }
            t.Widths.RemoveAt(Math.Min(c, t.Widths.Count - 1));
            RewriteRows(t, rows => rows.ConvertAll(row => { var cells = new List<string>(row.Split('\t')); if (c < cells.Count) cells.RemoveAt(c); return string.Join("\t", cells); }));
            return true;
        }

        /// <summary>The line holding a text position; bounds in twips.</summary>
        internal Line LineAt(int position)
        {
            string s = Box.Text;
            int p = ToBox(position);
            int a = p > 0 ? s.LastIndexOf('\n', Math.Min(p, s.Length) - 1) + 1 : 0;
            int b = s.IndexOf('\n', Math.Min(p, s.Length)); if (b < 0) b = s.Length;
            string line = s.Substring(a, b - a);
            int tab = line.IndexOf('\t');
            Size size;
            using (Graphics g = CreateGraphics()) size = TextRenderer.MeasureText(g, line.Substring(0, tab < 0 ? line.Length : tab), Box.Font);
            Point at = Point.Empty;
            try { at = Box.GetPositionFromCharIndex(a); } catch (Exception) { }
            return new Line(new Rectangle(at.X * 15, at.Y * 15, size.Width * 15, size.Height * 15));
        }
#endregion

#region Load and Save
        /// <summary>Loads a document from a string (RTF or plain text).</summary>
        public void Load(string text, StringStreamType type, LoadSettings settings)
        {
            if (type == StringStreamType.PlainText) { LoadPlain(text); return; }
            RtfIO.Load(this, text ?? "", settings ?? new LoadSettings());
            ShowZoom(m_iZoomFactor / 100f);
        }

        public void Load(string text, StringStreamType type) { Load(text, type, null); }

        /// <summary>Loads a file: RTF, MS Word (an RTF file), HTML or plain text.</summary>
        public void Load(string path, StreamType type, LoadSettings settings)
        {
            settings = settings ?? new LoadSettings();
            byte[] data = File.ReadAllBytes(RtfIO.FilePath(path));
            switch (type)
            {
                case StreamType.RichTextFormat:
                case StreamType.MSWord:
                    string rtf = Encoding.GetEncoding(1252).GetString(data);
                    if (!rtf.TrimStart().StartsWith("{\\rtf", StringComparison.Ordinal)) throw new NotSupportedException("Only RTF content can be read: " + path);
                    RtfIO.Load(this, rtf, settings);
                    break;
                case StreamType.HTMLFormat:
                    RtfIO.Load(this, HtmlIO.ToRtf(RtfIO.DecodeText(data)), settings);
                    break;
                case StreamType.PlainText:
                    LoadPlain(RtfIO.DecodeText(data));
                    settings.PageMargins = m_PageMargins.Copy(); settings.PageSize = m_PageSize;
                    break;
                default:
                    throw new NotSupportedException("Unknown file format: " + path);
            }
            ShowZoom(m_iZoomFactor / 100f);
        }

        private void LoadPlain(string text)
        {
            HeadersAndFooters.Remove(HeaderFooterType.All);
            Text = text;
            m_sLoadedRtf = null;
        }

        /// <summary>Saves the document into a string (RTF or plain text).</summary>
        public void Save(ref string text, StringStreamType type, SaveSettings settings)
        {
            if (type == StringStreamType.PlainText) { text = Text; return; }
            text = SaveAtFullSize(settings ?? new SaveSettings(), false);
        }

        /// <summary>Saves the document as a file: RTF, MS Word (as RTF), HTML, plain text or PDF.</summary>
        public void Save(string path, StreamType type, SaveSettings settings)
        {
            settings = settings ?? new SaveSettings();
            path = RtfIO.FilePath(path);
            switch (type)
            {
                case StreamType.RichTextFormat:
                case StreamType.MSWord:
                    File.WriteAllBytes(path, Encoding.GetEncoding(1252).GetBytes(SaveAtFullSize(settings, true)));
                    break;
                case StreamType.HTMLFormat:
                    File.WriteAllText(path, HtmlIO.FromRtf(SaveAtFullSize(settings, true), Path.GetFileNameWithoutExtension(path)), new UTF8Encoding(false));
                    break;
                case StreamType.PlainText:
                    File.WriteAllText(path, Text, new UTF8Encoding(true));
                    break;
                case StreamType.AdobePDF:
                    File.WriteAllBytes(path, PdfIO.Write(this, settings));
                    break;
                default:
                    throw new NotSupportedException("Unknown file format: " + path);
            }
        }

        internal void SetPageSettings(PageMargins margins, Size size) { m_PageMargins = margins.Copy(); m_PageSize = size; }

        internal void SetBoxText(string rtf)
        {
            m_iSuppress++;
            try { Writable(() => Box.Rtf = rtf); m_sLastBoxText = Box.Text; m_fShownZoom = 1; Box.ClearUndo(); }
            finally { m_iSuppress--; }
        }

        internal void SuppressedEdit(Action action)
        {
            m_iSuppress++;
            try { Writable(action); m_sLastBoxText = Box.Text; }
            finally { m_iSuppress--; }
        }

        /// <summary>Runs a change of the program on the text, also in the read-only edit modes.</summary>
        internal void Writable(Action action)
        {
            bool readOnly = Box.ReadOnly;
            Box.ReadOnly = false;
            try { action(); }
            finally { Box.ReadOnly = readOnly; }
        }

        internal void ClearFontNames() { m_FontNames.Clear(); }
#endregion

#region Dialogs and printing
        public DialogResult FontDialog()
        {
            using (var d = new System.Windows.Forms.FontDialog { ShowColor = true, Font = SelectionStartFont(), Color = Box.SelectionColor })
            {
                DialogResult r = d.ShowDialog(this);
                if (r == DialogResult.OK)
                {
                    Font chosen = d.Font;
                    ApplyFont(f => chosen);
                    Box.SelectionColor = d.Color;
                }
                return r;
            }
        }

        public DialogResult FormattingStylesDialog() { return Dialogs.Styles(this); }

        public DialogResult ParagraphFormatDialog()
        {
            ParagraphFormat format = Selection.ParagraphFormat;
            DialogResult r = Dialogs.Properties(this, "Paragraph", format);
            if (r == DialogResult.OK) Selection.ParagraphFormat = format;
            return r;
        }

        public DialogResult ListFormatDialog()
        {
            ListFormat format = Selection.ListFormat;
            DialogResult r = Dialogs.Properties(this, "List", format);
            if (r == DialogResult.OK) Selection.ListFormat = format;
            return r;
        }

        public DialogResult TableFormatDialog()
        {
            Table t = TableAtCaret();
            if (t == null) return DialogResult.Cancel;
            var format = new Dialogs.TableFormat { ColumnWidths = t.Widths.ToArray() };
            DialogResult r = Dialogs.Properties(this, "Table", format);
            if (r == DialogResult.OK && format.ColumnWidths != null && format.ColumnWidths.Length == t.Widths.Count) { t.Widths = new List<int>(format.ColumnWidths); OnEdited(); }
            return r;
        }

        public DialogResult TextFrameAttributesDialog()
        {
            if (TextFrames.Items.Count == 0) return DialogResult.Cancel;
            DialogResult r = Dialogs.Properties(this, "Text frame", TextFrames.Items[TextFrames.Items.Count - 1]);
            if (r == DialogResult.OK) { TextFrames.Place(); OnEdited(); }
            return r;
        }

        /// <summary>Shows the attributes of the image at the caret (or the last image).</summary>
        public DialogResult ImageAttributesDialog()
        {
            if (Images.Items.Count == 0) return DialogResult.Cancel;
            int p = Box.SelectionStart;
            Image img = Images.Items.Find(i => i.BoxPos == p || i.BoxPos == p + 1) ?? Images.Items[Images.Items.Count - 1];
            DialogResult r = Dialogs.Properties(this, "Image", img);
            if (r == DialogResult.OK) OnEdited();
            return r;
        }

        /// <summary>Prints on the default printer; does nothing when there is none.</summary>
        public void Print(string docName) { Printing.Print(this, docName, false); }

        public void PrintPreview(string docName) { Printing.Print(this, docName, true); }
#endregion
    }
}
