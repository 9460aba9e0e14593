// Stand-in for the commercial rich-text editor control (namespace TXTextControl): page layout of the plain
// text (for Pages, printing and PDF), printing and print preview (with headers and footers) through System.Drawing.Printing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace TXTextControl
{
    internal static class Printing
    {
        /// <summary>A window showing the pages as pictures (used when no printer is installed).</summary>
        private static void Preview(TextControl tc, string docName)
        {
            Font font = tc.Box.Font;
            var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = SystemColors.AppWorkspace };
            var bitmaps = new List<Bitmap>();
            int w = (int)(tc.PageSize.Width * 0.96), h = (int)(tc.PageSize.Height * 0.96);
            List<List<string>> pages;
            using (var probe = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(probe))
                pages = Paginate(tc, t => g.MeasureString(t, font).Width * 100f / g.DpiX, font.GetHeight(g) * 100f / g.DpiY);
            foreach (List<string> page in pages)
            {
                var bmp = new Bitmap(w, h);
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    float y = (float)tc.PageMargins.Top * 0.96f;
                    foreach (string line in page) { g.DrawString(line, font, Brushes.Black, (float)tc.PageMargins.Left * 0.96f, y); y += font.GetHeight(g); }
                    DrawHeaderAndFooter(tc, g, font, pages.IndexOf(page), 0.96f);
                }
                bitmaps.Add(bmp);
                panel.Controls.Add(new PictureBox { Image = bmp, Size = bmp.Size, Margin = new Padding(10) });
            }
            using (var f = new Form { Text = docName, Width = w + 60, Height = 700, StartPosition = FormStartPosition.CenterParent, ShowInTaskbar = false, KeyPreview = true })
            {
                f.Controls.Add(panel);
                f.KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape) f.Close(); };
                f.ShowDialog(tc.FindForm());
            }
            foreach (Bitmap b in bitmaps) b.Dispose();
        }

        /// <summary>Draws the header and footer of the page (0-based; the first page's, when the document has one),
        /// half an inch from the page's edge, with the page number in its fields; sizes in 1/100 inch times scale.</summary>
        private static void DrawHeaderAndFooter(TextControl tc, Graphics g, Font font, int page, float scale)
        {
            HeaderFooterCollection all = tc.HeadersAndFooters;
            bool first = page == 0 && all.Items.Exists(h => h.IsFirstPage);
            foreach (HeaderFooter h in new[] { all.GetItem(first ? HeaderFooterType.FirstHeader : HeaderFooterType.DefaultHeader), all.GetItem(first ? HeaderFooterType.FirstFooter : HeaderFooterType.DefaultFooter) })
            {
                if (h == null) continue;
                string text = h.Content.Box.Text;
                var fields = new List<PageNumberField>(h.Content.PageNumberFieldsInternal.Items);
                fields.Sort((a, b) => b.BoxStart.CompareTo(a.BoxStart));
                foreach (PageNumberField f in fields) if (f.BoxEnd <= text.Length) text = text.Substring(0, f.BoxStart) + (page + f.StartNumber) + text.Substring(f.BoxEnd);
                float y = h.IsHeader ? 50 * scale : (tc.PageSize.Height - 50) * scale - g.MeasureString(text, font).Height;
                g.DrawString(text, font, Brushes.Black, (float)tc.PageMargins.Left * scale, y);
            }
        }

        /// <summary>Lines of the text wrapped to the page width, split into pages (sizes in 1/100 inch).</summary>
        internal static List<List<string>> Paginate(TextControl tc, Func<string, float> width, float lineHeight = 0)
        {
            Font font = tc.Box.Font;
            if (width == null)
            {
                using (var bmp = new Bitmap(1, 1))
                using (Graphics g = Graphics.FromImage(bmp))
                    return Paginate(tc, s => g.MeasureString(s, font).Width * 100f / g.DpiX, font.GetHeight(g) * 100f / g.DpiY);
            }
            float usable = Math.Max(50, (float)(tc.PageSize.Width - tc.PageMargins.Left - tc.PageMargins.Right));
            int perPage = Math.Max(1, (int)((tc.PageSize.Height - tc.PageMargins.Top - tc.PageMargins.Bottom) / Math.Max(1, lineHeight)));
            // A page break (form feed) ends the line and the page: a null line.
            var lines = new List<string>();
            foreach (string paragraph in tc.Box.Text.Replace("\f", "\n\f").Split('\n'))
            {
                if (paragraph.StartsWith("\f")) lines.Add(null);
                string rest = paragraph.TrimStart('\f').Replace('\t', ' ');
                do
                {
                    int n = rest.Length;
                    while (n > 1 && width(rest.Substring(0, n)) > usable)
                    {
                        int space = rest.LastIndexOf(' ', n - 1, n - 1);
                        n = space > 0 ? space : n - 1;
                    }
                    lines.Add(rest.Substring(0, n));
                    rest = rest.Substring(n).TrimStart(' ');
                } while (rest.Length > 0);
            }
            var pages = new List<List<string>> { new List<string>() };
            foreach (string line in lines)
            {
                if (line == null || pages[pages.Count - 1].Count == perPage) pages.Add(new List<string>());
                if (line != null) pages[pages.Count - 1].Add(line);
            }
            return pages;
        }

        /// <summary>Prints (or previews) the text; any failure, e.g. no printer, is swallowed.</summary>
        internal static void Print(TextControl tc, string docName, bool preview)
        {
            try
            {
                if (PrinterSettings.InstalledPrinters.Count == 0)
                {
                    // Mono's print preview needs a printer; without one the pages are drawn here.
                    if (preview) Preview(tc, docName);
                    return;
                }
                using (var doc = new PrintDocument { DocumentName = docName ?? "" })
                {
                    doc.DefaultPageSettings.PaperSize = new PaperSize("Document", tc.PageSize.Width, tc.PageSize.Height);
                    doc.DefaultPageSettings.Margins = new Margins((int)tc.PageMargins.Left, (int)tc.PageMargins.Right, (int)tc.PageMargins.Top, (int)tc.PageMargins.Bottom);
                    List<List<string>> pages = null;
                    int page = 0;
                    doc.BeginPrint += (s, e) => { pages = null; page = 0; };
                    doc.PrintPage += (s, e) =>
                    {
                        Font font = tc.Box.Font;
                        Graphics g = e.Graphics;
                        // The printer's page unit (Display) is 1/100 inch, as the page settings.
                        if (pages == null) pages = Paginate(tc, t => g.MeasureString(t, font).Width, font.GetHeight(g));
                        float y = e.MarginBounds.Top;
                        foreach (string line in pages[page]) { g.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y); y += font.GetHeight(g); }
                        DrawHeaderAndFooter(tc, g, font, page, 1);
                        page++;
                        e.HasMorePages = page < pages.Count;
                    };
                    if (preview)
                        using (var dlg = new PrintPreviewDialog { Document = doc, Width = 800, Height = 600 }) dlg.ShowDialog(tc.FindForm());
                    else doc.Print();
                }
            }
            catch (Exception) { }
        }
    }
}
