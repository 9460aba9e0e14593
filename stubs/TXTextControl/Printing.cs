// Stand-in for the commercial rich-text editor control (namespace TXTextControl): page layout of the plain
// text (for Pages, printing and PDF), printing and print preview through System.Drawing.Printing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace TXTextControl
{
    internal static class Printing
    {
        /// <summary>Lines of the text wrapped to the page width, split into pages (sizes in 1/100 inch).</summary>
        internal static List<List<string>> Paginate(TextControl tc, Func<string, float> width, float lineHeight = 0)
        {
            Font font = tc.Box.Font;
            if (width == null)
            {
                using (var bmp = new Bitmap(1, 1))
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.PageUnit = GraphicsUnit.Display;
                    var widths = new Dictionary<string, float>();
                    return Paginate(tc, s => g.MeasureString(s, font).Width, font.GetHeight(100));
                }
            }
            float usable = Math.Max(50, (float)(tc.PageSize.Width - tc.PageMargins.Left - tc.PageMargins.Right));
            int perPage = Math.Max(1, (int)((tc.PageSize.Height - tc.PageMargins.Top - tc.PageMargins.Bottom) / Math.Max(1, lineHeight)));
            var lines = new List<string>();
            foreach (string paragraph in tc.Box.Text.Split('\n'))
            {
                string rest = paragraph.Replace('\t', ' ');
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
            var pages = new List<List<string>>();
            for (int i = 0; i < lines.Count; i += perPage) pages.Add(lines.GetRange(i, Math.Min(perPage, lines.Count - i)));
            if (pages.Count == 0) pages.Add(new List<string>());
            return pages;
        }

        /// <summary>Prints (or previews) the text; any failure, e.g. no printer, is swallowed.</summary>
        internal static void Print(TextControl tc, string docName, bool preview)
        {
            try
            {
                if (!preview && PrinterSettings.InstalledPrinters.Count == 0) return;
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
                        if (pages == null) pages = Paginate(tc, t => g.MeasureString(t, font).Width, font.GetHeight(g) * 100f / g.DpiY);
                        float y = e.MarginBounds.Top;
                        foreach (string line in pages[page]) { g.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y); y += font.GetHeight(g) * 100f / g.DpiY; }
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
