// Stand-in for the commercial rich-text editor control (namespace TXTextControl): text fields, links,
// link targets and page number fields. A field covers a range of the text; Start is 1-based.
using System.Collections;
using System.Collections.Generic;

namespace TXTextControl
{
    public class TextField
    {
        internal TextControl Owner;
        /// <summary>Range in the positions of the hosting RichTextBox (LF line ends).</summary>
        internal int BoxStart, BoxEnd;
        private string m_sText = "";

        public TextField() { }

        /// <summary>1-based position of the first character.</summary>
        public int Start { get { return Owner == null ? 1 : Owner.FromBox(BoxStart) + 1; } }
        public int Length { get { return Owner == null ? m_sText.Length : Owner.FromBox(BoxEnd) - Owner.FromBox(BoxStart); } }
        public string Text
        {
            get { return Owner == null ? m_sText : Owner.BoxRange(BoxStart, BoxEnd); }
            set
            {
                m_sText = value ?? "";
                if (Owner != null) Owner.ReplaceBoxRange(this, m_sText);
            }
        }
    }

    public class HypertextLink : TextField
    {
        private string m_sTarget;
        public HypertextLink(string text, string target) { Text = text; m_sTarget = target ?? ""; }
        public string Target { get { return m_sTarget; } set { m_sTarget = value ?? ""; Owner?.OnEdited(); } }
    }

    public class DocumentLink : TextField
    {
        private DocumentTarget m_Target;
        public DocumentLink(string text, DocumentTarget target) { Text = text; m_Target = target; }
        public DocumentTarget DocumentTarget { get { return m_Target; } set { m_Target = value; Owner?.OnEdited(); } }
    }

    public class DocumentTarget
    {
        internal TextControl Owner;
        internal int BoxPos;
        private string m_sTargetName;
        public DocumentTarget(string targetName) { m_sTargetName = targetName ?? ""; }
        public string TargetName { get { return m_sTargetName; } set { m_sTargetName = value ?? ""; Owner?.OnEdited(); } }
        /// <summary>Moves the caret to the target and scrolls it into view.</summary>
        public void ScrollTo() { if (Owner != null) Owner.ScrollToBox(BoxPos); }
    }

    public class PageNumberField : TextField
    {
        public PageNumberField(int startNumber, NumberFormat numberFormat) { StartNumber = startNumber; NumberFormat = numberFormat; Text = startNumber.ToString(); }
        public int StartNumber { get; set; }
        public NumberFormat NumberFormat { get; set; }
    }

    /// <summary>Fields of one kind in a document or header; Add inserts at the caret of its text.</summary>
    public class FieldCollection<T> : IEnumerable where T : TextField
    {
        internal readonly TextControl Owner;
        internal readonly List<T> Items = new List<T>();
        internal FieldCollection(TextControl owner) { Owner = owner; }

        public bool Add(T field)
        {
            if (field == null || Items.Contains(field)) return false;
            Owner.InsertField(field);
            Items.Add(field);
            return true;
        }

        /// <summary>The field at the caret, or Nothing.</summary>
        public T GetItem()
        {
            int p = Owner.Box.SelectionStart;
            foreach (T f in Items) if (p >= f.BoxStart && p <= f.BoxEnd && f.BoxEnd > f.BoxStart) return f;
            return null;
        }

        public IEnumerator GetEnumerator() { return Items.ToArray().GetEnumerator(); }
    }

    public class HypertextLinkCollection : FieldCollection<HypertextLink> { internal HypertextLinkCollection(TextControl o) : base(o) { } }
    public class DocumentLinkCollection : FieldCollection<DocumentLink> { internal DocumentLinkCollection(TextControl o) : base(o) { } }
    public class TextFieldCollection : FieldCollection<TextField> { internal TextFieldCollection(TextControl o) : base(o) { } }
    public class PageNumberFieldCollection : FieldCollection<PageNumberField> { internal PageNumberFieldCollection(TextControl o) : base(o) { } }

    public class DocumentTargetCollection : IEnumerable
    {
        private readonly TextControl m_Owner;
        internal readonly List<DocumentTarget> Items = new List<DocumentTarget>();
        internal DocumentTargetCollection(TextControl owner) { m_Owner = owner; }
        /// <summary>Adds the target at the caret.</summary>
        public bool Add(DocumentTarget target)
        {
            if (target == null || Items.Contains(target)) return false;
            target.Owner = m_Owner;
            target.BoxPos = m_Owner.Box.SelectionStart;
            Items.Add(target);
            m_Owner.OnChanged();
            return true;
        }
        public IEnumerator GetEnumerator() { return Items.ToArray().GetEnumerator(); }
    }
}
