// Stand-in for the commercial rich-text editor control (namespace TXTextControl): headers and footers.
// Each holds its own text (plain, with page number and text fields) in an editor of its own, which the
// page view shows above (header) or below (footer) the text, where the user edits it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TXTextControl
{
    public class HeaderFooter
    {
        private readonly TextControl m_Owner;
        internal readonly TextControl Content = new TextControl();

        internal HeaderFooter(TextControl owner, HeaderFooterType type)
        {
            m_Owner = owner; Type = type; Content.m_Parent = owner; Content.EditMode = owner.EditMode;
            Content.BackColor = Color.WhiteSmoke;
            Content.Changed += (s, e) => owner.OnChanged();
            Content.Box.Enter += (s, e) => owner.OnHeaderFooterActivated(this);
        }

        public HeaderFooterType Type { get; }
        public Selection Selection { get { return Content.Selection; } }
        public PageNumberFieldCollection PageNumberFields { get { return Content.PageNumberFieldsInternal; } }
        public TextFieldCollection TextFields { get { return Content.TextFieldsInternal; } }

        internal bool IsHeader { get { return (Type & (HeaderFooterType.DefaultHeader | HeaderFooterType.FirstHeader)) != 0; } }
        internal bool IsFirstPage { get { return (Type & (HeaderFooterType.FirstHeader | HeaderFooterType.FirstFooter)) != 0; } }

        /// <summary>Makes this header or footer the one shown and edited; raises HeaderFooterActivated
        /// (entering its editor raises it, else it is raised here).</summary>
        public void Activate()
        {
            m_Owner.HeadersAndFooters.Show(this);
            bool entered = !Content.Box.Focused && Content.Box.Focus() && Content.Box.Focused;
            if (!entered) m_Owner.OnHeaderFooterActivated(this);
        }
    }

    public class HeaderFooterCollection
    {
        private readonly TextControl m_Owner;
        internal readonly List<HeaderFooter> Items = new List<HeaderFooter>();
        private bool m_bFirstPage;
        private readonly List<HeaderFooter> m_Placed = new List<HeaderFooter>();
        internal HeaderFooterCollection(TextControl owner) { m_Owner = owner; }

        public HeaderFooterStyles Styles { get; set; }
        public int Count { get { return Items.Count; } }

        public bool Add(HeaderFooterType type)
        {
            if (GetItem(type) != null) return false;
            Items.Add(new HeaderFooter(m_Owner, type));
            Show(null);
            m_Owner.OnEdited();
            return true;
        }

        /// <summary>The header or footer of this type, or Nothing.</summary>
        public HeaderFooter GetItem(HeaderFooterType type) { return Items.Find(h => h.Type == type); }

        /// <summary>Removes every header and footer whose type is in the given flags (All = the four).</summary>
        public void Remove(HeaderFooterType type)
        {
            if (Items.RemoveAll(h => (h.Type & type) != 0) > 0) { Show(null); m_Owner.OnEdited(); }
        }

        /// <summary>The page view shows the header above the text and the footer below it, each in its editor: the
        /// first page's or the other pages' (as the last activated one, else as there are); other views show none.</summary>
        internal void Show(HeaderFooter activated)
        {
            if (activated != null) m_bFirstPage = activated.IsFirstPage;
            else if (!Items.Exists(h => h.IsFirstPage == m_bFirstPage)) m_bFirstPage = !m_bFirstPage;
            HeaderFooter header = GetItem(m_bFirstPage ? HeaderFooterType.FirstHeader : HeaderFooterType.DefaultHeader);
            HeaderFooter footer = GetItem(m_bFirstPage ? HeaderFooterType.FirstFooter : HeaderFooterType.DefaultFooter);
            bool page = m_Owner.ViewMode == ViewMode.PageView;
            foreach (HeaderFooter h in m_Placed.ToArray())
            {
                if (page && (h == header || h == footer)) continue;
                if (Items.Contains(h)) m_Owner.Controls.Remove(h.Content); else h.Content.Dispose();
                m_Placed.Remove(h);
            }
            if (!page) return;
            foreach (HeaderFooter h in new[] { header, footer })
            {
                if (h == null || m_Placed.Contains(h)) continue;
                h.Content.Dock = h.IsHeader ? DockStyle.Top : DockStyle.Bottom;
                m_Owner.Controls.Add(h.Content);
                h.Content.Height = Math.Max(2, h.Content.Box.Lines.Length + 1) * h.Content.Box.Font.Height;
                m_Placed.Add(h);
            }
        }
    }
}
