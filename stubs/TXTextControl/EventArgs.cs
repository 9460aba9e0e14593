// Stand-in for the commercial rich-text editor control (namespace TXTextControl): event arguments and handlers.
using System;

namespace TXTextControl
{
    public class HeaderFooterEventArgs : EventArgs
    {
        public HeaderFooterEventArgs(HeaderFooter headerFooter) { HeaderFooter = headerFooter; }
        public HeaderFooter HeaderFooter { get; }
    }
    public class ImageEventArgs : EventArgs
    {
        public ImageEventArgs(Image image) { Image = image; }
        public Image Image { get; }
    }
    public class TextFrameEventArgs : EventArgs
    {
        public TextFrameEventArgs(TextFrame textFrame) { TextFrame = textFrame; }
        public TextFrame TextFrame { get; }
    }
    public class DocumentLinkEventArgs : EventArgs
    {
        public DocumentLinkEventArgs(DocumentLink documentLink) { DocumentLink = documentLink; }
        public DocumentLink DocumentLink { get; }
    }
    public class HypertextLinkEventArgs : EventArgs
    {
        public HypertextLinkEventArgs(HypertextLink hypertextLink) { HypertextLink = hypertextLink; }
        public HypertextLink HypertextLink { get; }
    }

    public delegate void HeaderFooterEventHandler(object sender, HeaderFooterEventArgs e);
    public delegate void ImageEventHandler(object sender, ImageEventArgs e);
    public delegate void TextFrameEventHandler(object sender, TextFrameEventArgs e);
    public delegate void DocumentLinkEventHandler(object sender, DocumentLinkEventArgs e);
    public delegate void HypertextLinkEventHandler(object sender, HypertextLinkEventArgs e);
}
