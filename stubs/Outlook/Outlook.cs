// Stand-in for Microsoft.Office.Interop.Outlook (the Outlook interop assembly): no Outlook and no COM here.
// A mail shown with MailItem.Display is written as an .eml file into the folder of the setting
// KNOWHOWDB_MAIL_OUT (environment variable; default: folder "MailOut" beside the program).
// Application.ActiveExplorer.Selection reads the .eml files (by name order) of the folder of the setting
// KNOWHOWDB_MAIL_IN (default: folder "MailIn" beside the program).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }

    /// <summary>Outlook application; found by VB's GetObject/CreateObject through its ProgId.</summary>
    [ProgId("Outlook.Application")]
    public class Application
    {
        internal static string MailFolder(string setting, string defaultName)
        {
            string s = Environment.GetEnvironmentVariable(setting);
            if (string.IsNullOrEmpty(s)) s = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, defaultName);
            return s;
        }

        /// <summary>A path of the program (which joins paths with '\') as a path of this system.</summary>
        internal static string LocalPath(string path)
        {
            return System.IO.Path.DirectorySeparatorChar == '/' ? (path ?? "").Replace('\\', '/') : path;
        }

        /// <summary>
        /// Each call gives a new Explorer, so every call reads the MailIn folder again. Outlook
        /// instead gives its current explorer window, or null when no explorer is open.
        /// </summary>
        public Explorer ActiveExplorer() { return new Explorer(); }

        public object CreateItem(OlItemType ItemType) { return new MailItem(); }
    }

    public class Explorer
    {
        private Selection m_Selection;
        public Selection Selection
        {
            get
            {
                // The folder is read once per Explorer and the list is kept, so files added later
                // are not seen through it. Outlook's Selection instead follows the items the user
                // has currently selected in the window.
                if (m_Selection == null)
                {
                    var mails = new List<MailItem>();
                    string dir = Application.MailFolder("KNOWHOWDB_MAIL_IN", "MailIn");
                    if (Directory.Exists(dir))
                    {
                        var files = Directory.GetFiles(dir, "*.eml");
                        Array.Sort(files, StringComparer.Ordinal);
                        foreach (string f in files) mails.Add(Mime.Read(File.ReadAllBytes(f)));
                    }
                    m_Selection = new Selection(mails);
                }
                return m_Selection;
            }
        }
    }

    public class Selection
    {
        private readonly List<MailItem> m_Items;
        internal Selection(List<MailItem> items) { m_Items = items; }
        /// <summary>1-based, as in Outlook.</summary>
        public object Item(object Index) { return m_Items[Convert.ToInt32(Index) - 1]; }
    }

    public class MailItem
    {
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public string SentOnBehalfOfName { get; set; } = "";
        public DateTime SentOn { get; set; } = new DateTime(4501, 1, 1);
        public Attachments Attachments { get; } = new Attachments();

        /// <summary>Shows the mail: here it is written as an .eml file into the KNOWHOWDB_MAIL_OUT folder.</summary>
        public void Display()
        {
            string dir = Application.MailFolder("KNOWHOWDB_MAIL_OUT", "MailOut");
            Directory.CreateDirectory(dir);
            string name = DateTime.Now.ToString("yyyyMMdd_HHmmss_fff", CultureInfo.InvariantCulture) + "_" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".eml";
            File.WriteAllBytes(Path.Combine(dir, name), Mime.Write(this));
        }
    }

    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> m_Items = new List<Attachment>();
        /// <summary>Adds a file (Source = path of the file); its content is read when the mail is written.</summary>
        public Attachment Add(object Source)
        {
            // Here the file is not read until the mail is written, so a missing file fails only in
            // Display or SaveAsFile. Outlook reads the file in Add and throws there when it cannot
            // find it.
            string path = Application.LocalPath(Convert.ToString(Source));
            var a = new Attachment(Path.GetFileName(path.Replace('\\', '/')), null, path);
            m_Items.Add(a);
            return a;
        }
        internal void AddData(string fileName, byte[] data) { m_Items.Add(new Attachment(fileName, data, null)); }
        /// <summary>
        /// Count is internal here, while Outlook's Attachments.Count is public.
        /// </summary>
        internal int Count { get { return m_Items.Count; } }
        public IEnumerator GetEnumerator() { return m_Items.GetEnumerator(); }
    }

    public class Attachment
    {
        private readonly byte[] m_Data;
        internal readonly string SourcePath;
        internal Attachment(string fileName, byte[] data, string sourcePath) { FileName = fileName; m_Data = data; SourcePath = sourcePath; }
        public string FileName { get; }
        internal byte[] Data { get { return m_Data ?? File.ReadAllBytes(SourcePath); } }
        public void SaveAsFile(string Path) { File.WriteAllBytes(Application.LocalPath(Path), Data); }
    }

    /// <summary>Minimal MIME (.eml) writer and reader: headers, a text/plain body, base64 attachments.</summary>
    internal static class Mime
    {
        private static string Word(string s)
        {
            foreach (char c in s) if (c > 126 || c < 32) return "=?utf-8?B?" + Convert.ToBase64String(Encoding.UTF8.GetBytes(s)) + "?=";
            return s;
        }

        private static string Base64Lines(byte[] data)
        {
            string s = Convert.ToBase64String(data);
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i += 76) sb.Append(s, i, Math.Min(76, s.Length - i)).Append("\r\n");
            return sb.ToString();
        }

        public static byte[] Write(MailItem m)
        {
            var sb = new StringBuilder();
            sb.Append("Date: ").Append(DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss ", CultureInfo.InvariantCulture)).Append(DateTime.Now.ToString("zzz").Replace(":", "")).Append("\r\n");
            if (m.SentOnBehalfOfName.Length > 0) sb.Append("From: ").Append(Word(m.SentOnBehalfOfName)).Append("\r\n");
            sb.Append("To: ").Append(Word(m.To)).Append("\r\n");
            if (m.CC.Length > 0) sb.Append("Cc: ").Append(Word(m.CC)).Append("\r\n");
            sb.Append("Subject: ").Append(Word(m.Subject)).Append("\r\n");
            sb.Append("MIME-Version: 1.0\r\nX-Unsent: 1\r\n");
            string text = "Content-Type: text/plain; charset=utf-8\r\nContent-Transfer-Encoding: base64\r\n\r\n" + Base64Lines(Encoding.UTF8.GetBytes(m.Body ?? ""));
            if (m.Attachments.Count == 0) { sb.Append(text); return Encoding.ASCII.GetBytes(sb.ToString()); }
            string boundary = "----=_Part_" + Guid.NewGuid().ToString("N");
            sb.Append("Content-Type: multipart/mixed; boundary=\"").Append(boundary).Append("\"\r\n\r\n");
            sb.Append("--").Append(boundary).Append("\r\n").Append(text);
            foreach (Attachment a in m.Attachments)
            {
                string n = Word(a.FileName);
                sb.Append("--").Append(boundary).Append("\r\n");
                sb.Append("Content-Type: application/octet-stream; name=\"").Append(n).Append("\"\r\n");
                sb.Append("Content-Disposition: attachment; filename=\"").Append(n).Append("\"\r\n");
                sb.Append("Content-Transfer-Encoding: base64\r\n\r\n").Append(Base64Lines(a.Data));
            }
            sb.Append("--").Append(boundary).Append("--\r\n");
            return Encoding.ASCII.GetBytes(sb.ToString());
        }

        public static MailItem Read(byte[] raw)
        {
            var m = new MailItem();
            Part(Encoding.GetEncoding(28591).GetString(raw), m, true);
            return m;
        }

        // Splits a MIME entity into its (unfolded) headers and body.
        private static Dictionary<string, string> Headers(string entity, out string body)
        {
            var h = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            entity = entity.Replace("\r\n", "\n");
            int end = entity.IndexOf("\n\n", StringComparison.Ordinal);
            string head = end < 0 ? entity : entity.Substring(0, end);
            body = end < 0 ? "" : entity.Substring(end + 2);
            string last = null;
            foreach (string line in head.Split('\n'))
            {
                if ((line.StartsWith(" ") || line.StartsWith("\t")) && last != null) { h[last] += " " + line.Trim(); continue; }
                int c = line.IndexOf(':');
                if (c <= 0) continue;
                last = line.Substring(0, c).Trim();
                h[last] = line.Substring(c + 1).Trim();
            }
            return h;
        }

        private static string Param(string header, string name)
        {
            if (header == null) return null;
            foreach (string p in header.Split(';'))
            {
                int e = p.IndexOf('=');
                if (e > 0 && p.Substring(0, e).Trim().Equals(name, StringComparison.OrdinalIgnoreCase)) return p.Substring(e + 1).Trim().Trim('"');
            }
            return null;
        }

        // Decodes RFC 2047 encoded words (B and Q).
        private static string Decode(string s)
        {
            if (s == null) return "";
            var sb = new StringBuilder();
            int i = 0;
            while (i < s.Length)
            {
                int a = s.IndexOf("=?", i, StringComparison.Ordinal);
                int q1 = a < 0 ? -1 : s.IndexOf('?', a + 2);
                int q2 = q1 < 0 ? -1 : s.IndexOf('?', q1 + 1);
                int b = q2 < 0 ? -1 : s.IndexOf("?=", q2 + 1, StringComparison.Ordinal);
                if (b < 0) { sb.Append(s, i, s.Length - i); break; }
                string between = s.Substring(i, a - i);
                if (between.Trim().Length > 0 || sb.Length == 0) sb.Append(between);
                Encoding enc;
                try { enc = Encoding.GetEncoding(s.Substring(a + 2, q1 - a - 2)); } catch { enc = Encoding.UTF8; }
                string data = s.Substring(q2 + 1, b - q2 - 1);
                byte[] bytes = char.ToUpperInvariant(s[q1 + 1]) == 'B' ? Convert.FromBase64String(data) : QuotedPrintableDecode(data.Replace('_', ' '));
                sb.Append(enc.GetString(bytes));
                i = b + 2;
            }
            return sb.ToString();
        }

        private static byte[] QuotedPrintableDecode(string s)
        {
            var o = new List<byte>();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '=' && i + 2 < s.Length && Uri.IsHexDigit(s[i + 1]) && Uri.IsHexDigit(s[i + 2])) { o.Add(Convert.ToByte(s.Substring(i + 1, 2), 16)); i += 2; }
                else if (s[i] == '=' && (i + 1 >= s.Length || s[i + 1] == '\n')) { i++; }
                else o.Add((byte)s[i]);
            }
            return o.ToArray();
        }

        private static byte[] Content(Dictionary<string, string> h, string body)
        {
            string cte; h.TryGetValue("Content-Transfer-Encoding", out cte);
            cte = (cte ?? "").Trim().ToLowerInvariant();
            if (cte == "base64") return Convert.FromBase64String(body.Replace("\n", "").Replace("\r", "").Trim());
            if (cte == "quoted-printable") return QuotedPrintableDecode(body);
            return Encoding.GetEncoding(28591).GetBytes(body);
        }

        private static void Part(string entity, MailItem m, bool top)
        {
            string body;
            var h = Headers(entity, out body);
            string v;
            if (top)
            {
                if (h.TryGetValue("Subject", out v)) m.Subject = Decode(v);
                if (h.TryGetValue("From", out v)) m.SentOnBehalfOfName = Decode(v);
                if (h.TryGetValue("To", out v)) m.To = Decode(v);
                if (h.TryGetValue("Cc", out v)) m.CC = Decode(v);
                DateTimeOffset d;
                if (h.TryGetValue("Date", out v) && DateTimeOffset.TryParse(System.Text.RegularExpressions.Regex.Replace(v, @"\s*\(.*\)\s*$", ""), CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) m.SentOn = d.LocalDateTime;
            }
            string ct; h.TryGetValue("Content-Type", out ct);
            ct = ct ?? "text/plain";
            string boundary = Param(ct, "boundary");
            if (ct.Trim().StartsWith("multipart/", StringComparison.OrdinalIgnoreCase) && boundary != null)
            {
                string[] parts = body.Replace("\r\n", "\n").Split(new[] { "--" + boundary }, StringSplitOptions.None);
                for (int i = 1; i < parts.Length; i++)
                {
                    if (parts[i].StartsWith("--")) break;
                    Part(parts[i].TrimStart('\n').TrimEnd('\n'), m, false);
                }
                return;
            }
            string disp; h.TryGetValue("Content-Disposition", out disp);
            string file = Param(disp, "filename") ?? Param(ct, "name");
            if (file != null || (disp ?? "").Trim().StartsWith("attachment", StringComparison.OrdinalIgnoreCase))
            {
                m.Attachments.AddData(Decode(file ?? "attachment"), Content(h, body));
                return;
            }
            if (ct.Trim().StartsWith("text/plain", StringComparison.OrdinalIgnoreCase) && m.Body.Length == 0)
            {
                Encoding enc;
                try { enc = Encoding.GetEncoding(Param(ct, "charset") ?? "us-ascii"); } catch { enc = Encoding.UTF8; }
                m.Body = enc.GetString(Content(h, body)).Replace("\r\n", "\n").Replace("\n", "\r\n");
            }
        }
    }
}
