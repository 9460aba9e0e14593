// Stands in for the command bars ActiveX control object: a menu strip, tool strips and context
// menus on Windows Forms, raising Execute when a control is clicked and Update when it is shown.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using XtremeCommandBars;

namespace XtremeSuite
{
    /// <summary>
    /// Builds command bars out of Windows Forms strips held in the AxHost. The menu bar is a
    /// MenuStrip, tool bars are ToolStrips docked at the top whose heights add up to the host's
    /// height, and popup bars are ContextMenuStrips or the drop-downs of popup controls. Clicks on
    /// controls other than popups and combo boxes raise Execute, as do a user's combo selection and
    /// Enter. Update goes out for each control of a bar when a popup opens, and every 300 ms for
    /// the menu bar and visible tool bars while the form is shown and not minimized. Indexes are
    /// 1-based; out-of-range ones give null, an empty string or an append.
    /// </summary>
    [Guid("65dd6f78-c2f1-4aa3-8efc-e0bb9d6b7729")]
    internal sealed class CommandBarsControl : StandInControl, _DCommandBars
    {
        private readonly List<CommandBarImpl> m_lstBars = new List<CommandBarImpl>();
        private CommandBarImpl m_oMenuBar;
        private ImageManagerIcons m_oIcons = new ImageManagerIconsImpl();
        private XTPVisualTheme m_eVisualTheme = XTPVisualTheme.xtpThemeOffice2003;
        private Timer m_oUpdateTimer;
        private bool m_bUpdating;

        protected override void OnAttach()
        {
            Host.Visible = false;
            m_oUpdateTimer = new Timer();
            m_oUpdateTimer.Interval = 300;
            m_oUpdateTimer.Tick += UpdateTimer_Tick;
            m_oUpdateTimer.Start();
        }

        protected override void OnDetach()
        {
            m_oUpdateTimer.Stop();
            m_oUpdateTimer.Dispose();
        }

        /// <summary>An optional numeric argument; -1 when omitted or not a number.</summary>
        internal static int ToNumber(object oValue)
        {
            int iValue;
            if (oValue == null || oValue is System.Reflection.Missing || !int.TryParse(Convert.ToString(oValue, System.Globalization.CultureInfo.InvariantCulture), out iValue))
            {
                return -1;
            }
            return iValue;
        }

        #region Events
        internal void FireExecute(CommandBarControl oControl)
        {
            Fire<_DCommandBarsEvents>(s => s.Execute(oControl));
        }

        internal void FireUpdate(CommandBarImpl oBar)
        {
            foreach (ControlImpl oControl in oBar.ControlList)
            {
                Fire<_DCommandBarsEvents>(s => s.Update(oControl));
            }
        }

        /// <summary>Menu bar and tool bar controls get Update while the form is shown.</summary>
        private void UpdateTimer_Tick(object sender, EventArgs e)
        {
            if (m_bUpdating)
            {
                return;
            }
            Form oForm = Host.FindForm();
            if (oForm == null || !oForm.Visible || oForm.WindowState == FormWindowState.Minimized)
            {
                return;
            }
            m_bUpdating = true;
            try
            {
                if (m_oMenuBar != null)
                {
                    FireUpdate(m_oMenuBar);
                }
                foreach (CommandBarImpl oBar in m_lstBars.ToArray())
                {
                    if (oBar.Position != XTPBarPosition.xtpBarPopup && oBar.Visible)
                    {
                        FireUpdate(oBar);
                    }
                }
            }
            finally
            {
                m_bUpdating = false;
            }
        }
        #endregion

        #region Bars
        public CommandBar ActiveMenuBar
        {
            get
            {
                if (m_oMenuBar == null)
                {
                    m_oMenuBar = new CommandBarImpl(this, "Menu Bar", XTPBarPosition.xtpBarTop, new MenuStrip());
                    HostStrip(m_oMenuBar.Strip);
                }
                return m_oMenuBar;
            }
        }

