// Stand-in for the commercial rich-text editor control (namespace TXTextControl): save as PDF, a simple
// text PDF (Helvetica, the plain text wrapped and paginated on the document's page size and margins).
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace TXTextControl
{
    internal static class PdfIO
    {
        private const float FontSize = 10f;

        /// <summary>
        /// Writes only the document's plain text, wrapped on an estimated character width, in
        /// 10-point Helvetica, and turns characters outside Windows-1252 into "?". Fonts,
        /// formatting, images, headers and footers are left out. TX Text Control's PDF export
        /// instead lays out the formatted document as it appears on the page.
        /// </summary>
        internal static byte[] Write(TextControl tc, SaveSettings settings)
        {
            // Sizes in 1/100 inch; a Helvetica character is about half the font size wide.
            float charWidth = FontSize * 0.5f / 72f * 100f, lineHeight = FontSize * 1.2f / 72f * 100f;
            List<List<string>> pages = Printing.Paginate(tc, s => s.Length * charWidth, lineHeight);
            float pw = tc.PageSize.Width * 0.72f, ph = tc.PageSize.Height * 0.72f;
            float left = (float)tc.PageMargins.Left * 0.72f, top = ph - (float)tc.PageMargins.Top * 0.72f - FontSize;

            var objects = new List<string>();
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>");
            objects.Add(null); // page tree, below
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            var kids = new StringBuilder();
            Encoding ansi = Encoding.GetEncoding(1252, new EncoderReplacementFallback("?"), DecoderFallback.ReplacementFallback);
            foreach (List<string> page in pages)
            {
                var content = new StringBuilder("BT /F1 " + Num(FontSize) + " Tf " + Num(FontSize * 1.2f) + " TL " + Num(left) + " " + Num(top) + " Td\n");
                foreach (string line in page)
                {
                    content.Append('(');
                    foreach (char c in line) { if (c == '(' || c == ')' || c == '\\') content.Append('\\'); content.Append(c); }
                    content.Append(") Tj T*\n");
                }
                content.Append("ET");
                string stream = ansi.GetString(ansi.GetBytes(content.ToString()));
                objects.Add("<< /Length " + ansi.GetByteCount(stream) + " >>\nstream\n" + stream + "\nendstream");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + Num(pw) + " " + Num(ph) + "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (objects.Count) + " 0 R >>");
                kids.Append(objects.Count).Append(" 0 R ");
            }
            objects[1] = "<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>";

            var ms = new MemoryStream();
            Action<string> write = s => { byte[] b = ansi.GetBytes(s); ms.Write(b, 0, b.Length); };
            write("%PDF-1.4\n");
            var offsets = new List<long>();
            for (int i = 0; i < objects.Count; i++) { offsets.Add(ms.Position); write((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n"); }
            long xref = ms.Position;
            var sb = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
            foreach (long o in offsets) sb.Append(o.ToString("D10")).Append(" 00000 n \n");
            sb.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            write(sb.ToString());
            return ms.ToArray();
        }

        private static string Num(float f) { return f.ToString("0.##", System.Globalization.CultureInfo.InvariantCulture); }
    }
}
