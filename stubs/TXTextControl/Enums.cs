// Stand-in for the commercial rich-text editor control (namespace TXTextControl): the enumerations the
// program uses. Numbers follow the program's casts (e.g. CType(3, ViewMode) is the page view).
using System;

namespace TXTextControl
{
    /// <summary>File formats of TextControl.Load/Save; 0 stays unused (an unknown format fails).</summary>
    public enum StreamType { RichTextFormat = 1, PlainText = 2, HTMLFormat = 3, MSWord = 4, AdobePDF = 5 }
    public enum StringStreamType { RichTextFormat = 1, PlainText = 2 }
    public enum ViewMode { WebPreview = 1, Normal = 2, PageView = 3, Draft = 4, PrintLayout = 5 }
    public enum EditMode { Edit = 0, ReadAndSelect = 1, ReadOnly = 2 }
    [Flags] public enum FindOptions { MatchCase = 4, NoMessageBox = 16 }
    public enum FontUnderlineStyle { None = 0, Single = 1 }
    [Flags] public enum HeaderFooterType { DefaultHeader = 1, FirstHeader = 2, DefaultFooter = 4, FirstFooter = 8, All = 15 }
    public enum HeaderFooterStyles { AllPages = 0 }
    /// <summary>SaveAsData embeds the picture; every other mode writes it as a file and references it.</summary>
    public enum ImageSaveMode { SaveAsData = 0, Extract = 1, SaveAsFileReference = 2, ExportAndReference = 3, Both = 4 }
    /// <summary>Only used through CType(1, HorizontalAlignment).</summary>
    public enum HorizontalAlignment { }
    /// <summary>Only used through CType(3, ImageInsertionMode): inline at the text position.</summary>
    public enum ImageInsertionMode { }
    [Flags] public enum TextFrameInsertionMode { DisplaceText = 1, DisplaceCompleteLines = 2 }
    public enum TableAddPosition { Before = 0, After = 1 }
    public enum NumberFormat { INumber = 1 }
    public enum DocumentAccessPermissions { AllowAll = 0 }
    public enum RulerBarScaleUnit { Centimeter = 1, Inch = 3 }
    public enum RulerBarAlignment { Vertical = 1 }
}