        public CommandBar Add(string Name, XTPBarPosition Position)
        {
            CommandBarImpl oBar;
            if (Position == XTPBarPosition.xtpBarPopup)
            {
                oBar = new CommandBarImpl(this, Name, Position, new ContextMenuStrip());
                oBar.Strip.RenderMode = RenderMode();
            }
            else
            {
                oBar = new CommandBarImpl(this, Name, Position, new ToolStrip());
                HostStrip(oBar.Strip);
            }
            m_lstBars.Add(oBar);
            return oBar;
        }

        public int Count
        {
            get { return m_lstBars.Count; }
        }

        public CommandBar Item(int Index)
        {
            return Index >= 1 && Index <= m_lstBars.Count ? m_lstBars[Index - 1] : null;
        }

        internal int IndexOf(CommandBarImpl oBar)
        {
            return m_lstBars.IndexOf(oBar) + 1;
        }

        internal void RemoveBar(CommandBarImpl oBar)
        {
            if (oBar == m_oMenuBar)
            {
                m_oMenuBar = null;
            }
            m_lstBars.Remove(oBar);
            oBar.Strip.Dispose();
            LayoutBars();
        }

        public void DeleteAll()
        {
            if (m_oMenuBar != null)
            {
                RemoveBar(m_oMenuBar);
            }
            foreach (CommandBarImpl oBar in m_lstBars.ToArray())
            {
                RemoveBar(oBar);
            }
        }

        public CommandBarControl FindControl(object Type, int Id, bool Visible, bool Recursive)
        {
            List<CommandBarImpl> lstAll = new List<CommandBarImpl>();
            if (m_oMenuBar != null)
            {
                lstAll.Add(m_oMenuBar);
            }
            lstAll.AddRange(m_lstBars);
            foreach (CommandBarImpl oBar in lstAll)
            {
                CommandBarControl oFound = oBar.FindControl(Type, Id, Visible, Recursive);
                if (oFound != null)
                {
                    return oFound;
                }
            }
            return null;
        }

        /// <summary>The bars sit in the host, which docks to the top of its parent.</summary>
        private void HostStrip(ToolStrip oStrip)
        {
            oStrip.Dock = DockStyle.Top;
            oStrip.RenderMode = RenderMode();
            oStrip.SizeChanged += (s, e) => LayoutBars();
            Host.Controls.Add(oStrip);
            // Docking goes from the back of the z-order: the first bar stays on top.
            Host.Controls.SetChildIndex(oStrip, 0);
            Host.Dock = DockStyle.Top;
            Host.Visible = true;
            LayoutBars();
        }

        internal void LayoutBars()
        {
            int iHeight = 0;
            List<CommandBarImpl> lstShown = new List<CommandBarImpl>(m_lstBars);
            if (m_oMenuBar != null)
            {
                lstShown.Add(m_oMenuBar);
            }
            foreach (CommandBarImpl oBar in lstShown)
            {
                if (oBar.Position != XTPBarPosition.xtpBarPopup && oBar.Visible && !oBar.Strip.IsDisposed)
                {
                    iHeight += oBar.Strip.Height;
                }
            }
            if (Host.Dock == DockStyle.Top)
            {
                Host.Height = iHeight;
            }
        }

        public void RecalcLayout()
        {
            ToolStripRenderMode eMode = RenderMode();
            foreach (CommandBarImpl oBar in m_lstBars)
            {
                oBar.Strip.RenderMode = eMode;
            }
            if (m_oMenuBar != null)
            {
                m_oMenuBar.Strip.RenderMode = eMode;
            }
            LayoutBars();
            Host.PerformLayout();
        }

        private ToolStripRenderMode RenderMode()
        {
            return m_eVisualTheme == XTPVisualTheme.xtpThemeOffice2000 || m_eVisualTheme == XTPVisualTheme.xtpThemeNativeWinXP
                ? ToolStripRenderMode.System : ToolStripRenderMode.Professional;
        }
        #endregion

