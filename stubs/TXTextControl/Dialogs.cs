// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the editor's dialogs as
// plain Windows Forms dialogs (a list of styles; a property grid over an object's attributes).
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

        /// <summary>Lists the document's formatting styles; OK applies the chosen one to the selection.</summary>
        internal static DialogResult Styles(TextControl tc)
        {
            var list = new ListBox();
            var names = new List<string>();
            foreach (FormattingStyle s in tc.ParagraphStyles) names.Add(s.Name);
            foreach (FormattingStyle s in tc.InlineStyles) names.Add(s.Name);
            list.Items.AddRange(names.ToArray());
            list.SelectedItem = tc.CurrentStyleName;
            Button ok;
            using (Form f = Frame("Formatting styles", list, out ok))
            {
                DialogResult r = f.ShowDialog(tc);
                if (r == DialogResult.OK && list.SelectedItem != null) tc.Selection.FormattingStyle = (string)list.SelectedItem;
                return r;
            }
        }
    }
}
