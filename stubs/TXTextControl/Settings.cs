// Stand-in for the commercial rich-text editor control (namespace TXTextControl): load/save settings and
// page margins. Page sizes and margins are in 1/100 inch (A4 = 827 x 1169).
using System.Drawing;

namespace TXTextControl
{
    public class PageMargins
    {
        public double Left { get; set; } = 79;
        public double Top { get; set; } = 79;
        public double Right { get; set; } = 79;
        public double Bottom { get; set; } = 79;
        internal PageMargins Copy() { return new PageMargins { Left = Left, Top = Top, Right = Right, Bottom = Bottom }; }
        internal bool SameAs(PageMargins o) { return o != null && o.Left == Left && o.Top == Top && o.Right == Right && o.Bottom == Bottom; }
    }

    /// <summary>Input (base paths) and output (page size and margins of the loaded document) of TextControl.Load.</summary>
    public class LoadSettings
    {
        private string m_sDocumentBasePath = "";
        private string m_sImageSearchPath = "";
        public string DocumentBasePath { get { return m_sDocumentBasePath; } set { m_sDocumentBasePath = value ?? ""; } }
        public string ImageSearchPath { get { return m_sImageSearchPath; } set { m_sImageSearchPath = value ?? ""; } }
        public PageMargins PageMargins { get; internal set; } = new PageMargins();
        public Size PageSize { get; internal set; } = new Size(827, 1169);
    }

    public class SaveSettings
    {
        public PageMargins PageMargins { get; set; }
        public Size PageSize { get; set; }
        public string ImageSavePath { get; set; } = "";
        public string DocumentBasePath { get; set; } = "";
        public string UserPassword { get; set; } = "";
        public string MasterPassword { get; set; } = "";
        public DocumentAccessPermissions DocumentAccessPermissions { get; set; }
    }
}
