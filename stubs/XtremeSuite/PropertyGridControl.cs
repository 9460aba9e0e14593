// Stands in for the property grid ActiveX control object (part 004's _DPropertyGrid): categories
// with rows of caption, value box and in-place button, which raises InplaceButtonDown.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using XtremePropertyGrid;

namespace XtremeSuite
{
    [Guid("22d93a00-fcaa-4ba9-afb8-6ee88f2945ed")]
    internal sealed class PropertyGridControl : StandInControl, _DPropertyGrid
    {
        private const int ROW_HEIGHT = 22;
        private readonly List<PropertyGridItemImpl> m_lstCategories = new List<PropertyGridItemImpl>();
        private Panel m_oPanel;
        private bool m_bRebuildPending;

        protected override void OnAttach()
        {
            m_oPanel = new Panel();
            m_oPanel.Dock = DockStyle.Fill;
            m_oPanel.AutoScroll = true;
            m_oPanel.BackColor = SystemColors.Window;
            m_oPanel.Resize += (s, e) => Rebuild();
            Host.Controls.Add(m_oPanel);
        }

        public PropertyGridItem AddCategory(string Title)
        {
            PropertyGridItemImpl oCategory = new PropertyGridItemImpl(this, null, Title, null, true);
            m_lstCategories.Add(oCategory);
            Changed();
            return oCategory;
        }

        public PropertyGridItem FindItem(int Id)
        {
            foreach (PropertyGridItemImpl oCategory in m_lstCategories)
            {
                PropertyGridItemImpl oFound = oCategory.Find(Id);
                if (oFound != null)
                {
                    return oFound;
                }
            }
            return null;
        }

        internal void Remove(PropertyGridItemImpl oItem)
        {
            m_lstCategories.Remove(oItem);
            Changed();
        }

        internal void RaiseInplaceButtonDown(PropertyGridInplaceButton oButton)
        {
            Fire<_DPropertyGridEvents>(s => s.InplaceButtonDown(oButton));
        }

        /// <summary>Rows are rebuilt once the current batch of calls is done.</summary>
        internal void Changed()
        {
            if (m_oPanel == null || m_bRebuildPending)
            {
                return;
            }
            if (m_oPanel.IsHandleCreated)
            {
                m_bRebuildPending = true;
                m_oPanel.BeginInvoke((MethodInvoker)Rebuild);
            }
            else
            {
                Rebuild();
            }
        }

        private void Rebuild()
        {
            m_bRebuildPending = false;
            if (m_oPanel == null || m_oPanel.IsDisposed)
            {
                return;
            }
            m_oPanel.SuspendLayout();
            foreach (Control oRow in ToArray(m_oPanel.Controls))
            {
                m_oPanel.Controls.Remove(oRow);
                oRow.Dispose();
            }
            int iTop = 0;
            int iWidth = Math.Max(100, m_oPanel.ClientSize.Width);
            foreach (PropertyGridItemImpl oCategory in m_lstCategories)
            {
                iTop = AddRows(oCategory, 0, iTop, iWidth);
            }
            m_oPanel.ResumeLayout();
        }

        private static Control[] ToArray(Control.ControlCollection colControls)
        {
            Control[] arrControls = new Control[colControls.Count];
            colControls.CopyTo(arrControls, 0);
            return arrControls;
        }

        private int AddRows(PropertyGridItemImpl oItem, int iLevel, int iTop, int iWidth)
        {
            int iIndent = 16 * iLevel;
            if (oItem.IsCategory)
            {
                Label oHeader = new Label();
                oHeader.Text = (oItem.Expanded ? "- " : "+ ") + oItem.Title;
                oHeader.Font = new Font(m_oPanel.Font, FontStyle.Bold);
                oHeader.BackColor = SystemColors.Control;
                oHeader.TextAlign = ContentAlignment.MiddleLeft;
                oHeader.Bounds = new Rectangle(iIndent, iTop, iWidth - iIndent, ROW_HEIGHT);
                oHeader.Click += (s, e) => oItem.Expanded = !oItem.Expanded;
                m_oPanel.Controls.Add(oHeader);
            }
            else
            {
                int iCaptionWidth = (iWidth - iIndent) * 2 / 5;
                List<InplaceButtonImpl> lstButtons = new List<InplaceButtonImpl>(oItem.Buttons);
                if ((oItem.Flags & PropertyItemFlags.xtpFlagHasExpandButton) != 0)
                {
                    lstButtons.Insert(0, oItem.ExpandButton);
                }
                int iButtons = ROW_HEIGHT * lstButtons.Count;
                Label oCaption = new Label();
                oCaption.Text = oItem.Title;
                oCaption.TextAlign = ContentAlignment.MiddleLeft;
                oCaption.Bounds = new Rectangle(iIndent, iTop, iCaptionWidth, ROW_HEIGHT);
                TextBox oValue = new TextBox();
                oValue.Text = Convert.ToString(oItem.Value);
                oValue.ReadOnly = (oItem.Flags & PropertyItemFlags.xtpFlagHasEdit) == 0 && lstButtons.Count > 0;
                oValue.Bounds = new Rectangle(iIndent + iCaptionWidth, iTop, iWidth - iIndent - iCaptionWidth - iButtons, ROW_HEIGHT);
                oValue.TextChanged += (s, e) => oItem.SetValueFromRow(oValue.Text);
                oItem.Row = oValue;
                m_oPanel.Controls.Add(oCaption);
                m_oPanel.Controls.Add(oValue);
                for (int i = 0; i < lstButtons.Count; i++)
                {
                    InplaceButtonImpl oInplace = lstButtons[i];
                    Button oButton = new Button();
                    oButton.Text = "...";
                    oButton.Bounds = new Rectangle(iWidth - iButtons + i * ROW_HEIGHT, iTop, ROW_HEIGHT, ROW_HEIGHT);
                    oButton.Click += (s, e) => RaiseInplaceButtonDown(oInplace);
                    m_oPanel.Controls.Add(oButton);
                }
            }
            iTop += ROW_HEIGHT;
            if (oItem.Expanded || !oItem.IsCategory)
            {
                foreach (PropertyGridItemImpl oChild in oItem.Children)
                {
                    iTop = AddRows(oChild, iLevel + 1, iTop, iWidth);
                }
            }
            return iTop;
        }
    }

