// Stand-in for the commercial rich-text editor control (namespace TXTextControl): headers and footers.
// Each holds its own text (plain, with page number and text fields) in a hidden editor of its own.
using System.Collections.Generic;

namespace TXTextControl
{
    public class HeaderFooter
    {
        private readonly TextControl m_Owner;
        internal readonly TextControl Content = new TextControl();

        internal HeaderFooter(TextControl owner, HeaderFooterType type) { m_Owner = owner; Type = type; Content.m_Parent = owner; }

        public HeaderFooterType Type { get; }
        public Selection Selection { get { return Content.Selection; } }
        public PageNumberFieldCollection PageNumberFields { get { return Content.PageNumberFieldsInternal; } }
        public TextFieldCollection TextFields { get { return Content.TextFieldsInternal; } }

        /// <summary>Makes this header or footer the one being edited; raises HeaderFooterActivated.</summary>
        public void Activate() { m_Owner.OnHeaderFooterActivated(this); }
    }

    public class HeaderFooterCollection
    {
        private readonly TextControl m_Owner;
        internal readonly List<HeaderFooter> Items = new List<HeaderFooter>();
        internal HeaderFooterCollection(TextControl owner) { m_Owner = owner; }

        public HeaderFooterStyles Styles { get; set; }
        public int Count { get { return Items.Count; } }

        public bool Add(HeaderFooterType type)
        {
            if (GetItem(type) != null) return false;
            Items.Add(new HeaderFooter(m_Owner, type));
            m_Owner.OnEdited();
            return true;
        }

        /// <summary>The header or footer of this type, or Nothing.</summary>
        public HeaderFooter GetItem(HeaderFooterType type) { return Items.Find(h => h.Type == type); }

        /// <summary>Removes every header and footer whose type is in the given flags (All = the four).</summary>
        public void Remove(HeaderFooterType type)
        {
            if (Items.RemoveAll(h => (h.Type & type) != 0) > 0) m_Owner.OnEdited();
        }
    }
}
