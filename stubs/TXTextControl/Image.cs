// Stand-in for the commercial rich-text editor control (namespace TXTextControl): images in the text.
// An image sits at a text position (it takes no character of the text). Its picture comes from FileName
// or from data embedded in a loaded document.
using System.Collections;
using System.Collections.Generic;

namespace TXTextControl
{
    public class Image
    {
        public Image() { }

        /// <summary>Path of the picture's source file.</summary>
        public string FileName { get; set; } = "";
        /// <summary>Name of the file written beside the document on save (in SaveSettings.ImageSavePath).</summary>
        public string ExportFileName { get; set; } = "";
        /// <summary>1 = bmp, 2 = wmf (written as png data), 3 = png, 4 = jpg.</summary>
        public int ExportFilterIndex { get; set; } = 3;
        public int ExportMaxResolution { get; set; } = 300;
        public ImageSaveMode SaveMode { get; set; } = ImageSaveMode.SaveAsData;

        internal TextControl Owner;
        internal int BoxPos;
        /// <summary>Picture bytes as read from the document or the file; null = read FileName.</summary>
        internal byte[] Data;
        internal int WidthTwips, HeightTwips;
        internal string DataFormat;
        /// <summary>Reference (path) the document holds for the picture; null = embedded; "" = not yet saved.</summary>
        internal string Ref = "";
    }

    public class ImageCollection : IEnumerable
    {
        private readonly TextControl m_Owner;
        internal readonly List<Image> Items = new List<Image>();
        internal ImageCollection(TextControl owner) { m_Owner = owner; }

        /// <summary>Inserts the image at the text position textPosition (-1 = caret).</summary>
        public bool Add(Image image, HorizontalAlignment alignment, int textPosition, ImageInsertionMode insertionMode)
        {
            if (image == null || Items.Contains(image)) return false;
            image.Owner = m_Owner;
            image.BoxPos = textPosition < 0 ? m_Owner.Box.SelectionStart : m_Owner.ToBox(textPosition);
            Items.Add(image);
            m_Owner.OnChanged();
            m_Owner.Invalidate(true);
            return true;
        }

        public int Count { get { return Items.Count; } }
        public IEnumerator GetEnumerator() { return Items.ToArray().GetEnumerator(); }
    }
}