        #region Properties and state
        public ImageManagerIcons Icons
        {
            get { return m_oIcons; }
            set
            {
                if (value != null)
                {
                    m_oIcons = value;
                }
            }
        }

        public XTPVisualTheme VisualTheme
        {
            get { return m_eVisualTheme; }
            set { m_eVisualTheme = value; }
        }

        /// <summary>One line per tool bar in its order: visible flag, tab, title.</summary>
        public string SaveStateToString()
        {
            StringBuilder sbState = new StringBuilder();
            foreach (CommandBarImpl oBar in m_lstBars)
            {
                if (oBar.Position != XTPBarPosition.xtpBarPopup)
                {
                    sbState.Append(oBar.Visible ? "1" : "0").Append('\t').Append(oBar.Title).Append('\n');
                }
            }
            return sbState.ToString();
        }

        /// <summary>Applies visibility and order to the tool bars of those titles.</summary>
        public void LoadStateFromString(string State)
        {
            if (string.IsNullOrEmpty(State))
            {
                return;
            }
            int iPosition = 0;
            foreach (string sLine in State.Split('\n'))
            {
                int iTab = sLine.IndexOf('\t');
                if (iTab != 1)
                {
                    continue;
                }
                string sTitle = sLine.Substring(2);
                CommandBarImpl oBar = m_lstBars.Find(b => b.Position != XTPBarPosition.xtpBarPopup && b.Title == sTitle);
                if (oBar == null)
                {
                    continue;
                }
                oBar.Visible = sLine[0] == '1';
                m_lstBars.Remove(oBar);
                m_lstBars.Insert(Math.Min(iPosition, m_lstBars.Count), oBar);
                iPosition++;
            }
            // Restack the strips: each goes to the front, so the last bar docks lowest and the
            // menu bar (at the back) stays on top.
            for (int i = 0; i < m_lstBars.Count; i++)
            {
                if (m_lstBars[i].Position != XTPBarPosition.xtpBarPopup)
                {
                    Host.Controls.SetChildIndex(m_lstBars[i].Strip, 0);
                }
            }
            LayoutBars();
        }
        #endregion
    }

    internal sealed class CommandBarImpl : CommandBar
    {
        private readonly CommandBarsControl m_oOwner;
        private readonly ControlsImpl m_oControls;
        private readonly XTPBarPosition m_ePosition;
        private string m_sTitle;
        private bool m_bVisible = true;

        internal CommandBarImpl(CommandBarsControl oOwner, string sTitle, XTPBarPosition ePosition, ToolStrip oStrip)
        {
            m_oOwner = oOwner;
            m_sTitle = sTitle;
            m_ePosition = ePosition;
            Strip = oStrip;
            m_oControls = new ControlsImpl(this);
            ContextMenuStrip oContext = oStrip as ContextMenuStrip;
            if (oContext != null)
            {
                oContext.Opening += (s, e) => m_oOwner.FireUpdate(this);
            }
        }

        internal ToolStrip Strip { get; private set; }

        internal CommandBarsControl Owner
        {
            get { return m_oOwner; }
        }

        /// <summary>Menus hold menu items; tool bars hold buttons.</summary>
        internal bool IsMenu
        {
            get { return Strip is MenuStrip || Strip is ToolStripDropDown; }
        }

        internal List<ControlImpl> ControlList
        {
            get { return m_oControls.List; }
        }

        public CommandBarControls Controls
        {
            get { return m_oControls; }
        }

        public string Title
        {
            get { return m_sTitle; }
            set
            {
                m_sTitle = value;
                Strip.Text = value;
            }
        }

        public bool Visible
        {
            get { return m_bVisible; }
            set
            {
                m_bVisible = value;
                if (!(Strip is ToolStripDropDown))
                {
                    Strip.Visible = value;
                    m_oOwner.LayoutBars();
                }
            }
        }

        public XTPBarPosition Position
        {
            get { return m_ePosition; }
        }

        public int BarID
        {
            get { return m_oOwner.IndexOf(this); }
        }

