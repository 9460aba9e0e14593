// Stand-in for the commercial rich-text editor control (namespace TXTextControl): RTF load and save.
// The RichTextBox (Mono) reads and writes the text and character formatting; what it drops (pictures,
// fields, bookmarks, headers/footers, style sheet, tables, text frames, paragraph formats, page settings)
// is taken out of the RTF before it reads it, replaced by marker words in the text, and written back in
// place of markers on save.
// A loaded document saves back as the very string it was loaded from until it is edited.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace TXTextControl
{
    internal static class RtfIO
    {
        private const string Mark = "TXSTUBM";
        private static readonly Regex s_MarkRx = new Regex(Mark + @"(\d{5})M");
        /// <summary>Folder where the images of the last loaded document were found (fallback for a load without base paths).</summary>
        private static string s_LastImageBase = "";

        /// <summary>A path of the program (which joins paths with '\') as a path of this system.</summary>
        internal static string FilePath(string path)
        {
            path = path ?? "";
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }

        internal static string DecodeText(byte[] data)
        {
            try { return new UTF8Encoding(false, true).GetString(data).TrimStart('\uFEFF'); }
            catch (DecoderFallbackException) { return Encoding.GetEncoding(1252).GetString(data); }
        }

#region Reading
        /// <summary>End of the group whose '{' is at open (index of its '}').</summary>
        internal static int GroupEnd(string s, int open)
        {
            int depth = 0;
            for (int i = open; i < s.Length; i++)
            {
                char c = s[i];
                if (c == '\\') { i++; continue; }
                if (c == '{') depth++;
                else if (c == '}' && --depth == 0) return i;
            }
            return s.Length - 1;
        }

        /// <summary>The control word right after a '{' (skipping "\*"), or "".</summary>
        internal static string Destination(string s, int open)
        {
            int i = open + 1;
            while (i < s.Length && (s[i] == ' ' || s[i] == '\r' || s[i] == '\n')) i++;
            if (i + 1 < s.Length && s[i] == '\\' && s[i + 1] == '*') { i += 2; while (i < s.Length && char.IsWhiteSpace(s[i])) i++; }
            if (i >= s.Length || s[i] != '\\') return "";
            int j = i + 1;
            while (j < s.Length && char.IsLetter(s[j])) j++;
            return s.Substring(i + 1, j - i - 1);
        }

        /// <summary>Reads the control word at i (s[i] == '\\'); returns the index after it.</summary>
        internal static int Word(string s, int i, out string word, out int? param)
        {
            int j = i + 1;
            param = null;
            if (j < s.Length && !char.IsLetter(s[j])) { word = s[j].ToString(); return j + 1; }
            while (j < s.Length && char.IsLetter(s[j])) j++;
            word = s.Substring(i + 1, j - i - 1);
            int k = j;
            if (k < s.Length && (s[k] == '-' || char.IsDigit(s[k])))
            {
                k++;
                while (k < s.Length && char.IsDigit(s[k])) k++;
                int v; if (int.TryParse(s.Substring(j, k - j), out v)) param = v;
            }
            if (k < s.Length && s[k] == ' ') k++;
            return k;
        }

        private static bool IsStarGroup(string s, int open)
        {
            int i = open + 1;
            while (i < s.Length && char.IsWhiteSpace(s[i])) i++;
            return i + 1 < s.Length && s[i] == '\\' && s[i + 1] == '*';
        }

        internal class Span { public string Kind; public int Start, End; }

        /// <summary>Plain text of an RTF fragment (LF line ends); fields are reported as spans.</summary>
        internal static string Plain(string s, int from, int to, List<Span> fields)
        {
            var sb = new StringBuilder();
            int skipAfterU = 0;
            for (int i = from; i < to; )
            {
                char c = s[i];
                if (c == '{')
                {
                    string d = Destination(s, i);
                    int end = GroupEnd(s, i);
                    if (d == "field")
                    {
                        string inst = "", result = "";
                        int rs = -1, re = -1;
                        for (int k = i + 1; k < end; k++)
                        {
                            if (s[k] == '\\') { k++; continue; }
                            if (s[k] != '{') continue;
                            int ke = GroupEnd(s, k);
                            string kd = Destination(s, k);
                            if (kd == "fldinst") inst = Plain(s, s.IndexOf("fldinst", k, StringComparison.Ordinal) + 7, ke, null);
                            else if (kd == "fldrslt") { rs = s.IndexOf("fldrslt", k, StringComparison.Ordinal) + 7; if (rs < s.Length && s[rs] == ' ') rs++; re = ke; }
                            k = ke;
                        }
                        if (rs >= 0) result = Plain(s, rs, re, null);
                        if (fields != null) fields.Add(new Span { Kind = inst.Trim(), Start = sb.Length, End = sb.Length + result.Length });
                        sb.Append(result);
                        i = end + 1;
                    }
                    else if (IsStarGroup(s, i) || d == "fonttbl" || d == "colortbl" || d == "stylesheet" || d == "info" || d == "pict" || d.StartsWith("header") || d.StartsWith("footer") || d == "nonshppict")
                    {
                        i = end + 1;
                    }
                    else i++;
                    continue;
                }
                if (c == '}') { i++; continue; }
                if (c == '\r' || c == '\n') { i++; continue; }
                if (c != '\\')
                {
                    if (skipAfterU > 0) skipAfterU--; else sb.Append(c);
                    i++;
                    continue;
                }
                string w; int? p;
                int next = Word(s, i, out w, out p);
                switch (w)
                {
                    case "par": case "line": case "row": sb.Append('\n'); break;
                    case "tab": case "cell": sb.Append('\t'); break;
                    case "page": sb.Append('\n'); break;
                    case "~": sb.Append('\u00A0'); break;
                    case "\\": case "{": case "}": sb.Append(w); break;
                    case "'":
                        if (i + 3 < s.Length + 1)
                        {
                            int b; if (int.TryParse(s.Substring(i + 2, 2), NumberStyles.HexNumber, null, out b))
                            { if (skipAfterU > 0) skipAfterU--; else sb.Append(Encoding.GetEncoding(1252).GetString(new[] { (byte)b })); }
                            next = i + 4;
                        }
                        break;
                    case "u":
                        if (p.HasValue) { sb.Append((char)(p.Value < 0 ? p.Value + 65536 : p.Value)); skipAfterU = 1; }
                        break;
                }
                if (w != "u" && w != "'") skipAfterU = 0;
                i = next;
            }
            return sb.ToString();
        }

        private static string Quoted(string instruction, out bool local)
        {
            local = Regex.IsMatch(instruction, @"\\l\b");
            Match m = Regex.Match(instruction, "\"([^\"]*)\"");
            if (m.Success) return m.Groups[1].Value.Replace("\\\\", "\\");
            string[] parts = instruction.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            return parts.Length > 1 ? parts[parts.Length - 1] : "";
        }

        /// <summary>Name of a style sheet entry such as {\s1\b\fs28 Heading 1;}.</summary>
        private static string StyleName(string entry)
        {
            string inner = entry.Substring(1, entry.Length - 2);
            inner = Regex.Replace(inner, @"\{\\\*[^{}]*\}", "");
            inner = Regex.Replace(inner, @"^\s*\\\*", "");
            return Plain("{" + inner + "}", 0, inner.Length + 2, null).Trim().TrimEnd(';').Trim();
        }

        private class Pending { public object Item; public bool End; }

        /// <summary>Reads the character attributes of a style sheet entry (fonts and colours by their numbers in the
        /// tables; without a font the document's default font, without a size 12 points).</summary>
        private static void StyleAttributes(FormattingStyle style, string entry, Dictionary<int, string> fonts, List<Color> colours, string defaultFont)
        {
            // In this stub only character attributes are read from the entry: bold, italic,
            // strikeout, underline, size, font and colour. Alignment, indents and spacing in the
            // entry are dropped, whereas the library's ParagraphStyle also carries a paragraph
            // format.
            style.RtfEntry = entry;
            style.FontName = defaultFont;
            style.FontSize = 240;
            for (int i = 1; i < entry.Length - 1; )
            {
                if (entry[i] == '{') { i = GroupEnd(entry, i) + 1; continue; }
                if (entry[i] != '\\') { i++; continue; }
                string w; int? p;
                i = Word(entry, i, out w, out p);
                switch (w)
                {
                    case "b": style.Bold = p != 0; break;
                    case "i": style.Italic = p != 0; break;
                    case "strike": style.Strikeout = p != 0; break;
                    case "ul": style.Underline = p != 0 ? FontUnderlineStyle.Single : FontUnderlineStyle.None; break;
                    case "ulnone": style.Underline = FontUnderlineStyle.None; break;
                    case "fs": if (p > 0) style.FontSize = p.Value * 10; break;
                    case "f": if (p.HasValue && fonts.ContainsKey(p.Value)) style.FontName = fonts[p.Value]; break;
                    case "cf": if (p >= 0 && p < colours.Count) style.ForeColor = colours[p.Value]; break;
                }
            }
        }

        internal static void Load(TextControl tc, string rtf, LoadSettings settings)
        {
            var pending = new List<Pending>();
            var headers = new List<KeyValuePair<HeaderFooterType, string>>();
            var paragraphStyles = new List<ParagraphStyle>();
            var inlineStyles = new List<InlineStyle>();
            string styleSheet = null;
            tc.ClearFontNames();
            var sb = new StringBuilder();
            Table table = null; bool tableMayEnd = false; int rowStart = 0;
            var cellx = new List<int>();
            var tables = new List<Table>();
            // Fonts and colours by number (for the styles); the format of the paragraph being read.
            var fonts = new Dictionary<int, string>();
            var colours = new List<Color>();
            Match deff = Regex.Match(rtf, @"\\deff(\d+)");
            var paragraph = new Paragraph(); bool formatted = false;

            Func<object, bool, string> marker = (item, end) => { pending.Add(new Pending { Item = item, End = end }); return Mark + (pending.Count - 1).ToString("D5") + "M"; };
            Action endTable = () =>
            {
                if (table == null) return;
                sb.Append(marker(table, true));
                table = null; tableMayEnd = false;
            };

            string s = rtf;
            for (int i = 0; i < s.Length; )
            {
                char c = s[i];
                if (c == '{')
                {
                    string d = Destination(s, i);
                    int end = GroupEnd(s, i);
                    switch (d)
                    {
                        case "fonttbl":
                            foreach (Match m in Regex.Matches(s.Substring(i, end - i), @"\\f(\d+)[^;{}]*?\s([^\\;{}]+);"))
                            {
                                tc.RememberFontName(m.Groups[2].Value.Trim());
                                fonts[int.Parse(m.Groups[1].Value)] = m.Groups[2].Value.Trim();
                            }
                            sb.Append(s, i, end + 1 - i); i = end + 1; continue;
                        case "colortbl":
                            foreach (string entry in s.Substring(i, end - i).Split(';'))
                            {
                                Match m = Regex.Match(entry, @"\\red(\d+)\\green(\d+)\\blue(\d+)");
                                colours.Add(m.Success ? Color.FromArgb(int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value), int.Parse(m.Groups[3].Value)) : Color.Black);
                            }
                            sb.Append(s, i, end + 1 - i); i = end + 1; continue;
                        case "stylesheet":
                            styleSheet = s.Substring(i, end + 1 - i);
                            for (int k = i + 1; k < end; k++)
                            {
                                if (s[k] == '\\') { k++; continue; }
                                if (s[k] != '{') continue;
                                int ke = GroupEnd(s, k);
                                string entry = s.Substring(k, ke + 1 - k);
                                string name = StyleName(entry);
                                FormattingStyle style = name.Length == 0 || Regex.IsMatch(entry, @"\\ts\d") ? null
                                    : Regex.IsMatch(entry, @"\\cs\d") ? (FormattingStyle)new InlineStyle(name) : new ParagraphStyle(name);
                                if (style is InlineStyle inline) inlineStyles.Add(inline);
                                else if (style is ParagraphStyle paragraphStyle) paragraphStyles.Add(paragraphStyle);
                                if (style != null) StyleAttributes(style, entry, fonts, colours, deff.Success && fonts.ContainsKey(int.Parse(deff.Groups[1].Value)) ? fonts[int.Parse(deff.Groups[1].Value)] : style.FontName);
                                k = ke;
                            }
                            i = end + 1; continue;
                        case "header": case "headerl": case "headerr": case "headerf":
                        case "footer": case "footerl": case "footerr": case "footerf":
                            HeaderFooterType type = d.StartsWith("header") ? (d == "headerf" ? HeaderFooterType.FirstHeader : HeaderFooterType.DefaultHeader)
                                                                           : (d == "footerf" ? HeaderFooterType.FirstFooter : HeaderFooterType.DefaultFooter);
                            if (!headers.Exists(h => h.Key == type)) headers.Add(new KeyValuePair<HeaderFooterType, string>(type, s.Substring(i, end + 1 - i)));
                            i = end + 1; continue;
                        case "field":
                            {
                                string inst = ""; int rs = -1, re = -1;
                                for (int k = i + 1; k < end; k++)
                                {
                                    if (s[k] == '\\') { k++; continue; }
                                    if (s[k] != '{') continue;
                                    int ke = GroupEnd(s, k);
                                    string kd = Destination(s, k);
                                    if (kd == "fldinst") inst = Plain(s, s.IndexOf("fldinst", k, StringComparison.Ordinal) + 7, ke, null).Trim();
                                    else if (kd == "fldrslt") { rs = s.IndexOf("fldrslt", k, StringComparison.Ordinal) + 7; if (rs < s.Length && s[rs] == ' ') rs++; re = ke; }
                                    k = ke;
                                }
                                string kind = inst.Split(' ')[0].ToUpperInvariant();
                                bool local;
                                string arg = Quoted(inst, out local);
                                string result = rs >= 0 ? s.Substring(rs, re - rs) : "";
                                if (kind == "INCLUDEPICTURE")
                                {
                                    sb.Append(marker(LinkedImage(arg, settings), false));
                                }
                                else if (kind == "HYPERLINK")
                                {
                                    TextField f = local ? (TextField)new DocumentLink("", new DocumentTarget(arg)) : new HypertextLink("", arg);
                                    sb.Append(marker(f, false)).Append('{').Append(result).Append('}').Append(marker(f, true));
                                }
                                else sb.Append('{').Append(result).Append('}');
                                i = end + 1; continue;
                            }
                        case "shppict":
                        case "pict":
                            {
                                int p = d == "pict" ? i : s.IndexOf("\\pict", i, end - i, StringComparison.Ordinal);
                                if (p >= 0)
                                {
                                    Image img = EmbeddedImage(s, p, end);
                                    if (img != null) sb.Append(marker(img, false));
                                }
                                i = end + 1; continue;
                            }
                        case "shp":
                            {
                                string g = s.Substring(i, end + 1 - i);
                                Func<string, int> shp = name => { Match m = Regex.Match(g, @"\\shp" + name + @"(-?\d+)"); return m.Success ? int.Parse(m.Groups[1].Value) : 0; };
                                var frame = new TextFrame(new Size(shp("right") - shp("left"), shp("bottom") - shp("top"))) { Location = new Point(shp("left"), shp("top")) };
                                int t = g.IndexOf("{\\shptxt", StringComparison.Ordinal);
                                if (t >= 0) frame.Box.Text = Plain(g, t, GroupEnd(g, t), null).TrimEnd('\n').Replace("\n", "\r\n");
                                sb.Append("{}").Append(marker(frame, false));
                                i = end + 1; continue;
                            }
                        case "pn":
                            {
                                string g = s.Substring(i, end + 1 - i);
                                Func<string, string> text = name => { Match m = Regex.Match(g, @"\{\\pntxt" + name + @"\s?([^{}]*)\}"); return m.Success ? Plain(m.Groups[1].Value, 0, m.Groups[1].Value.Length, null) : ""; };
                                Match start = Regex.Match(g, @"\\pnstart(\d+)");
                                paragraph.List = new ListFormat { Type = g.Contains("\\pnlvlblt") ? 1 : 2, FirstNumber = start.Success ? int.Parse(start.Groups[1].Value) : 1 };
                                if (text("b").Length > 0) paragraph.List.BulletCharacter = text("b")[0];
                                if (text("a").Length > 0) paragraph.List.CharAfterNumber = text("a")[0];
                                formatted = true;
                                sb.Append("{}"); i = end + 1; continue;
                            }
                        case "pntext":
                            sb.Append("{}"); i = end + 1; continue;
                        case "nonshppict":
                        case "bkmkend":
                            i = end + 1; continue;
                        case "bkmkstart":
                            sb.Append(marker(new DocumentTarget(Plain(s, s.IndexOf("bkmkstart", i, StringComparison.Ordinal) + 9, end, null).Trim()), false));
                            i = end + 1; continue;
                    }
                    sb.Append(c); i++; continue;
                }
                if (c != '\\')
                {
                    if (tableMayEnd && c != '}' && c != '\r' && c != '\n' && c != ' ') endTable();
                    sb.Append(c); i++; continue;
                }
                string w; int? param;
                int next = Word(s, i, out w, out param);
                if (w == "'" ) next = Math.Min(s.Length, i + 4);
                switch (w)
                {
                    case "trowd":
                    case "intbl":
                        if (table == null) { table = new Table(); tables.Add(table); sb.Append(marker(table, false)); rowStart = sb.Length; cellx.Clear(); }
                        if (w == "trowd") cellx.Clear();
                        tableMayEnd = false;
                        sb.Append(s, i, next - i);
                        break;
                    case "cellx":
                        if (param.HasValue) cellx.Add(param.Value);
                        break;
                    case "cell":
                        if (table == null) { table = new Table(); tables.Add(table); sb.Insert(rowStart, marker(table, false)); }
                        tableMayEnd = false;
                        sb.Append("\\tab ");
                        break;
                    case "row":
                        if (table != null)
                        {
                            int t = sb.ToString().LastIndexOf("\\tab ", StringComparison.Ordinal);
                            if (t >= rowStart) sb.Remove(t, 5);
                            sb.Append("\\par ");
                            table.RowCount++;
                            // In this stub a table keeps a single list of cell widths, replaced at
                            // each \row, so every row ends up with the widths of the last row
                            // read. The library's tables keep a width for each cell.
                            table.Widths = new List<int>();
                            for (int k = 0; k < cellx.Count; k++) table.Widths.Add(cellx[k] - (k == 0 ? 0 : cellx[k - 1]));
                            rowStart = sb.Length;
                            tableMayEnd = true;
                        }
                        break;
                    case "par":
                    case "sect":
                        if (tableMayEnd) endTable();
                        if (formatted) sb.Append(marker(paragraph, false));
                        paragraph = new Paragraph { Format = paragraph.Format.Copy(), List = paragraph.List.Copy() };
                        sb.Append(s, i, next - i);
                        break;
                    // Paragraph formats: Mono keeps the alignment (it would show justified as centred), the stand-in the rest.
                    case "pard":
                        paragraph = new Paragraph(); formatted = false;
                        sb.Append(s, i, next - i);
                        break;
                    case "ql": case "qr": case "qc": case "qj":
                        paragraph.Format.Alignment = w == "qr" ? 1 : w == "qc" ? 2 : w == "qj" ? 3 : 0;
                        formatted = true;
                        sb.Append(w == "qj" ? "\\ql " : s.Substring(i, next - i));
                        break;
                    case "li": case "ri": case "fi": case "sb": case "sa": case "sl": case "slmult":
                        ParagraphFormat f = paragraph.Format;
                        int n = param ?? 0;
                        if (w == "li") f.LeftIndent = n; else if (w == "ri") f.RightIndent = n; else if (w == "fi") f.HangingIndent = -n;
                        else if (w == "sb") f.TopDistance = n; else if (w == "sa") f.BottomDistance = n; else if (w == "sl") f.LineSpacing = n != 0 ? Math.Abs(n) * 100 / 240 : 100;
                        formatted = true;
                        sb.Append("{}");
                        break;
                    case "page":
                        // Mono reads a page break as a line end; a form feed character stays one.
                        if (tableMayEnd) endTable();
                        sb.Append('\f');
                        break;
                    default:
                        if (tableMayEnd && (w == "'" || w == "u" || w == "\\" || w == "{" || w == "}")) endTable();
                        sb.Append(s, i, next - i);
                        break;
                }
                i = next;
            }
            if (table != null)
            {
                int close = sb.ToString().LastIndexOf('}');
                string m = marker(table, true);
                if (close >= 0) sb.Insert(close, m); else sb.Append(m);
            }
            if (formatted)
            {
                int close = sb.ToString().LastIndexOf('}');
                string m = marker(paragraph, false);
                if (close >= 0) sb.Insert(close, m); else sb.Append(m);
            }

            tc.ClearObjects();
            tc.HeadersAndFooters.Items.Clear();
            string processed = sb.ToString();
            tc.SetBoxText(processed);
            if (pending.Count > 0) tc.SuppressedEdit(() => Resolve(tc, pending, processed));

            foreach (Table t in tables) { t.Owner = tc; if (t.Widths.Count == 0) t.Widths.Add(2000); }
            foreach (var h in headers)
            {
                tc.HeadersAndFooters.Items.Add(new HeaderFooter(tc, h.Key));
                LoadHeader(tc.HeadersAndFooters.GetItem(h.Key).Content, h.Value);
            }
            tc.HeadersAndFooters.Show(null);
            tc.ParagraphStyles.Items.Clear(); tc.ParagraphStyles.Items.AddRange(paragraphStyles);
            tc.InlineStyles.Items.Clear(); tc.InlineStyles.Items.AddRange(inlineStyles);
            tc.StyleSheet = styleSheet;

            var margins = new PageMargins();
            Size size = new Size(827, 1169);
            Func<string, int> twips = name => { Match m = Regex.Match(rtf, @"\\" + name + @"(\d+)"); return m.Success ? int.Parse(m.Groups[1].Value) : -1; };
            int v;
            if ((v = twips("paperw")) > 0) size.Width = (int)Math.Round(v / 14.4);
            if ((v = twips("paperh")) > 0) size.Height = (int)Math.Round(v / 14.4);
            if ((v = twips("margl")) >= 0) margins.Left = Math.Round(v / 14.4);
            if ((v = twips("margr")) >= 0) margins.Right = Math.Round(v / 14.4);
            if ((v = twips("margt")) >= 0) margins.Top = Math.Round(v / 14.4);
            if ((v = twips("margb")) >= 0) margins.Bottom = Math.Round(v / 14.4);
            tc.SetPageSettings(margins, size);
            settings.PageMargins = margins.Copy();
            settings.PageSize = size;

            tc.RememberFontName(tc.Font.OriginalFontName ?? tc.Font.Name);
            tc.m_sLoadedRtf = rtf;
            tc.m_bModified = false;
        }

        // Turns the markers in the loaded text into the positions of the objects, and removes them.
        private static void Resolve(TextControl tc, List<Pending> pending, string processed)
        {
            string text = tc.Box.Text;
            int found = 0, removed = 0;
            foreach (Match m in s_MarkRx.Matches(text))
            {
                int id = int.Parse(m.Groups[1].Value);
                int pos = m.Index - removed;
                removed += m.Length;
                found++;
                if (id >= pending.Count) continue;
                Pending p = pending[id];
                if (p.Item is Image img) { img.Owner = tc; img.BoxPos = pos; tc.Images.Items.Add(img); }
                else if (p.Item is DocumentTarget target) { target.Owner = tc; target.BoxPos = pos; tc.DocumentTargets.Items.Add(target); }
                else if (p.Item is Table table) { if (!p.End) { table.BoxStart = pos; tc.Tables.Items.Add(table); } }
                else if (p.Item is Paragraph paragraph) { paragraph.BoxPos = pos; tc.Paragraphs.Add(paragraph); }
                else if (p.Item is TextFrame frame) { frame.BoxPos = pos; tc.TextFrames.Show(frame); }
                else if (p.Item is TextField f)
                {
                    f.Owner = tc;
                    if (!p.End) f.BoxStart = pos;
                    else
                    {
                        f.BoxEnd = pos;
                        if (f is HypertextLink hl) tc.HypertextLinks.Items.Add(hl);
                        else if (f is DocumentLink dl) tc.DocumentLinks.Items.Add(dl);
                    }
                }
            }
            // Read again without the markers (faster in Mono than deleting them one by one).
            if (found > 0) tc.Box.Rtf = s_MarkRx.Replace(processed, "");
            tc.Box.Select(0, 0);
            // A paragraph's format was found at its end; it is kept at the line end before it.
            foreach (Paragraph p in tc.Paragraphs) p.BoxPos = p.BoxPos > 0 ? tc.Box.Text.LastIndexOf('\n', p.BoxPos - 1) : -1;
            // A document link points at the target of that name, when the document has it.
            foreach (DocumentLink l in tc.DocumentLinks.Items)
            {
                DocumentTarget t = tc.DocumentTargets.Items.Find(x => x.TargetName == l.DocumentTarget.TargetName);
                if (t != null) l.DocumentTarget = t;
                else { l.DocumentTarget.Owner = tc; l.DocumentTarget.BoxPos = l.BoxStart; }
            }
        }

        private static void LoadHeader(TextControl content, string group)
        {
            var fields = new List<Span>();
            string text = Plain(group, 1, group.Length - 1, fields).TrimEnd('\n');
            content.Text = text;
            foreach (Span f in fields)
            {
                string kind = f.Kind.Split(' ')[0].ToUpperInvariant();
                if (f.Start > text.Length) continue;
                TextField field = kind == "PAGE" ? new PageNumberField(1, NumberFormat.INumber) : new TextField();
                field.Owner = content; field.BoxStart = f.Start; field.BoxEnd = Math.Min(f.End, text.Length);
                if (field is PageNumberField pf) content.PageNumberFieldsInternal.Items.Add(pf); else content.TextFieldsInternal.Items.Add(field);
            }
            content.m_bModified = false;
        }

        private static Image LinkedImage(string reference, LoadSettings settings)
        {
            string rel = FilePath(reference);
            var candidates = new List<string>();
            if (Path.IsPathRooted(rel)) candidates.Add(rel);
            else
            {
                foreach (string b in new[] { settings.DocumentBasePath, settings.ImageSearchPath, s_LastImageBase })
                    if (!string.IsNullOrEmpty(b)) candidates.Add(Path.Combine(FilePath(b), rel));
                if (!string.IsNullOrEmpty(settings.ImageSearchPath)) candidates.Add(Path.Combine(FilePath(settings.ImageSearchPath), Path.GetFileName(rel)));
                candidates.Add(Path.GetFullPath(rel));
            }
            string file = candidates.Find(File.Exists);
            if (file != null && !Path.IsPathRooted(rel))
            {
                string root = file.Substring(0, file.Length - rel.Length);
                if (file.EndsWith(rel, StringComparison.Ordinal) && root.Length > 0) s_LastImageBase = root;
            }
            var img = new Image
            {
                FileName = file ?? candidates[0],
                ExportFileName = Path.GetFileName(rel),
                SaveMode = ImageSaveMode.ExportAndReference,
                ExportFilterIndex = FilterOf(Path.GetExtension(rel)),
            };
            img.Ref = reference.Replace('/', '\\');
            return img;
        }

        internal static int FilterOf(string extension)
        {
            switch ((extension ?? "").ToLowerInvariant())
            {
                case ".bmp": return 1;
                case ".wmf": return 2;
                case ".jpg": case ".jpeg": return 4;
                default: return 3;
            }
        }

        private static Image EmbeddedImage(string s, int pict, int end)
        {
            int close = GroupEnd(s, s.LastIndexOf('{', pict));
            var hex = new StringBuilder();
            string format = "png";
            int w = 0, h = 0;
            for (int i = pict + 5; i < close; )
            {
                char c = s[i];
                if (c == '{') { i = GroupEnd(s, i) + 1; continue; }
                if (c == '\\')
                {
                    string word; int? p;
                    i = Word(s, i, out word, out p);
                    if (word == "jpegblip") format = "jpg";
                    else if (word == "wmetafile") format = "wmf";
                    else if (word == "emfblip") format = "emf";
                    else if (word == "dibitmap" || word == "wbitmap") format = "bmp";
                    else if (word == "picwgoal" && p.HasValue) w = p.Value;
                    else if (word == "pichgoal" && p.HasValue) h = p.Value;
                    else if (word == "bin" && p.HasValue) { i += p.Value; }
                    continue;
                }
                if (Uri.IsHexDigit(c)) hex.Append(c);
                i++;
            }
            if (hex.Length < 2) return null;
            var data = new byte[hex.Length / 2];
            for (int k = 0; k < data.Length; k++) data[k] = System.Convert.ToByte(hex.ToString(k * 2, 2), 16);
            return new Image
            {
                Data = data, WidthTwips = w, HeightTwips = h, DataFormat = format,
                SaveMode = ImageSaveMode.SaveAsData, ExportFilterIndex = FilterOf("." + format), Ref = null,
            };
        }
#endregion

#region Writing
        internal static string Escape(string text)
        {
            var sb = new StringBuilder();
            foreach (char c in text)
            {
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c == '\n') sb.Append("\\par ");
                else if (c == '\t') sb.Append("\\tab ");
                else if (c < 128) sb.Append(c);
                else sb.Append("\\u").Append((int)(short)c).Append('?');
            }
            return sb.ToString();
        }

        /// <summary>Picture bytes of an image (from the document or from its file), or null.</summary>
        internal static byte[] ImageBytes(Image img)
        {
            if (img.Data != null) return img.Data;
            string f = FilePath(img.FileName);
            return f.Length > 0 && File.Exists(f) ? File.ReadAllBytes(f) : null;
        }

        /// <summary>The bytes in the format of the export filter (1 bmp, 3 png, 4 jpg; wmf is written as png).</summary>
        internal static byte[] Convert(byte[] data, int filterIndex)
        {
            ImageFormat format = filterIndex == 1 ? ImageFormat.Bmp : filterIndex == 4 ? ImageFormat.Jpeg : ImageFormat.Png;
            try
            {
                using (var input = new MemoryStream(data))
                using (var bmp = System.Drawing.Image.FromStream(input))
                {
                    if (bmp.RawFormat.Equals(format)) return data;
                    using (var output = new MemoryStream()) { bmp.Save(output, format); return output.ToArray(); }
                }
            }
            catch (Exception) { return data; }
        }

        /// <summary>How an image is written: an embedded picture, or a reference to the file written beside the document.</summary>
        private static string ImageRtf(Image img, SaveSettings settings, bool writeFiles, out string reference)
        {
            reference = null;
            byte[] data = ImageBytes(img);
            if (img.SaveMode == ImageSaveMode.SaveAsData)
            {
                if (data == null) return "";
                byte[] png = Convert(data, img.ExportFilterIndex == 4 ? 4 : 3);
                bool jpg = img.ExportFilterIndex == 4;
                Size px = new Size(100, 100);
                try { using (var ms = new MemoryStream(png)) using (var b = System.Drawing.Image.FromStream(ms)) px = b.Size; } catch (Exception) { }
                int wg = img.WidthTwips > 0 ? img.WidthTwips : px.Width * 15, hg = img.HeightTwips > 0 ? img.HeightTwips : px.Height * 15;
                var sb = new StringBuilder("{\\pict" + (jpg ? "\\jpegblip" : "\\pngblip") + "\\picw" + px.Width + "\\pich" + px.Height + "\\picwgoal" + wg + "\\pichgoal" + hg + "\n");
                for (int i = 0; i < png.Length; i++) { sb.Append(png[i].ToString("x2")); if (i % 64 == 63) sb.Append('\n'); }
                return sb.Append('}').ToString();
            }
            string name = img.ExportFileName;
            if (string.IsNullOrEmpty(name)) name = Path.GetFileName(FilePath(img.FileName));
            if (string.IsNullOrEmpty(name)) name = Guid.NewGuid().ToString() + ".png";
            string target = string.IsNullOrEmpty(settings.ImageSavePath) ? FilePath(img.FileName) : Path.Combine(FilePath(settings.ImageSavePath), name);
            if (writeFiles && !string.IsNullOrEmpty(settings.ImageSavePath) && data != null &&
                !string.Equals(Path.GetFullPath(target), Path.GetFullPath(FilePath(img.FileName).Length > 0 ? FilePath(img.FileName) : target + ".none"), StringComparison.Ordinal))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(target)));
                File.WriteAllBytes(target, Convert(data, img.ExportFilterIndex));
            }
            reference = target;
            string basePath = FilePath(settings.DocumentBasePath);
            if (basePath.Length > 0)
            {
                string full = Path.GetFullPath(target), root = Path.GetFullPath(basePath);
                if (!root.EndsWith(Path.DirectorySeparatorChar.ToString())) root += Path.DirectorySeparatorChar;
                if (full.StartsWith(root, StringComparison.OrdinalIgnoreCase)) reference = full.Substring(root.Length);
            }
            reference = reference.Replace('/', '\\');
            return "{\\field{\\*\\fldinst INCLUDEPICTURE \"" + Escape(reference.Replace("\\", "\\\\")) + "\" \\\\d}{\\fldrslt }}";
        }

        /// <summary>The RTF words of a paragraph's format: alignment (as shown, or justified), indents, spacing, list.</summary>
        private static string ParagraphWords(Paragraph p, System.Windows.Forms.HorizontalAlignment shown)
        {
            ParagraphFormat f = p.Format;
            int a = f.Alignment == 3 ? 3 : (int)shown;
            var w = new StringBuilder(a == 1 ? "\\qr" : a == 2 ? "\\qc" : a == 3 ? "\\qj" : "");
            if (f.LeftIndent != 0) w.Append("\\li").Append(f.LeftIndent);
            if (f.RightIndent != 0) w.Append("\\ri").Append(f.RightIndent);
            if (f.HangingIndent != 0) w.Append("\\fi").Append(-f.HangingIndent);
            if (f.TopDistance != 0) w.Append("\\sb").Append(f.TopDistance);
            if (f.BottomDistance != 0) w.Append("\\sa").Append(f.BottomDistance);
            if (f.LineSpacing != 100) w.Append("\\sl").Append(f.LineSpacing * 240 / 100).Append("\\slmult1");
            if (p.List.Type == 1) w.Append("{\\*\\pn\\pnlvlblt{\\pntxtb ").Append(Escape(p.List.BulletCharacter.ToString())).Append("}}");
            else if (p.List.Type != 0) w.Append("{\\*\\pn\\pnlvlbody\\pndec\\pnstart").Append(p.List.FirstNumber).Append("{\\pntxta ").Append(Escape(p.List.CharAfterNumber.ToString())).Append("}}");
            return w.ToString();
        }

        private static string HeaderRtf(HeaderFooter h)
        {
            string word = h.Type == HeaderFooterType.DefaultHeader ? "header" : h.Type == HeaderFooterType.FirstHeader ? "headerf" : h.Type == HeaderFooterType.DefaultFooter ? "footer" : "footerf";
            TextControl c = h.Content;
            string text = c.Box.Text;
            var fields = new List<TextField>(c.PageNumberFieldsInternal.Items);
            fields.AddRange(c.TextFieldsInternal.Items);
            fields.Sort((a, b) => a.BoxStart.CompareTo(b.BoxStart));
            var sb = new StringBuilder("{\\" + word + "\\pard\\plain ");
            int p = 0;
            foreach (TextField f in fields)
            {
                if (f.BoxStart < p || f.BoxEnd > text.Length) continue;
                sb.Append(Escape(text.Substring(p, f.BoxStart - p)));
                sb.Append("{\\field{\\*\\fldinst ").Append(f is PageNumberField ? "PAGE" : "NUMPAGES").Append("}{\\fldrslt ").Append(Escape(text.Substring(f.BoxStart, f.BoxEnd - f.BoxStart))).Append("}}");
                p = f.BoxEnd;
            }
            sb.Append(Escape(text.Substring(p))).Append("\\par}");
            return sb.ToString();
        }

        /// <summary>
        /// Unlike the library's control, which writes its RTF from the document it holds, this stub
        /// returns the exact string it loaded when nothing was edited and every image reference
        /// comes out unchanged. Otherwise it builds the RTF from Mono's RichTextBox output, with
        /// the objects spliced in at their text positions.
        /// </summary>
        internal static string Save(TextControl tc, SaveSettings settings, bool toFile)
        {
            var images = new Dictionary<Image, string>();
            var references = new Dictionary<Image, string>();
            bool same = !tc.m_bModified && tc.m_sLoadedRtf != null;
            foreach (Image img in tc.Images.Items)
            {
                string reference;
                images[img] = ImageRtf(img, settings, true, out reference);
                references[img] = reference;
                if (reference != img.Ref) same = false;
            }
            if (same) return tc.m_sLoadedRtf;

            // Objects by position: ends first, then targets, table starts, link starts and images.
            var at = new SortedDictionary<int, List<string>>();
            Action<int, int, string> add = (pos, order, rtf) =>
            {
                List<string> l; if (!at.TryGetValue(pos, out l)) at[pos] = l = new List<string>();
                l.Add(order + "\u0001" + rtf);
            };
            foreach (HypertextLink l in tc.HypertextLinks.Items)
            {
                add(l.BoxStart, 3, "{\\field{\\*\\fldinst HYPERLINK \"" + Escape((l.Target ?? "").Replace("\\", "\\\\")) + "\"}{\\fldrslt ");
                add(l.BoxEnd, 0, "}}");
            }
            foreach (DocumentLink l in tc.DocumentLinks.Items)
            {
                add(l.BoxStart, 3, "{\\field{\\*\\fldinst HYPERLINK \\\\l \"" + Escape((l.DocumentTarget?.TargetName ?? "").Replace("\\", "\\\\")) + "\"}{\\fldrslt ");
                add(l.BoxEnd, 0, "}}");
            }
            foreach (DocumentTarget t in tc.DocumentTargets.Items)
                add(t.BoxPos, 1, "{\\*\\bkmkstart " + Escape(t.TargetName) + "}{\\*\\bkmkend " + Escape(t.TargetName) + "}");
            foreach (Image img in tc.Images.Items) add(img.BoxPos, 4, images[img]);
            // Paragraph formats (Mono writes none): a \pard with the words of the format where it changes, and the
            // list text of every bulleted or numbered paragraph.
            if (tc.Paragraphs.Count > 0)
            {
                string boxText = tc.Box.Text, last = "";
                int selStart = tc.Box.SelectionStart, selLength = tc.BoxSelectionLength, number = 0;
                for (int p = 0; p <= boxText.Length; p = boxText.IndexOf('\n', p) + 1)
                {
                    tc.Box.Select(p, 0);
                    Paragraph para = tc.Paragraphs.Find(x => x.BoxPos == p - 1) ?? new Paragraph();
                    string words = ParagraphWords(para, tc.Box.SelectionAlignment);
                    number = words == last ? number + 1 : para.List.FirstNumber;
                    string rtfText = (words != last ? "\\pard" + words + (words.EndsWith("}") ? "" : " ") : "")
                        + (para.List.Type == 0 ? "" : "{\\pntext " + Escape(para.List.Type == 1 ? para.List.BulletCharacter.ToString() : number + para.List.CharAfterNumber.ToString()) + " }");
                    if (rtfText.Length > 0) add(p, 1, rtfText);
                    last = words;
                    if (boxText.IndexOf('\n', p) < 0) break;
                }
                tc.Box.Select(selStart, selLength);
            }
            foreach (TextFrame f in tc.TextFrames.Items)
                add(f.BoxPos, 4, "{\\shp{\\*\\shpinst\\shpleft" + f.Location.X + "\\shptop" + f.Location.Y + "\\shpright" + (f.Location.X + f.Size.Width) + "\\shpbottom" + (f.Location.Y + f.Size.Height)
                    + "\\shpbxmargin\\shpbymargin{\\sp{\\sn shapeType}{\\sv 202}}{\\shptxt " + Escape(TextControl.Norm(f.Box.Text)) + "}}}");
            foreach (Table t in tc.Tables.Items)
            {
                int s, e; tc.TableRange(t, out s, out e);
                add(s, 2, "\u0002TS" + tc.Tables.Items.IndexOf(t));
                add(e, 0, "\u0002TE" + tc.Tables.Items.IndexOf(t));
            }

            // Mono's RTF of the text (flat: control words, characters, escapes); the objects go in at the
            // offsets of their text positions: ends right after the last character, the rest right before
            // the next character (after the control words that format it).
            string rtf = tc.Box.Rtf, text = tc.Box.Text;
            int body = rtf.IndexOf("{\\*\\generator", StringComparison.Ordinal);
            body = body >= 0 ? GroupEnd(rtf, body) + 1 : Math.Max(0, rtf.IndexOf("\\pard", StringComparison.Ordinal));
            int[] startOff, endOff;
            MapOffsets(rtf, body, text, out startOff, out endOff);
            var inserts = new SortedDictionary<int, StringBuilder>();
            foreach (var pos in at)
            {
                int p = Math.Max(0, Math.Min(pos.Key, text.Length));
                pos.Value.Sort((x, y) => string.CompareOrdinal(x.Substring(0, 1), y.Substring(0, 1)));
                foreach (string x in pos.Value)
                {
                    int off = x[0] == '0' ? endOff[p] : startOff[p];
                    StringBuilder sbi; if (!inserts.TryGetValue(off, out sbi)) inserts[off] = sbi = new StringBuilder();
                    sbi.Append(x.Substring(2));
                }
            }
            var sbr = new StringBuilder(rtf);
            var offsets = new List<int>(inserts.Keys);
            for (int k = offsets.Count - 1; k >= 0; k--) sbr.Insert(offsets[k], inserts[offsets[k]].ToString());
            rtf = WideChars(sbr.ToString(), text).Replace("\f", "\\page ");

            // Font names: the names the document asked for instead of the installed stand-ins.
            int ft = rtf.IndexOf("{\\fonttbl", StringComparison.Ordinal);
            if (ft >= 0)
            {
                int fe = GroupEnd(rtf, ft);
                string table = Regex.Replace(rtf.Substring(ft, fe + 1 - ft), @"(\\f\d+[^;{}]*?\s)([^\\;{}]+);", m => m.Groups[1].Value + tc.DocumentFontName(m.Groups[2].Value.Trim()) + ";");
                rtf = rtf.Substring(0, ft) + table + rtf.Substring(fe + 1);
            }
            // Mono ends the text with one paragraph mark more than the text has.
            rtf = Regex.Replace(rtf, @"\\par\s*\}\s*$", "}\n");

            rtf = Tables(tc, rtf);

            // Header part: style sheet after the tables of fonts and colours; page settings and headers before the text.
            var head = new StringBuilder();
            head.Append(StyleSheet(tc, ref rtf));
            var doc = new StringBuilder();
            PageMargins pm = settings.PageMargins ?? tc.PageMargins;
            Size ps = settings.PageSize.IsEmpty ? tc.PageSize : settings.PageSize;
            doc.Append("\\paperw").Append((int)Math.Round(ps.Width * 14.4)).Append("\\paperh").Append((int)Math.Round(ps.Height * 14.4))
               .Append("\\margl").Append((int)Math.Round(pm.Left * 14.4)).Append("\\margr").Append((int)Math.Round(pm.Right * 14.4))
               .Append("\\margt").Append((int)Math.Round(pm.Top * 14.4)).Append("\\margb").Append((int)Math.Round(pm.Bottom * 14.4));
            if (tc.HeadersAndFooters.GetItem(HeaderFooterType.FirstHeader) != null || tc.HeadersAndFooters.GetItem(HeaderFooterType.FirstFooter) != null) doc.Append("\\titlepg");
            doc.Append('\n');
            foreach (HeaderFooter h in tc.HeadersAndFooters.Items) doc.Append(HeaderRtf(h)).Append('\n');
            int gen = rtf.IndexOf("{\\*\\generator", StringComparison.Ordinal);
            if (gen >= 0)
            {
                int ge = GroupEnd(rtf, gen);
                rtf = rtf.Substring(0, gen) + head + rtf.Substring(gen, ge + 1 - gen) + doc + rtf.Substring(ge + 1);
            }
            else
            {
                int pard = rtf.IndexOf("\\pard", StringComparison.Ordinal);
                if (pard < 0) pard = rtf.Length - 1;
                rtf = rtf.Substring(0, pard) + head + doc + rtf.Substring(pard);
            }

            tc.m_sLoadedRtf = rtf;
            tc.m_bModified = false;
            foreach (Image img in tc.Images.Items) img.Ref = references[img];
            return rtf;
        }

        /// <summary>RTF offsets of the text positions in Mono's RTF body: startOff[p] = where character p is
        /// written, endOff[p] = right after character p - 1.</summary>
        private static void MapOffsets(string rtf, int body, string text, out int[] startOff, out int[] endOff)
        {
            startOff = new int[text.Length + 1];
            endOff = new int[text.Length + 1];
            int p = 0, last = body;
            endOff[0] = body;
            for (int i = body; i < rtf.Length && p < text.Length; )
            {
                char c = rtf[i];
                int next;
                bool isChar;
                if (c == '\r' || c == '\n' || c == '{' || c == '}') { i++; continue; }
                if (c != '\\') { next = i + 1; isChar = true; }
                else if (i + 1 < rtf.Length && (rtf[i + 1] == '\\' || rtf[i + 1] == '{' || rtf[i + 1] == '}' || rtf[i + 1] == '~')) { next = i + 2; isChar = true; }
                else if (i + 1 < rtf.Length && rtf[i + 1] == '\'')
                {
                    next = i + 2 + (text[p] > 255 ? ((int)text[p]).ToString("X2").Length : 2);
                    isChar = true;
                }
                else
                {
                    string w; int? prm;
                    next = Word(rtf, i, out w, out prm);
                    isChar = w == "par" || w == "tab" || w == "line" || w == "page" || w == "u";
                    if (w == "u" && next < rtf.Length && rtf[next] == '?') next++;
                }
                if (isChar)
                {
                    startOff[p] = i;
                    endOff[p + 1] = next;
                    p++;
                    last = next;
                }
                i = next;
            }
            for (; p < text.Length; p++) { startOff[p] = last; endOff[p + 1] = last; }
            // The end of the text: before the paragraph mark Mono writes after it (which Save strips).
            Match extra = new Regex(@"\\par(?![a-z])").Match(rtf, endOff[text.Length]);
            startOff[text.Length] = extra.Success ? extra.Index : endOff[text.Length];
        }

        /// <summary>Mono writes a character beyond Latin-1 as \' and its hex code (e.g. \'65E5), which no reader
        /// understands; these are rewritten as \uN? (the text tells which characters to expect, in order).</summary>
        private static string WideChars(string rtf, string text)
        {
            var wide = new List<char>();
            foreach (char c in text) if (c > 255) wide.Add(c);
            if (wide.Count == 0) return rtf;
            var sb = new StringBuilder();
            int n = 0;
            for (int i = 0; i < rtf.Length; i++)
            {
                if (rtf[i] == '\\' && i + 1 < rtf.Length)
                {
                    if (rtf[i + 1] == '\'' && n < wide.Count)
                    {
                        string hex = ((int)wide[n]).ToString("X2");
                        if (string.Compare(rtf, i + 2, hex, 0, hex.Length, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            sb.Append("\\u").Append((int)(short)wide[n]).Append('?');
                            i += 1 + hex.Length;
                            n++;
                            continue;
                        }
                    }
                    sb.Append(rtf[i]).Append(rtf[i + 1]);
                    i++;
                    continue;
                }
                sb.Append(rtf[i]);
            }
            return sb.ToString();
        }

        /// <summary>Number of a font (by name) or colour (by its words \redR\greenG\blueB) in the RTF's table; one the
        /// table lacks is added at its end (a missing table of colours after the fonts).</summary>
        private static int TableEntry(ref string rtf, bool font, string key)
        {
            string table = font ? "{\\fonttbl" : "{\\colortbl";
            int t = rtf.IndexOf(table, StringComparison.Ordinal);
            if (t < 0) rtf = rtf.Insert(t = GroupEnd(rtf, rtf.IndexOf("{\\fonttbl", StringComparison.Ordinal)) + 1, "{\\colortbl;}");
            int e = GroupEnd(rtf, t);
            var keys = new List<string>();
            if (font) foreach (Match m in Regex.Matches(rtf.Substring(t, e - t), @"\\f\d+[^;{}]*?\s([^\\;{}]+);")) keys.Add(m.Groups[1].Value.Trim());
            else { keys.AddRange(rtf.Substring(t + table.Length, e - t - table.Length).Split(';')); keys.RemoveAt(keys.Count - 1); keys = keys.ConvertAll(k => k.Trim()); }
            if (keys.IndexOf(key) >= 0) return keys.IndexOf(key);
            rtf = rtf.Insert(e, font ? "{\\f" + keys.Count + "\\fnil " + key + ";}" : key + ";");
            return keys.Count;
        }

        /// <summary>The style sheet: entries as read, and those made or changed in the editor with their attributes.</summary>
        private static string StyleSheet(TextControl tc, ref string rtf)
        {
            if (tc.ParagraphStyles.Items.Count == 0 && tc.InlineStyles.Items.Count == 0) return "";
            var sb = new StringBuilder("{\\stylesheet");
            int n = 0;
            var styles = new List<FormattingStyle>(tc.ParagraphStyles.Items);
            styles.AddRange(tc.InlineStyles.Items);
            foreach (FormattingStyle p in styles)
            {
                if (p.RtfEntry != null) sb.Append(p.RtfEntry);
                else
                {
                    n++;
                    sb.Append(p is InlineStyle ? "{\\*\\cs" : "{\\s").Append(100 + n).Append(p.Bold ? "\\b" : "").Append(p.Italic ? "\\i" : "").Append(p.Underline != FontUnderlineStyle.None ? "\\ul" : "")
                      .Append(p.Strikeout ? "\\strike" : "").Append("\\f").Append(TableEntry(ref rtf, true, p.FontName)).Append("\\fs").Append(Math.Max(2, p.FontSize / 10))
                      .Append(p.ForeColor.ToArgb() == Color.Black.ToArgb() ? "" : "\\cf" + TableEntry(ref rtf, false, "\\red" + p.ForeColor.R + "\\green" + p.ForeColor.G + "\\blue" + p.ForeColor.B))
                      .Append(' ').Append(Escape(p.Name)).Append(";}");
                }
            }
            return sb.Append("}\n").ToString();
        }

        // Writes the tables (tab-separated paragraphs between table markers) as RTF table rows.
        private static string Tables(TextControl tc, string rtf)
        {
            for (int n = 0; n < tc.Tables.Items.Count; n++)
            {
                string ts = "\u0002TS" + n, te = "\u0002TE" + n;
                int a = rtf.IndexOf(ts, StringComparison.Ordinal), b = rtf.IndexOf(te, StringComparison.Ordinal);
                if (a < 0 || b < a) { rtf = rtf.Replace(ts, "").Replace(te, ""); continue; }
                Table t = tc.Tables.Items[n];
                var row = new StringBuilder("\\trowd\\trgaph108");
                int x = 0;
                foreach (int w in t.Widths) { x += w; row.Append("\\cellx").Append(x); }
                string rowDef = row.ToString();
                string body = rtf.Substring(a + ts.Length, b - a - ts.Length);
                string[] rows = Regex.Split(body, @"\\par(?![a-z])");
                var sb = new StringBuilder();
                for (int r = 0; r < rows.Length - 1; r++)
                    sb.Append(rowDef).Append("\\pard\\intbl ").Append(Regex.Replace(Regex.Replace(rows[r], @"\\pard(?![a-z])", ""), @"\\tab(?![a-z])|\t", "\\cell ")).Append("\\cell\\row\n");
                sb.Append("\\pard ").Append(rows[rows.Length - 1]);
                rtf = rtf.Substring(0, a) + sb + rtf.Substring(b + te.Length);
            }
            return rtf;
        }
#endregion
    }
}