    internal sealed class PropertyGridItemImpl : PropertyGridItem
    {
        private readonly PropertyGridControl m_oGrid;
        private readonly PropertyGridItemImpl m_oParent;
        private object m_oValue;
        private bool m_bExpanded;
        private PropertyItemFlags m_eFlags;

        internal PropertyGridItemImpl(PropertyGridControl oGrid, PropertyGridItemImpl oParent, string sTitle, object oValue, bool bCategory)
        {
            m_oGrid = oGrid;
            m_oParent = oParent;
            Title = sTitle;
            m_oValue = oValue is System.Reflection.Missing ? null : oValue;
            IsCategory = bCategory;
            Children = new List<PropertyGridItemImpl>();
            Buttons = new List<InplaceButtonImpl>();
            ExpandButton = new InplaceButtonImpl(this, 0);
        }

        internal string Title { get; private set; }

        internal bool IsCategory { get; private set; }

        internal List<PropertyGridItemImpl> Children { get; private set; }

        internal List<InplaceButtonImpl> Buttons { get; private set; }

        /// <summary>The button xtpFlagHasExpandButton shows.</summary>
        internal InplaceButtonImpl ExpandButton { get; private set; }

        /// <summary>The value box of the item's row while shown.</summary>
        internal TextBox Row { get; set; }

        internal PropertyGridItemImpl Find(int iId)
        {
            if (Id == iId)
            {
                return this;
            }
            foreach (PropertyGridItemImpl oChild in Children)
            {
                PropertyGridItemImpl oFound = oChild.Find(iId);
                if (oFound != null)
                {
                    return oFound;
                }
            }
            return null;
        }

        internal void SetValueFromRow(string sText)
        {
            // Editing the row only stores its text and raises no event, whereas the real grid
            // raises ValueChanged when the user changes an item's value.
            m_oValue = sText;
        }

        public PropertyGridItem AddChildItem(PropertyItemType Type, string Title, object Value)
        {
            return InsertChildItem(Children.Count, Type, Title, Value);
        }

        /// <summary>
        /// Type is ignored here, so every child becomes a plain text row, whereas the real grid
        /// builds an item whose editor matches the given item type.
        /// </summary>
        public PropertyGridItem InsertChildItem(int Index, PropertyItemType Type, string Title, object Value)
        {
            PropertyGridItemImpl oChild = new PropertyGridItemImpl(m_oGrid, this, Title, Value, false);
            Children.Insert(Math.Max(0, Math.Min(Index, Children.Count)), oChild);
            m_oGrid.Changed();
            return oChild;
        }

        /// <summary>Not called by the program (no bound items).</summary>
        public PropertyGridItem AddChildItemBinded(PropertyItemType Type, object Handler, string Property)
        {
            return null;
        }

        /// <summary>Not called by the program (no bound items).</summary>
        public PropertyGridItem InsertChildItemBinded(int Index, PropertyItemType Type, object Handler, string Property)
        {
            return null;
        }

        /// <summary>Not called by the program.</summary>
        public void SetMask(string Mask, string Literal, object Prompt)
        {
        }

        public void Remove()
        {
            if (m_oParent != null)
            {
                m_oParent.Children.Remove(this);
                m_oGrid.Changed();
            }
            else
            {
                m_oGrid.Remove(this);
            }
        }

        public void EnsureVisible()
        {
            if (Row != null && Row.Parent is ScrollableControl)
            {
                ((ScrollableControl)Row.Parent).ScrollControlIntoView(Row);
            }
        }

        public PropertyGridInplaceButton AddInplaceButton(int Id)
        {
            InplaceButtonImpl oButton = new InplaceButtonImpl(this, Id);
            Buttons.Add(oButton);
            m_oGrid.Changed();
            return oButton;
        }

        /// <summary>Not called by the program.</summary>
        public PropertyGridInplaceSliderControl AddSliderControl()
        {
            return null;
        }

        /// <summary>Not called by the program.</summary>
        public PropertyGridInplaceSpinButton AddSpinButton()
        {
            return null;
        }

        public object Value
        {
            get { return m_oValue; }
            set
            {
                m_oValue = value;
                if (Row != null && !Row.IsDisposed)
                {
                    Row.Text = Convert.ToString(value);
                }
            }
        }

        public int Id { get; set; }

        public bool Expanded
        {
            get { return m_bExpanded; }
            set
            {
                m_bExpanded = value;
                m_oGrid.Changed();
            }
        }

        public PropertyItemFlags Flags
        {
            get { return m_eFlags; }
            set
            {
                m_eFlags = value;
                m_oGrid.Changed();
            }
        }
    }

    internal sealed class InplaceButtonImpl : PropertyGridInplaceButton
    {
        private readonly PropertyGridItemImpl m_oItem;

        internal InplaceButtonImpl(PropertyGridItemImpl oItem, int iId)
        {
            m_oItem = oItem;
            Id = iId;
        }

        internal int Id { get; private set; }

        public PropertyGridItem Item
        {
            get { return m_oItem; }
        }
    }
}