        /// <summary>
        /// Flags is ignored, and the popup opens at the cursor unless x and y both parse as whole
        /// numbers from 0 up. For example, x = 100 and y = 50 show it at screen point (100, 50).
        /// Bars that are not popups do nothing here.
        /// </summary>
        public void ShowPopup(object Flags = null, object x = null, object y = null)
        {
            ToolStripDropDown oDropDown = Strip as ToolStripDropDown;
            if (oDropDown == null)
            {
                return;
            }
            Point ptAt = Cursor.Position;
            if (CommandBarsControl.ToNumber(x) >= 0 && CommandBarsControl.ToNumber(y) >= 0)
            {
                ptAt = new Point(CommandBarsControl.ToNumber(x), CommandBarsControl.ToNumber(y));
            }
            oDropDown.Show(ptAt);
        }

        public CommandBarControl FindControl(object Type = null, int Id = 0, bool Visible = false, bool Recursive = true)
        {
            foreach (ControlImpl oControl in m_oControls.List)
            {
                if (oControl.Id == Id && (Type == null || Type is System.Reflection.Missing || Convert.ToInt32(Type) == 0 || Convert.ToInt32(Type) == (int)oControl.Type)
                    && (!Visible || oControl.Visible))
                {
                    return oControl;
                }
                PopupImpl oPopup = oControl as PopupImpl;
                if (Recursive && oPopup != null)
                {
                    CommandBarControl oFound = oPopup.CommandBar.FindControl(Type, Id, Visible, Recursive);
                    if (oFound != null)
                    {
                        return oFound;
                    }
                }
            }
            return null;
        }

        public void Delete()
        {
            m_oOwner.RemoveBar(this);
        }
    }

    internal sealed class ControlsImpl : CommandBarControls
    {
        private readonly CommandBarImpl m_oBar;

        internal ControlsImpl(CommandBarImpl oBar)
        {
            m_oBar = oBar;
            List = new List<ControlImpl>();
        }

        internal List<ControlImpl> List { get; private set; }

        /// <summary>
        /// Temporary is ignored, and any type other than popup, combo box or label becomes a plain
        /// button whose Type reads back as xtpControlButton.
        /// </summary>
        public CommandBarControl Add(XTPControlType Type, int Id, string Caption, object Before = null, object Temporary = null)
        {
            ControlImpl oControl;
            switch (Type)
            {
                case XTPControlType.xtpControlPopup:
                    oControl = new PopupImpl(m_oBar, Id, Caption);
                    break;
                case XTPControlType.xtpControlComboBox:
                    oControl = new ComboBoxImpl(m_oBar, Id, Caption);
                    break;
                case XTPControlType.xtpControlLabel:
                    oControl = new ControlImpl(m_oBar, Type, Id, Caption, new ToolStripLabel());
                    break;
                default:
                    oControl = new ButtonImpl(m_oBar, Id, Caption);
                    break;
            }
            int iBefore = List.Count;
            int iAt = CommandBarsControl.ToNumber(Before);
            if (iAt >= 1 && iAt <= List.Count)
            {
                iBefore = iAt - 1;
            }
            int iStripIndex = iBefore < List.Count ? List[iBefore].FirstStripIndex : m_oBar.Strip.Items.Count;
            List.Insert(iBefore, oControl);
            m_oBar.Strip.Items.Insert(iStripIndex, oControl.Item);
            return oControl;
        }

        internal void Remove(ControlImpl oControl)
        {
            List.Remove(oControl);
            oControl.RemoveItems();
        }

        public int Count
        {
            get { return List.Count; }
        }

        public CommandBarControl this[int Index]
        {
            get { return Index >= 1 && Index <= List.Count ? List[Index - 1] : null; }
        }

        public void DeleteAll()
        {
            foreach (ControlImpl oControl in List.ToArray())
            {
                Remove(oControl);
            }
        }

        public IEnumerator GetEnumerator()
        {
            return List.ToArray().GetEnumerator();
        }
    }

