// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the editor's dialogs as
// plain Windows Forms dialogs (a list of styles beside their attributes; a property grid over an object's
// attributes).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TXTextControl
{
    internal static class Dialogs
    {
        internal class TableFormat
        {
            /// <summary>Column widths in twips.</summary>
            public int[] ColumnWidths { get; set; }
        }

        private static Form Frame(string title, Control body, out Button ok)
        {
            var f = new Form { Text = title, Size = new Size(420, 420), StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            buttons.Controls.Add(cancel); buttons.Controls.Add(ok);
            body.Dock = DockStyle.Fill;
            f.Controls.Add(body); f.Controls.Add(buttons);
            f.AcceptButton = ok; f.CancelButton = cancel;
            return f;
        }

        /// <summary>Shows the attributes of an object in a property grid (changes apply directly).</summary>
        internal static DialogResult Properties(IWin32Window owner, string title, object item)
        {
            Button ok;
            using (Form f = Frame(title, new PropertyGrid { SelectedObject = item, ToolbarVisible = false }, out ok)) return f.ShowDialog(owner);
        }

        /// <summary>Lists the document's formatting styles beside the attributes of the chosen one (changes apply
        /// directly); New makes a style of the selection's format; OK applies the chosen style to the selection.</summary>
        internal static DialogResult Styles(TextControl tc)
        {
            var styles = new List<FormattingStyle>();
            var list = new ListBox { Dock = DockStyle.Left, Width = 150 };
            var grid = new PropertyGrid { Dock = DockStyle.Fill, ToolbarVisible = false };
            Action fill = () =>
            {
                styles.Clear(); styles.AddRange(tc.ParagraphStyles.Items); styles.AddRange(tc.InlineStyles.Items);
                list.Items.Clear(); foreach (FormattingStyle s in styles) list.Items.Add(s.Name);
            };
            fill();
            list.SelectedIndexChanged += (s, e) => grid.SelectedObject = list.SelectedIndex >= 0 ? styles[list.SelectedIndex] : null;
            grid.PropertyValueChanged += (s, e) => { styles[list.SelectedIndex].RtfEntry = null; list.Items[list.SelectedIndex] = styles[list.SelectedIndex].Name; tc.OnEdited(); };
            var body = new Panel();
            body.Controls.Add(grid); body.Controls.Add(list);
            list.SelectedItem = tc.CurrentStyleName;
            Button ok;
            using (Form f = Frame("Formatting styles", body, out ok))
            {
                var add = new Button { Text = "New" };
                add.Click += (s, e) =>
                {
                    int n = styles.Count + 1;
                    while (styles.Exists(x => x.Name == "Style " + n)) n++;
                    Selection sel = tc.Selection;
                    tc.ParagraphStyles.Add(new ParagraphStyle("Style " + n) { Bold = sel.Bold, Italic = sel.Italic, Strikeout = sel.Strikeout, Underline = sel.Underline, FontName = sel.FontName, FontSize = sel.FontSize, ForeColor = sel.ForeColor });
                    fill();
                    list.SelectedIndex = tc.ParagraphStyles.Items.Count - 1;
                };
                ok.Parent.Controls.Add(add);
                DialogResult r = f.ShowDialog(tc);
                if (r == DialogResult.OK && list.SelectedIndex >= 0) tc.Selection.FormattingStyle = styles[list.SelectedIndex].Name;
                return r;
            }
        }
    }
}
