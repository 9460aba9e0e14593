// Stand-in for the commercial rich-text editor control (namespace TXTextControl): HTML import and export.
// Import turns HTML into RTF (paragraphs, bold/italic/underline, links, images, table cells as tabs);
// export turns the document's RTF into HTML (character formatting, links, images, tables).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace TXTextControl
{
    internal static class HtmlIO
    {
        private static readonly Regex s_Tag = new Regex(@"<!--.*?-->|<(/?)([a-zA-Z0-9]+)([^>]*)>", RegexOptions.Singleline);

        private static string Attr(string attrs, string name)
        {
            Match m = Regex.Match(attrs, name + @"\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase);
            if (!m.Success) return null;
            return WebUtility.HtmlDecode(m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Success ? m.Groups[3].Value : m.Groups[4].Value);
        }

        /// <summary>
        /// Import keeps only paragraphs, headings (as bold, sized text), list items (as bullets),
        /// bold, italic, underline, strike, links, anchors and images. It drops head, script and
        /// style, and it writes table cells as tab-separated lines. TX Text Control's HTML filter
        /// keeps tables as tables and reads much more of the formatting.
        /// </summary>
        internal static string ToRtf(string html)
        {
            var sb = new StringBuilder("{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 Arial;}}\\pard\\plain\\f0\\fs20 ");
            html = Regex.Replace(html, @"<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            int p = 0; bool pre = false, lineStart = true, firstCell = true;
            foreach (Match m in s_Tag.Matches(html))
            {
                string text = WebUtility.HtmlDecode(html.Substring(p, m.Index - p));
                if (!pre) text = Regex.Replace(text, @"\s+", " ");
                if (lineStart && !pre) text = text.TrimStart();
                if (text.Length > 0) { sb.Append(RtfIO.Escape(text.Replace("\r\n", "\n"))); lineStart = text.EndsWith("\n"); }
                p = m.Index + m.Length;
                if (m.Value.StartsWith("<!--")) continue;
                bool close = m.Groups[1].Value == "/";
                string tag = m.Groups[2].Value.ToLowerInvariant(), attrs = m.Groups[3].Value;
                Action par = () => { if (!lineStart) { sb.Append("\\par "); lineStart = true; } };
                switch (tag)
                {
                    case "br": sb.Append("\\par "); lineStart = true; break;
                    case "p": case "div": case "h1": case "h2": case "h3": case "h4": case "h5": case "h6": case "ul": case "ol": case "table": case "blockquote":
                        par();
                        if (tag[0] == 'h' && tag.Length == 2) sb.Append(close ? "}" : "{\\b\\fs" + (40 - 4 * (tag[1] - '0')) + " ");
                        break;
                    case "li": if (!close) { par(); sb.Append("\\u8226? "); lineStart = false; } break;
                    case "tr": par(); firstCell = true; break;
                    // Within a row, every cell after the first is opened with a tab. So a row of
                    // three cells becomes one line of the form "a\tb\tc", and no table structure
                    // is created.
                    case "td": case "th": if (!close) { if (!firstCell) sb.Append("\\tab "); firstCell = false; lineStart = false; } break;
                    case "pre": par(); pre = !close; break;
                    case "b": case "strong": sb.Append(close ? "}" : "{\\b "); break;
                    case "i": case "em": sb.Append(close ? "}" : "{\\i "); break;
                    case "u": sb.Append(close ? "}" : "{\\ul "); break;
                    case "s": case "strike": case "del": sb.Append(close ? "}" : "{\\strike "); break;
                    case "a":
                        string href = close ? null : Attr(attrs, "href");
                        if (close) { if (sb.ToString().EndsWith("\u0003")) sb.Length--; else sb.Append("}}"); }
                        else if (href == null) sb.Append('\u0003');
                        else if (href.StartsWith("#")) sb.Append("{\\field{\\*\\fldinst HYPERLINK \\\\l \"" + RtfIO.Escape(href.Substring(1)) + "\"}{\\fldrslt ");
                        else sb.Append("{\\field{\\*\\fldinst HYPERLINK \"" + RtfIO.Escape(href.Replace("\\", "\\\\")) + "\"}{\\fldrslt ");
                        string name = close ? null : Attr(attrs, "name") ?? Attr(attrs, "id");
                        if (name != null) sb.Append("{\\*\\bkmkstart " + RtfIO.Escape(name) + "}{\\*\\bkmkend " + RtfIO.Escape(name) + "}");
                        break;
                    case "img":
                        string src = Attr(attrs, "src");
                        if (src == null) break;
                        Match data = Regex.Match(src, @"^data:image/(\w+);base64,(.*)$", RegexOptions.Singleline);
                        if (data.Success)
                        {
                            byte[] bytes = Convert.FromBase64String(data.Groups[2].Value);
                            var hex = new StringBuilder();
                            foreach (byte b in bytes) hex.Append(b.ToString("x2"));
                            sb.Append("{\\pict" + (data.Groups[1].Value.StartsWith("jp") ? "\\jpegblip " : "\\pngblip ") + hex + "}");
                        }
                        else
                        {
                            if (src.StartsWith("file:///")) src = src.Substring(7);
                            sb.Append("{\\field{\\*\\fldinst INCLUDEPICTURE \"" + RtfIO.Escape(Uri.UnescapeDataString(src).Replace("\\", "\\\\")) + "\" \\\\d}{\\fldrslt }}");
                        }
                        lineStart = false;
                        break;
                }
            }
            string rest = WebUtility.HtmlDecode(html.Substring(p));
            sb.Append(RtfIO.Escape(pre ? rest : Regex.Replace(rest, @"\s+", " ").TrimEnd()));
            return sb.Replace("\u0003", "").Append("\\par}").ToString();
        }

        private class State { public bool B, I, U, S; public int Color; public int Size = 24; public bool InTable; public State Copy() { return (State)MemberwiseClone(); } }

        private static string HtmlEncode(string s) { return WebUtility.HtmlEncode(s); }

        /// <summary>
        /// Export writes only bold, italic, underline, strike, colour and font size as span styles,
        /// plus links, bookmark anchors, pictures and cell-by-cell tables. Font families are
        /// ignored, so the whole body is Arial. Paragraph formatting is dropped. Header, footer and
        /// info groups are skipped. TX Text Control's HTML export keeps fonts and paragraph
        /// formatting.
        /// </summary>
        internal static string FromRtf(string rtf, string title)
        {
            var colors = new List<string>();
            Match ct = Regex.Match(rtf, @"\{\\colortbl([^}]*)\}");
            if (ct.Success)
                foreach (string c in ct.Groups[1].Value.Split(';'))
                {
                    Match m = Regex.Match(c, @"\\red(\d+)\\green(\d+)\\blue(\d+)");
                    colors.Add(m.Success ? string.Format("#{0:x2}{1:x2}{2:x2}", int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value), int.Parse(m.Groups[3].Value)) : null);
                }
            var html = new StringBuilder("<!DOCTYPE html>\n<html><head><meta charset=\"utf-8\"><title>" + HtmlEncode(title) + "</title></head>\n<body style=\"font-family:Arial,sans-serif\">\n<p>");
            var stack = new Stack<State>();
            var st = new State();
            bool inTable = false, inRow = false, inCell = false;
            Action<string> text = t =>
            {
                if (t.Length == 0) return;
                if (st.InTable)
                {
                    if (!inTable) { html.Append("</p><table border=\"1\" cellspacing=\"0\">"); inTable = true; }
                    if (!inRow) { html.Append("<tr>"); inRow = true; }
                    if (!inCell) { html.Append("<td>"); inCell = true; }
                }
                else if (inTable) { html.Append("</table><p>"); inTable = false; }
                var style = new StringBuilder();
                if (st.B) style.Append("font-weight:bold;");
                if (st.I) style.Append("font-style:italic;");
                if (st.U || st.S) style.Append("text-decoration:" + (st.U ? "underline " : "") + (st.S ? "line-through" : "") + ";");
                if (st.Color > 0 && st.Color < colors.Count && colors[st.Color] != null) style.Append("color:" + colors[st.Color] + ";");
                if (st.Size != 24) style.Append("font-size:" + (st.Size / 2.0).ToString(CultureInfo.InvariantCulture) + "pt;");
                string e = HtmlEncode(t).Replace("\t", "&emsp;");
                html.Append(style.Length > 0 ? "<span style=\"" + style + "\">" + e + "</span>" : e);
            };
            var buffer = new StringBuilder();
            Action flush = () => { text(buffer.ToString()); buffer.Clear(); };
            int skipU = 0;
            for (int i = 0; i < rtf.Length; )
            {
                char c = rtf[i];
                if (c == '{')
                {
                    flush();
                    string d = RtfIO.Destination(rtf, i);
                    int end = RtfIO.GroupEnd(rtf, i);
                    if (d == "field")
                    {
                        var spans = new List<RtfIO.Span>();
                        string inst = Regex.Match(rtf.Substring(i, end - i), @"\\fldinst\s*([^{}]*(\{[^{}]*\})?[^{}]*)").Groups[1].Value;
                        string plainInst = RtfIO.Plain("{" + inst + "}", 0, inst.Length + 2, null).Trim();
                        int rs = rtf.IndexOf("\\fldrslt", i, end - i, StringComparison.Ordinal);
                        bool local = plainInst.Contains("\\l");
                        Match q = Regex.Match(plainInst, "\"([^\"]*)\"");
                        string arg = q.Success ? q.Groups[1].Value.Replace("\\\\", "\\") : "";
                        if (plainInst.StartsWith("INCLUDEPICTURE")) { text(""); html.Append("<img src=\"" + HtmlEncode(arg.Replace('\\', '/')) + "\">"); i = end + 1; continue; }
                        if (plainInst.StartsWith("HYPERLINK"))
                        {
                            html.Append("<a href=\"" + HtmlEncode(local ? "#" + arg : arg) + "\">");
                            html.Append(HtmlEncode(rs >= 0 ? RtfIO.Plain(rtf, rtf[rs + 8] == ' ' ? rs + 9 : rs + 8, RtfIO.GroupEnd(rtf, rtf.LastIndexOf('{', rs)), null) : arg));
                            html.Append("</a>");
                            i = end + 1; continue;
                        }
                        if (rs >= 0) buffer.Append(RtfIO.Plain(rtf, rtf[rs + 8] == ' ' ? rs + 9 : rs + 8, RtfIO.GroupEnd(rtf, rtf.LastIndexOf('{', rs)), null));
                        i = end + 1; continue;
                    }
                    if (d == "pict")
                    {
                        string body = rtf.Substring(i, end - i);
                        string hex = Regex.Replace(Regex.Replace(body, @"\\[a-z]+-?\d* ?", ""), @"[^0-9a-fA-F]", "");
                        var bytes = new byte[hex.Length / 2];
                        for (int k = 0; k < bytes.Length; k++) bytes[k] = Convert.ToByte(hex.Substring(k * 2, 2), 16);
                        text("");
                        html.Append("<img src=\"data:image/" + (body.Contains("\\jpegblip") ? "jpeg" : "png") + ";base64," + Convert.ToBase64String(bytes) + "\">");
                        i = end + 1; continue;
                    }
                    if (d == "bkmkstart") { html.Append("<a name=\"" + HtmlEncode(RtfIO.Plain(rtf, rtf.IndexOf("bkmkstart", i) + 9, end, null).Trim()) + "\"></a>"); i = end + 1; continue; }
                    if (d.Length > 0 && (rtf.Substring(i, Math.Min(5, rtf.Length - i)).Replace(" ", "").StartsWith("{\\*") || d == "fonttbl" || d == "colortbl" || d == "stylesheet" || d == "info" ||
                        d.StartsWith("header") || d.StartsWith("footer") || d == "nonshppict"))
                    { i = end + 1; continue; }
                    stack.Push(st.Copy()); i++; continue;
                }
                if (c == '}') { flush(); if (stack.Count > 0) st = stack.Pop(); i++; continue; }
                if (c == '\r' || c == '\n') { i++; continue; }
                if (c != '\\') { if (skipU > 0) skipU--; else buffer.Append(c); i++; continue; }
                string w; int? p;
                int next = RtfIO.Word(rtf, i, out w, out p);
                if (w != "'" && w != "u") skipU = 0;
                switch (w)
                {
                    case "'":
                        int b;
                        if (i + 4 <= rtf.Length && int.TryParse(rtf.Substring(i + 2, 2), NumberStyles.HexNumber, null, out b))
                        { if (skipU > 0) skipU--; else buffer.Append(Encoding.GetEncoding(1252).GetString(new[] { (byte)b })); }
                        next = Math.Min(rtf.Length, i + 4); break;
                    case "u": if (p.HasValue) { buffer.Append((char)(p.Value < 0 ? p.Value + 65536 : p.Value)); skipU = 1; } break;
                    case "\\": case "{": case "}": buffer.Append(w); break;
                    case "~": buffer.Append('\u00A0'); break;
                    case "tab": buffer.Append('\t'); break;
                    default:
                        flush();
                        bool on = !p.HasValue || p.Value != 0;
                        switch (w)
                        {
                            case "par": case "line": case "page":
                                if (st.InTable) buffer.Append(' ');
                                else { flush(); if (inTable) { html.Append("</table><p>"); inTable = false; } else html.Append(w == "line" ? "<br>\n" : "</p>\n<p>"); }
                                break;
                            case "b": st.B = on; break;
                            case "i": st.I = on; break;
                            case "ul": st.U = on; break;
                            case "ulnone": st.U = false; break;
                            case "strike": st.S = on; break;
                            case "cf": st.Color = p ?? 0; break;
                            case "fs": st.Size = p ?? 24; break;
                            case "plain": bool t = st.InTable; st = new State { InTable = t }; break;
                            case "pard": st.InTable = false; break;
                            case "intbl": st.InTable = true; break;
                            case "trowd": st.InTable = true; break;
                            case "cell": st.InTable = true; text(""); if (!inCell) html.Append("<td>"); html.Append("</td>"); inCell = false; break;
                            case "row": if (inCell) html.Append("</td>"); inCell = false; if (inRow) html.Append("</tr>\n"); inRow = false; break;
                        }
                        break;
                }
                i = next;
            }
            flush();
            if (inTable) html.Append("</table><p>");
            return html.Append("</p>\n</body></html>\n").ToString().Replace("<p></p>", "<p>&nbsp;</p>");
        }
    }
}