    internal class ControlImpl : CommandBarControl
    {
        private readonly XTPControlType m_eType;
        private ToolStripSeparator m_oSeparator;
        private bool m_bVisible = true;
        private int m_iIconId;

        internal ControlImpl(CommandBarImpl oBar, XTPControlType eType, int iId, string sCaption, ToolStripItem oItem)
        {
            Bar = oBar;
            m_eType = eType;
            Id = iId;
            m_iIconId = iId;
            Item = oItem;
            Item.Text = sCaption;
            Item.Click += (s, e) => OnClick();
        }

        internal CommandBarImpl Bar { get; private set; }

        internal ToolStripItem Item { get; private set; }

        internal int FirstStripIndex
        {
            get { return Bar.Strip.Items.IndexOf(m_oSeparator != null ? (ToolStripItem)m_oSeparator : Item); }
        }

        protected virtual void OnClick()
        {
            Bar.Owner.FireExecute(this);
        }

        internal void RemoveItems()
        {
            if (m_oSeparator != null)
            {
                Bar.Strip.Items.Remove(m_oSeparator);
            }
            Bar.Strip.Items.Remove(Item);
        }

        public int Id { get; set; }

        public XTPControlType Type
        {
            get { return m_eType; }
        }

        public string Caption
        {
            get { return Item.Text; }
            set { Item.Text = value; }
        }

        public bool Enabled
        {
            get { return Item.Enabled; }
            set { Item.Enabled = value; }
        }

        public virtual bool Checked
        {
            get { return false; }
            set { }
        }

        public bool Visible
        {
            get { return m_bVisible; }
            set
            {
                m_bVisible = value;
                Item.Available = value;
                if (m_oSeparator != null)
                {
                    m_oSeparator.Available = value;
                }
            }
        }

        public bool BeginGroup
        {
            get { return m_oSeparator != null; }
            set
            {
                if (value && m_oSeparator == null)
                {
                    m_oSeparator = new ToolStripSeparator();
                    m_oSeparator.Available = m_bVisible;
                    Bar.Strip.Items.Insert(Math.Max(0, Bar.Strip.Items.IndexOf(Item)), m_oSeparator);
                }
                else if (!value && m_oSeparator != null)
                {
                    Bar.Strip.Items.Remove(m_oSeparator);
                    m_oSeparator = null;
                }
            }
        }

        public string DescriptionText { get; set; } = "";

        public string ToolTipText
        {
            get { return Item.ToolTipText; }
            set { Item.ToolTipText = value; }
        }

        /// <summary>
        /// The id is only stored; no image from Icons is drawn, whereas the real command bars show
        /// the icon with this id.
        /// </summary>
        public int IconId
        {
            get { return m_iIconId; }
            set { m_iIconId = value; }
        }

        public object Tag { get; set; }

        public CommandBar Parent
        {
            get { return Bar; }
        }

        public int Index
        {
            get { return Bar.ControlList.IndexOf(this) + 1; }
        }

        public void Execute()
        {
            Bar.Owner.FireExecute(this);
        }

        public void Delete()
        {
            ((ControlsImpl)Bar.Controls).Remove(this);
        }
    }

    internal sealed class ButtonImpl : ControlImpl, CommandBarButton
    {
        internal ButtonImpl(CommandBarImpl oBar, int iId, string sCaption)
            : base(oBar, XTPControlType.xtpControlButton, iId, sCaption,
                   oBar.IsMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton())
        {
            if (!oBar.IsMenu)
            {
                // Icons are blank placeholders, so tool bar buttons show their caption.
                Item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            }
        }

        public override bool Checked
        {
            get
            {
                ToolStripMenuItem oMenuItem = Item as ToolStripMenuItem;
                return oMenuItem != null ? oMenuItem.Checked : ((ToolStripButton)Item).Checked;
            }
            set
            {
                ToolStripMenuItem oMenuItem = Item as ToolStripMenuItem;
                if (oMenuItem != null)
                {
                    oMenuItem.Checked = value;
                }
                else
                {
                    ((ToolStripButton)Item).Checked = value;
                }
            }
        }
    }

    internal sealed class PopupImpl : ControlImpl, CommandBarPopup
    {
        private readonly CommandBarImpl m_oSubBar;

        internal PopupImpl(CommandBarImpl oBar, int iId, string sCaption)
            : base(oBar, XTPControlType.xtpControlPopup, iId, sCaption,
                   oBar.IsMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripDropDownButton())
        {
            ToolStripDropDownItem oItem = (ToolStripDropDownItem)Item;
            m_oSubBar = new CommandBarImpl(oBar.Owner, sCaption, XTPBarPosition.xtpBarPopup, oItem.DropDown);
            oItem.DropDownOpening += (s, e) => Bar.Owner.FireUpdate(m_oSubBar);
        }

        /// <summary>Opening a sub menu is no command.</summary>
        protected override void OnClick()
        {
        }

        public CommandBar CommandBar
        {
            get { return m_oSubBar; }
        }
    }

    internal sealed class ComboBoxImpl : ControlImpl, CommandBarComboBox
    {
        private bool m_bSetByCode;

        internal ComboBoxImpl(CommandBarImpl oBar, int iId, string sCaption)
            : base(oBar, XTPControlType.xtpControlComboBox, iId, sCaption, new ToolStripComboBox())
        {
            Combo.DropDownStyle = ComboBoxStyle.DropDownList;
            Combo.SelectedIndexChanged += (s, e) =>
            {
                if (!m_bSetByCode)
                {
                    Bar.Owner.FireExecute(this);
                }
            };
            Combo.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter)
                {
                    Bar.Owner.FireExecute(this);
                }
            };
        }

        private ToolStripComboBox Combo
        {
            get { return (ToolStripComboBox)Item; }
        }

        /// <summary>The combo box's text is its value; a click in it is no command.</summary>
        protected override void OnClick()
        {
        }

        public void AddItem(string Text, object Index = null)
        {
            int iIndex = CommandBarsControl.ToNumber(Index);
            if (iIndex >= 1 && iIndex <= Combo.Items.Count)
            {
                Combo.Items.Insert(iIndex - 1, Text);
            }
            else
            {
                Combo.Items.Add(Text);
            }
        }

        public void Clear()
        {
            m_bSetByCode = true;
            try
            {
                Combo.Items.Clear();
            }
            finally
            {
                m_bSetByCode = false;
            }
        }

        public int ListCount
        {
            get { return Combo.Items.Count; }
        }

        public string List(int Index)
        {
            return Index >= 1 && Index <= Combo.Items.Count ? Convert.ToString(Combo.Items[Index - 1]) : "";
        }

        public int ListIndex
        {
            get { return Combo.SelectedIndex + 1; }
            set
            {
                m_bSetByCode = true;
                try
                {
                    Combo.SelectedIndex = value >= 1 && value <= Combo.Items.Count ? value - 1 : -1;
                }
                finally
                {
                    m_bSetByCode = false;
                }
            }
        }

        public string Text
        {
            get { return Combo.Text; }
            set
            {
                if (Combo.DropDownStyle == ComboBoxStyle.DropDownList)
                {
                    ListIndex = FindItem(value);
                }
                else
                {
                    m_bSetByCode = true;
                    try
                    {
                        Combo.Text = value;
                    }
                    finally
                    {
                        m_bSetByCode = false;
                    }
                }
            }
        }

        public int FindItem(string Text)
        {
            for (int i = 0; i < Combo.Items.Count; i++)
            {
                if (string.Equals(Convert.ToString(Combo.Items[i]), Text, StringComparison.OrdinalIgnoreCase))
                {
                    return i + 1;
                }
            }
            return 0;
        }

        public bool DropDownListStyle
        {
            get { return Combo.DropDownStyle == ComboBoxStyle.DropDown; }
            set { Combo.DropDownStyle = value ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList; }
        }

        public int Width
        {
            get { return Combo.Width; }
            set { Combo.Size = new Size(value, Combo.Height); }
        }
    }
}
