// Stands in for the docking pane ActiveX control object (part 005's _DDockingPane): panes are
// panels with a caption and tabs, docked in bands along the sides of the host's parent; the rest
// of the parent is the client area the program lays out itself (GetClientRect, Resize).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using XtremeDockingPane;

namespace XtremeSuite
{
    /// <summary>
    /// Hosts docking panes inside the host's parent window: panes belong to groups, groups to
    /// bands, and DoLayout cuts each band from the parent's client rectangle in list order,
    /// outermost first, then raises ResizeClient and Resize when the remaining area changes.
    /// CreatePane, DockPane, AttachPane, DropPane and LoadStateFromString all place panes through
    /// PaneImpl.MoveTo, and Prune then removes any groups and bands that are left empty. Each
    /// PaneGroup builds its WinForms panel, with a caption, a tab strip and a body, the first time
    /// it is shown, and the body holds just the window of the selected pane, which is found from
    /// the pane's Handle. Splitters turn mouse drags into band sizes or group weights and then run
    /// the layout again, while a flag blocks nested DoLayout calls. The layout is saved and loaded
    /// as tab-separated text lines.
    /// </summary>
    [Guid("9F96B6D2-57E9-470B-AF5D-7E0A325EC339")]
    internal sealed class DockingPaneControl : StandInControl, _DDockingPane
    {
        private const string STATE_HEADER = "DockingPaneState1";

        private readonly List<PaneImpl> m_lstPanes = new List<PaneImpl>();
        private readonly List<PaneBand> m_lstBands = new List<PaneBand>();
        private readonly DockingOptionsImpl m_oOptions = new DockingOptionsImpl();
        private readonly TabPaintManagerImpl m_oTabPaintManager = new TabPaintManagerImpl();
        private readonly TabPaintManagerImpl m_oPanelPaintManager = new TabPaintManagerImpl();
        private Control m_oContainer;
        private PaneImpl m_oActivePane;
        private Rectangle m_rcClient;
        private bool m_bClientKnown;
        private bool m_bInLayout;

        #region Host
        protected override void OnAttach()
        {
            Host.Visible = false;
            m_oContainer = Host.Parent;
            if (m_oContainer != null)
            {
                m_oContainer.Resize += Container_Changed;
                m_oContainer.VisibleChanged += Container_Changed;
            }
        }

        protected override void OnDetach()
        {
            if (m_oContainer != null)
            {
                m_oContainer.Resize -= Container_Changed;
                m_oContainer.VisibleChanged -= Container_Changed;
            }
        }

        private void Container_Changed(object sender, EventArgs e)
        {
            DoLayout();
        }

        internal DockingOptionsImpl OptionsImpl
        {
            get { return m_oOptions; }
        }

        internal TabPaintManagerImpl TabPainter
        {
            get { return m_oTabPaintManager; }
        }
        #endregion

        #region Layout
        /// <summary>
        /// Places the bands from the outside in, then the groups along each band, and hosts the
        /// windows of the panes shown. Raises Resize and ResizeClient when the client area moved.
        /// </summary>
        internal void DoLayout()
        {
            if (m_oContainer == null || m_bInLayout)
            {
                return;
            }
            m_bInLayout = true;
            try
            {
                int iLeft = 0, iTop = 0, iRight = 0, iBottom = 0;
                Fire<_DDockingPaneEvents>(s => s.GetClientBordersWidth(ref iLeft, ref iTop, ref iRight, ref iBottom));
                Rectangle rcFree = m_oContainer.ClientRectangle;
                rcFree = Rectangle.FromLTRB(rcFree.Left + iLeft, rcFree.Top + iTop, rcFree.Right - iRight, rcFree.Bottom - iBottom);

                foreach (PaneBand oBand in m_lstBands)
                {
                    rcFree = oBand.Place(this, m_oContainer, rcFree);
                }
                // Panes first attach (AttachPane) once their group is shown.
                foreach (PaneImpl oPane in m_lstPanes.ToArray())
                {
                    if (oPane.Group != null && oPane.Group.IsShown && !oPane.Closed && oPane.Handle == 0 && !oPane.AttachRaised)
                    {
                        oPane.AttachRaised = true;
                        Fire<_DDockingPaneEvents>(s => s.AttachPane(oPane));
                    }
                }
                foreach (PaneBand oBand in m_lstBands)
                {
                    oBand.Refresh();
                }

                if (rcFree.Width < 0)
                {
                    rcFree.Width = 0;
                }
                if (rcFree.Height < 0)
                {
                    rcFree.Height = 0;
                }
                if (!m_bClientKnown || rcFree != m_rcClient)
                {
                    m_rcClient = rcFree;
                    m_bClientKnown = true;
                    Fire<_DDockingPaneEvents>(s => s.ResizeClient(rcFree.Left, rcFree.Top, rcFree.Right, rcFree.Bottom));
                    Fire<_DDockingPaneEvents>(s => s.Resize());
                }
            }
            finally
            {
                m_bInLayout = false;
            }
        }

        /// <summary>Puts a pane at a side (outside the others for a window neighbour) or next to a pane.</summary>
        private void Place(PaneImpl oPane, int cx, int cy, DockingDirection eDirection, object oNeighbour)
        {
            bool bVertical = eDirection == DockingDirection.DockLeftOf || eDirection == DockingDirection.DockRightOf;
            PaneImpl oNeighbourPane = oNeighbour as PaneImpl;
            PaneGroup oGroup = new PaneGroup(this, bVertical ? cy : cx);
            oPane.MoveTo(oGroup);
            if (oNeighbourPane != null && oNeighbourPane != oPane && oNeighbourPane.Group != null)
            {
                PaneGroup oNextTo = oNeighbourPane.Group;
                PaneBand oBand = oNextTo.Band;
                bool bBandVertical = oBand.Side == DockingDirection.DockLeftOf || oBand.Side == DockingDirection.DockRightOf;
                bool bBefore = eDirection == DockingDirection.DockLeftOf || eDirection == DockingDirection.DockTopOf;
                if (bBandVertical != bVertical)
                {
                    // Along the band: a new group beside the neighbour's.
                    oGroup.Weight = bBandVertical ? cy : cx;
                    oBand.Insert(oGroup, oNextTo, bBefore);
                    return;
                }
                // Across the band: a new band on that side of the neighbour's band.
                PaneBand oNewBand = new PaneBand(oBand.Side, bVertical ? cx : cy);
                oNewBand.Insert(oGroup, null, false);
                bool bOuter = eDirection == oBand.Side;
                int iIndex = m_lstBands.IndexOf(oBand);
                m_lstBands.Insert(bOuter ? iIndex : iIndex + 1, oNewBand);
                return;
            }
            PaneBand oSideBand = new PaneBand(eDirection, bVertical ? cx : cy);
            oSideBand.Insert(oGroup, null, false);
            // A window (the frame) as neighbour docks outside everything else.
            bool bFrame = oNeighbour != null && !(oNeighbour is System.Reflection.Missing) && !(oNeighbour is DBNull);
            if (bFrame)
            {
                m_lstBands.Insert(0, oSideBand);
            }
            else
            {
                m_lstBands.Add(oSideBand);
            }
        }

        /// <summary>Drops groups and bands left empty by moving or destroying panes.</summary>
        internal void Prune()
        {
            foreach (PaneBand oBand in m_lstBands.ToArray())
            {
                oBand.Prune();
                if (oBand.Groups.Count == 0)
                {
                    oBand.RemoveSplitters();
                    m_lstBands.Remove(oBand);
                }
            }
        }

        internal void Activate(PaneImpl oPane)
        {
            m_oActivePane = oPane;
        }

        internal void OnPaneClosed(PaneImpl oPane)
        {
            if (m_oActivePane == oPane)
            {
                m_oActivePane = null;
            }
        }

        internal void RaiseRClick(PaneImpl oPane, Point ptScreen)
        {
            Fire<_DDockingPaneEvents>(s => s.RClick(oPane));
            bool bHandled = false;
            Fire<_DDockingPaneEvents>(s => s.PanePopupMenu(oPane, ptScreen.X, ptScreen.Y, ref bHandled));
        }

        /// <summary>
        /// A caption dragged onto another group attaches its pane there, unless a handler of
        /// Action cancels.
        /// </summary>
        internal void DropPane(PaneImpl oPane, Point ptScreen)
        {
            foreach (PaneBand oBand in m_lstBands)
            {
                foreach (PaneGroup oGroup in oBand.Groups)
                {
                    if (oGroup != oPane.Group && oGroup.IsShown && oGroup.ScreenBounds.Contains(ptScreen))
                    {
                        bool bCancel = false;
                        Fire<_DDockingPaneEvents>(s => s.Action(DockingPaneAction.xtpPaneActionAttaching, oPane, null, ref bCancel));
                        if (!bCancel)
                        {
                            AttachPane(oPane, oGroup.Selected);
                            oPane.Select();
                        }
                        return;
                    }
                }
            }
        }
        #endregion

        #region _DDockingPane properties
        public XtremeDockingPane.VisualTheme VisualTheme { get; set; }

        public object ImageList { get; set; }

        public DockingPaneOptions Options
        {
            get { return m_oOptions; }
        }

        public int PanesCount
        {
            get { return m_lstPanes.Count; }
        }

        public TabPaintManager TabPaintManager
        {
            get { return m_oTabPaintManager; }
        }

        public TabPaintManager PanelPaintManager
        {
            get { return m_oPanelPaintManager; }
        }

        public XTPScaleMode ScaleMode { get; set; }

        public XtremeDockingPane.ImageManagerIcons Icons { get; set; }

        /// <summary>Not called by the program; there is no separate paint manager.</summary>
        public DockingPanePaintManager PaintManager
        {
            get { return null; }
        }

        public Pane ActivePane
        {
            get { return m_oActivePane; }
        }

        /// <summary>Not called by the program.</summary>
        public XtremeDockingPane.ToolTipContext ToolTipContext
        {
            get { return null; }
        }

        /// <summary>Not called by the program; layouts travel as strings (SaveStateToString).</summary>
        public DockingPaneLayout Layout
        {
            get { return null; }
        }

        public Pane get_Panes(int nIndex)
        {
            return nIndex >= 1 && nIndex <= m_lstPanes.Count ? m_lstPanes[nIndex - 1] : null;
        }
        #endregion

        #region _DDockingPane methods
        public Pane CreatePane(int Id, int cx, int cy, DockingDirection Direction, object Neighbour)
        {
            PaneImpl oPane = new PaneImpl(this, Id);
            m_lstPanes.Add(oPane);
            Place(oPane, cx, cy, Direction, Neighbour);
            return oPane;
        }

        public void DockPane(Pane Pane, int cx, int cy, DockingDirection Direction, object Neighbour)
        {
            PaneImpl oPane = Pane as PaneImpl;
            if (oPane != null)
            {
                Place(oPane, cx, cy, Direction, Neighbour);
                Prune();
                DoLayout();
            }
        }

        public void AttachPane(Pane Pane, Pane Neighbour)
        {
            PaneImpl oPane = Pane as PaneImpl;
            PaneImpl oNeighbour = Neighbour as PaneImpl;
            if (oPane != null && oNeighbour != null && oNeighbour.Group != null && oPane != oNeighbour)
            {
                oPane.MoveTo(oNeighbour.Group);
                Prune();
            }
        }

        public void HidePane(Pane Pane)
        {
            if (Pane != null)
            {
                Pane.Hide();
            }
        }

        public void ShowPane(int Id)
        {
            PaneImpl oPane = (PaneImpl)FindPane(Id);
            if (oPane != null)
            {
                oPane.Select();
            }
        }

        public Pane FindPane(int Id)
        {
            return m_lstPanes.Find(p => p.Id == Id);
        }

        /// <summary>The client area as edges (left, top, right, bottom) in the parent's coordinates.</summary>
        public void GetClientRect(out int Left, out int Top, out int Right, out int Bottom)
        {
            if (!m_bClientKnown)
            {
                DoLayout();
            }
            Left = m_rcClient.Left;
            Top = m_rcClient.Top;
            Right = m_rcClient.Right;
            Bottom = m_rcClient.Bottom;
        }

        public void RecalcLayout()
        {
            DoLayout();
        }

        /// <summary>Not called by the program (it keeps layouts as strings).</summary>
        public void SaveState(string RegistryKey, string AppName, string Section)
        {
        }

        /// <summary>Not called by the program (it keeps layouts as strings).</summary>
        public void LoadState(string RegistryKey, string AppName, string Section)
        {
        }

        /// <summary>Not called by the program.</summary>
        public void SetCommandBars(object CommandBars)
        {
        }

        /// <summary>Not called by the program.</summary>
        public void AddIconHandle(int Icon, int Id)
        {
        }

        /// <summary>
        /// One line per band (side, size), group (weight, selected pane) and pane (id, closed,
        /// icon, title), in layout order.
        /// </summary>
        public string SaveStateToString()
        {
            StringBuilder sbState = new StringBuilder(STATE_HEADER).Append('\n');
            foreach (PaneBand oBand in m_lstBands)
            {
                sbState.AppendFormat(CultureInfo.InvariantCulture, "B\t{0}\t{1}\n", (int)oBand.Side, oBand.Size);
                foreach (PaneGroup oGroup in oBand.Groups)
                {
                    sbState.AppendFormat(CultureInfo.InvariantCulture, "G\t{0}\t{1}\n", oGroup.Weight, oGroup.Selected == null ? 0 : oGroup.Selected.Id);
                    foreach (PaneImpl oPane in oGroup.Panes)
                    {
                        sbState.AppendFormat(CultureInfo.InvariantCulture, "P\t{0}\t{1}\t{2}\t{3}\n", oPane.Id, oPane.Closed ? 1 : 0, oPane.IconId,
                            (oPane.Title ?? "").Replace('\t', ' ').Replace('\n', ' ').Replace('\r', ' '));
                    }
                }
            }
            return sbState.ToString();
        }

        /// <summary>Replaces all panes by those of a string from SaveStateToString; other text is ignored.</summary>
        public void LoadStateFromString(string Node)
        {
            if (Node == null || !Node.StartsWith(STATE_HEADER, StringComparison.Ordinal))
            {
                return;
            }
            DestroyAll();
            PaneBand oBand = null;
            PaneGroup oGroup = null;
            int iSelected = 0;
            foreach (string sLine in Node.Split('\n'))
            {
                string[] arrFields = sLine.Split('\t');
                int iFirst, iSecond;
                if (arrFields.Length < 3 || !int.TryParse(arrFields[1], out iFirst) || !int.TryParse(arrFields[2], out iSecond))
                {
                    continue;
                }
                if (arrFields[0] == "B")
                {
                    oBand = new PaneBand((DockingDirection)iFirst, iSecond);
                    m_lstBands.Add(oBand);
                }
                else if (arrFields[0] == "G" && oBand != null)
                {
                    oGroup = new PaneGroup(this, iFirst);
                    oBand.Insert(oGroup, null, false);
                    iSelected = iSecond;
                }
                else if (arrFields[0] == "P" && oGroup != null && arrFields.Length >= 5)
                {
                    PaneImpl oPane = new PaneImpl(this, iFirst);
                    m_lstPanes.Add(oPane);
                    oPane.MoveTo(oGroup);
                    oPane.SetClosed(iSecond == 1);
                    int iIconId;
                    int.TryParse(arrFields[3], out iIconId);
                    oPane.IconId = iIconId;
                    oPane.Title = arrFields[4];
                    if (oPane.Id == iSelected)
                    {
                        oGroup.Selected = oPane;
                    }
                }
            }
            Prune();
            DoLayout();
        }

        public void RedrawPanes()
        {
            DoLayout();
        }

        public void DestroyPane(Pane Pane)
        {
            PaneImpl oPane = Pane as PaneImpl;
            if (oPane != null)
            {
                oPane.MoveTo(null);
                m_lstPanes.Remove(oPane);
                OnPaneClosed(oPane);
                Prune();
            }
        }

        public void DestroyAll()
        {
            foreach (PaneImpl oPane in m_lstPanes.ToArray())
            {
                DestroyPane(oPane);
            }
            DoLayout();
        }

        public void CloseAll()
        {
            foreach (PaneImpl oPane in m_lstPanes)
            {
                oPane.SetClosed(true);
            }
            m_oActivePane = null;
            DoLayout();
        }

        public IEnumerator GetEnumerator()
        {
            return m_lstPanes.ToArray().GetEnumerator();
        }

        /// <summary>Not called by the program; panes do not float here.</summary>
        public void FloatPane(Pane Pane, int Left, int Top, int Right, int Bottom)
        {
        }

        public void NormalizeSplitters()
        {
            foreach (PaneBand oBand in m_lstBands)
            {
                foreach (PaneGroup oGroup in oBand.Groups)
                {
                    oGroup.Weight = 100;
                }
            }
            DoLayout();
        }

        /// <summary>Not called by the program; layouts travel as strings (SaveStateToString).</summary>
        public DockingPaneLayout CreateLayout()
        {
            return null;
        }

        /// <summary>Not called by the program.</summary>
        public void GetLayout(DockingPaneLayout Layout)
        {
        }

        /// <summary>Not called by the program.</summary>
        public void SetLayout(DockingPaneLayout Layout)
        {
        }

        /// <summary>Not called by the program.</summary>
        public void SetMDIClient(int hWnd)
        {
        }

        public void UpdatePanes()
        {
            DoLayout();
        }

        /// <summary>Not called by the program; the panes dock in the host's parent.</summary>
        public void AttachToWindow(int hWnd)
        {
        }

        /// <summary>Not called by the program.</summary>
        public void EnableKeyboardNavigate(DockingPaneKeyboardNavigate Options)
        {
        }

        /// <summary>There is no about box.</summary>
        public void AboutBox()
        {
        }
        #endregion
    }

    /// <summary>A row or column of pane groups along one side.</summary>
    internal sealed class PaneBand
    {
        private readonly List<Splitter> m_lstSplitters = new List<Splitter>();

        internal PaneBand(DockingDirection eSide, int iSize)
        {
            Side = eSide;
            Size = Math.Max(iSize, 20);
            Groups = new List<PaneGroup>();
        }

        internal DockingDirection Side { get; private set; }

        internal int Size { get; set; }

        internal List<PaneGroup> Groups { get; private set; }

        private bool Vertical
        {
            get { return Side == DockingDirection.DockLeftOf || Side == DockingDirection.DockRightOf; }
        }

        internal void Insert(PaneGroup oGroup, PaneGroup oNextTo, bool bBefore)
        {
            int iIndex = oNextTo == null ? Groups.Count : Groups.IndexOf(oNextTo) + (bBefore ? 0 : 1);
            Groups.Insert(iIndex, oGroup);
            oGroup.Band = this;
        }

        internal void Prune()
        {
            foreach (PaneGroup oGroup in Groups.ToArray())
            {
                if (oGroup.Panes.Count == 0)
                {
                    Groups.Remove(oGroup);
                    oGroup.Dispose();
                }
            }
        }

        internal void Refresh()
        {
            foreach (PaneGroup oGroup in Groups)
            {
                oGroup.Refresh();
            }
        }

        /// <summary>Lays the shown groups out at the band's side of rcFree and returns what is left.</summary>
        internal Rectangle Place(DockingPaneControl oOwner, Control oContainer, Rectangle rcFree)
        {
            List<PaneGroup> lstShown = Groups.FindAll(g => g.HasOpenPane);
            foreach (PaneGroup oGroup in Groups)
            {
                oGroup.Show(oContainer, lstShown.Contains(oGroup));
            }
            RemoveSplitters();
            if (lstShown.Count == 0)
            {
                return rcFree;
            }

            int iThick = Math.Min(Size, Math.Max(0, (Vertical ? rcFree.Width : rcFree.Height) - 40));
            Rectangle rcBand;
            Rectangle rcSplit;
            switch (Side)
            {
                case DockingDirection.DockLeftOf:
                    rcBand = new Rectangle(rcFree.Left, rcFree.Top, iThick, rcFree.Height);
                    rcSplit = new Rectangle(rcBand.Right, rcFree.Top, SPLITTER, rcFree.Height);
                    rcFree = Rectangle.FromLTRB(rcSplit.Right, rcFree.Top, rcFree.Right, rcFree.Bottom);
                    break;
                case DockingDirection.DockRightOf:
                    rcBand = new Rectangle(rcFree.Right - iThick, rcFree.Top, iThick, rcFree.Height);
                    rcSplit = new Rectangle(rcBand.Left - SPLITTER, rcFree.Top, SPLITTER, rcFree.Height);
                    rcFree = Rectangle.FromLTRB(rcFree.Left, rcFree.Top, rcSplit.Left, rcFree.Bottom);
                    break;
                case DockingDirection.DockTopOf:
                    rcBand = new Rectangle(rcFree.Left, rcFree.Top, rcFree.Width, iThick);
                    rcSplit = new Rectangle(rcFree.Left, rcBand.Bottom, rcFree.Width, SPLITTER);
                    rcFree = Rectangle.FromLTRB(rcFree.Left, rcSplit.Bottom, rcFree.Right, rcFree.Bottom);
                    break;
                default:
                    rcBand = new Rectangle(rcFree.Left, rcFree.Bottom - iThick, rcFree.Width, iThick);
                    rcSplit = new Rectangle(rcFree.Left, rcBand.Top - SPLITTER, rcFree.Width, SPLITTER);
                    rcFree = Rectangle.FromLTRB(rcFree.Left, rcFree.Top, rcFree.Right, rcSplit.Top);
                    break;
            }
            bool bGrowsWithMouse = Side == DockingDirection.DockLeftOf || Side == DockingDirection.DockTopOf;
            AddSplitter(oOwner, oContainer, rcSplit, Vertical, d => Size = Math.Max(20, Size + (bGrowsWithMouse ? d : -d)));

            // Along the band the groups share the length by their weights.
            int iLength = Vertical ? rcBand.Height : rcBand.Width;
            int iSpace = Math.Max(0, iLength - SPLITTER * (lstShown.Count - 1));
            int iTotal = 0;
            foreach (PaneGroup oGroup in lstShown)
            {
                iTotal += Math.Max(1, oGroup.Weight);
            }
            int iPos = Vertical ? rcBand.Top : rcBand.Left;
            for (int i = 0; i < lstShown.Count; i++)
            {
                PaneGroup oGroup = lstShown[i];
                int iPart = i == lstShown.Count - 1 ? (Vertical ? rcBand.Bottom : rcBand.Right) - iPos : iSpace * Math.Max(1, oGroup.Weight) / iTotal;
                oGroup.Bounds = Vertical ? new Rectangle(rcBand.Left, iPos, rcBand.Width, iPart) : new Rectangle(iPos, rcBand.Top, iPart, rcBand.Height);
                iPos += iPart;
                if (i < lstShown.Count - 1)
                {
                    Rectangle rcGroupSplit = Vertical ? new Rectangle(rcBand.Left, iPos, rcBand.Width, SPLITTER) : new Rectangle(iPos, rcBand.Top, SPLITTER, rcBand.Height);
                    PaneGroup oNext = lstShown[i + 1];
                    AddSplitter(oOwner, oContainer, rcGroupSplit, !Vertical, d =>
                    {
                        // Moves length from one group to the next, in pixels turned into weight.
                        int iPixels = Vertical ? oGroup.Bounds.Height + oNext.Bounds.Height : oGroup.Bounds.Width + oNext.Bounds.Width;
                        int iWeights = Math.Max(1, oGroup.Weight) + Math.Max(1, oNext.Weight);
                        int iShift = iPixels == 0 ? 0 : d * iWeights / iPixels;
                        oGroup.Weight = Math.Max(1, oGroup.Weight + iShift);
                        oNext.Weight = Math.Max(1, oNext.Weight - iShift);
                    });
                    iPos += SPLITTER;
                }
            }
            return rcFree;
        }

        private const int SPLITTER = 4;

        internal void RemoveSplitters()
        {
            foreach (Splitter oSplitter in m_lstSplitters)
            {
                oSplitter.Dispose();
            }
            m_lstSplitters.Clear();
        }

        /// <summary>A bar that moves by mouse drag; bAcross is true for a bar the mouse moves sideways.</summary>
        private void AddSplitter(DockingPaneControl oOwner, Control oContainer, Rectangle rcBounds, bool bAcross, Action<int> oMoved)
        {
            Splitter oSplitter = new Splitter(bAcross);
            oSplitter.Bounds = rcBounds;
            oSplitter.Moved += d =>
            {
                oMoved(d);
                oOwner.DoLayout();
            };
            oContainer.Controls.Add(oSplitter);
            oSplitter.BringToFront();
            m_lstSplitters.Add(oSplitter);
        }

        /// <summary>A plain bar reporting how far it was dragged.</summary>
        private sealed class Splitter : Control
        {
            private readonly bool m_bAcross;
            private Point m_ptDown;
            private bool m_bDragging;

            internal Splitter(bool bAcross)
            {
                m_bAcross = bAcross;
                Cursor = bAcross ? Cursors.VSplit : Cursors.HSplit;
                BackColor = SystemColors.Control;
            }

            internal event Action<int> Moved;

            protected override void OnMouseDown(MouseEventArgs e)
            {
                base.OnMouseDown(e);
                m_ptDown = Control.MousePosition;
                m_bDragging = true;
            }

            protected override void OnMouseUp(MouseEventArgs e)
            {
                base.OnMouseUp(e);
                if (m_bDragging)
                {
                    m_bDragging = false;
                    int iDelta = m_bAcross ? Control.MousePosition.X - m_ptDown.X : Control.MousePosition.Y - m_ptDown.Y;
                    if (iDelta != 0 && Moved != null)
                    {
                        Moved(iDelta);
                    }
                }
            }
        }
    }

    /// <summary>Panes shown as tabs of one panel with a caption.</summary>
    internal sealed class PaneGroup : IDisposable
    {
        private readonly DockingPaneControl m_oOwner;
        private Panel m_oPanel;
        private Label m_oCaption;
        private Label m_oClose;
        private ToolStrip m_oTabs;
        private Panel m_oBody;
        private PaneImpl m_oSelected;
        private Point m_ptDragStart;

        internal PaneGroup(DockingPaneControl oOwner, int iWeight)
        {
            m_oOwner = oOwner;
            Weight = Math.Max(1, iWeight);
            Panes = new List<PaneImpl>();
        }

        internal PaneBand Band { get; set; }

        internal int Weight { get; set; }

        internal List<PaneImpl> Panes { get; private set; }

        /// <summary>Placed by the last layout (also before the form itself is visible).</summary>
        internal bool IsShown { get; private set; }

        internal bool HasOpenPane
        {
            get { return Panes.Exists(p => !p.Closed); }
        }

        internal Rectangle Bounds
        {
            get { return m_oPanel == null ? Rectangle.Empty : m_oPanel.Bounds; }
            set
            {
                if (m_oPanel != null)
                {
                    m_oPanel.Bounds = value;
                }
            }
        }

        internal Rectangle ScreenBounds
        {
            get { return m_oPanel == null ? Rectangle.Empty : m_oPanel.RectangleToScreen(m_oPanel.ClientRectangle); }
        }

        /// <summary>The tab in front; falls back to the first open pane.</summary>
        internal PaneImpl Selected
        {
            get
            {
                if (m_oSelected == null || m_oSelected.Closed || !Panes.Contains(m_oSelected))
                {
                    m_oSelected = Panes.Find(p => !p.Closed);
                }
                return m_oSelected;
            }
            set { m_oSelected = value; }
        }

        internal void Show(Control oContainer, bool bShown)
        {
            IsShown = bShown;
            if (m_oPanel == null && bShown)
            {
                Build();
            }
            if (m_oPanel == null)
            {
                return;
            }
            if (bShown && m_oPanel.Parent != oContainer)
            {
                oContainer.Controls.Add(m_oPanel);
            }
            m_oPanel.Visible = bShown;
            if (bShown)
            {
                m_oPanel.BringToFront();
            }
        }

        private void Build()
        {
            m_oPanel = new Panel();
            m_oPanel.BorderStyle = BorderStyle.FixedSingle;
            m_oBody = new Panel();
            m_oBody.Dock = DockStyle.Fill;
            m_oTabs = new ToolStrip();
            m_oTabs.GripStyle = ToolStripGripStyle.Hidden;
            m_oTabs.RenderMode = ToolStripRenderMode.System;
            m_oCaption = new Label();
            m_oCaption.Dock = DockStyle.Top;
            m_oCaption.Height = 20;
            m_oCaption.TextAlign = ContentAlignment.MiddleLeft;
            m_oCaption.BackColor = SystemColors.ActiveCaption;
            m_oCaption.ForeColor = SystemColors.ActiveCaptionText;
            m_oCaption.MouseUp += (s, e) =>
            {
                if (e.Button == MouseButtons.Right && Selected != null)
                {
                    m_oOwner.RaiseRClick(Selected, m_oCaption.PointToScreen(e.Location));
                }
            };
            m_oCaption.MouseDown += (s, e) =>
            {
                if (e.Button == MouseButtons.Left && Selected != null)
                {
                    m_ptDragStart = Control.MousePosition;
                    m_oOwner.Activate(Selected);
                }
            };
            m_oCaption.MouseUp += (s, e) =>
            {
                Point ptNow = Control.MousePosition;
                if (e.Button == MouseButtons.Left && Selected != null
                    && Math.Abs(ptNow.X - m_ptDragStart.X) + Math.Abs(ptNow.Y - m_ptDragStart.Y) > 8)
                {
                    m_oOwner.DropPane(Selected, ptNow);
                }
            };
            m_oClose = new Label();
            m_oClose.Text = "X";
            m_oClose.TextAlign = ContentAlignment.MiddleCenter;
            m_oClose.Dock = DockStyle.Right;
            m_oClose.Width = 18;
            m_oClose.Click += (s, e) =>
            {
                if (Selected != null)
                {
                    Selected.Close();
                }
            };
            m_oCaption.Controls.Add(m_oClose);
            m_oPanel.Controls.Add(m_oBody);
            m_oPanel.Controls.Add(m_oTabs);
            m_oPanel.Controls.Add(m_oCaption);
        }

        /// <summary>Updates caption, tabs and the window shown to the current panes.</summary>
        internal void Refresh()
        {
            if (m_oPanel == null)
            {
                return;
            }
            PaneImpl oSelected = Selected;
            m_oCaption.Text = oSelected == null ? "" : oSelected.Title;
            m_oClose.Visible = (m_oOwner.OptionsImpl.DefaultPaneOptions & PaneOptions.PaneNoCloseable) == 0;

            switch (m_oOwner.TabPainter.Position)
            {
                case XTPTabPosition.xtpTabPositionTop:
                    m_oTabs.Dock = DockStyle.Top;
                    break;
                case XTPTabPosition.xtpTabPositionLeft:
                    m_oTabs.Dock = DockStyle.Left;
                    break;
                case XTPTabPosition.xtpTabPositionRight:
                    m_oTabs.Dock = DockStyle.Right;
                    break;
                default:
                    m_oTabs.Dock = DockStyle.Bottom;
                    break;
            }
            m_oTabs.Items.Clear();
            List<PaneImpl> lstOpen = Panes.FindAll(p => !p.Closed);
            foreach (PaneImpl oPane in lstOpen)
            {
                PaneImpl oTabPane = oPane;
                ToolStripButton oTab = new ToolStripButton(oPane.Title);
                oTab.Checked = oPane == oSelected;
                if (oTab.Checked && m_oOwner.TabPainter.BoldSelected)
                {
                    oTab.Font = new Font(oTab.Font, FontStyle.Bold);
                }
                oTab.MouseUp += (s, e) =>
                {
                    if (e.Button == MouseButtons.Right)
                    {
                        m_oOwner.RaiseRClick(oTabPane, Control.MousePosition);
                    }
                };
                oTab.Click += (s, e) => oTabPane.Select();
                m_oTabs.Items.Add(oTab);
            }
            m_oTabs.Visible = lstOpen.Count > 1;

            // Only the window of the tab in front sits in the body (Mono shows a hidden sibling
            // form's empty window over it otherwise).
            foreach (PaneImpl oPane in Panes)
            {
                if (oPane != oSelected)
                {
                    Release(oPane);
                }
            }
            Control oWindow = oSelected == null ? null : oSelected.Window;
            if (oWindow != null && oWindow.Parent != m_oBody)
            {
                Form oForm = oWindow as Form;
                if (oForm != null)
                {
                    oForm.TopLevel = false;
                    oForm.FormBorderStyle = FormBorderStyle.None;
                }
                oWindow.Dock = DockStyle.Fill;
                m_oBody.Controls.Add(oWindow);
            }
            if (oWindow != null)
            {
                oWindow.Visible = true;
            }
        }

        /// <summary>Gives the hosted windows back before the panel goes.</summary>
        internal void Release(PaneImpl oPane)
        {
            Control oWindow = oPane.Window;
            if (oWindow != null && m_oBody != null && oWindow.Parent == m_oBody)
            {
                oWindow.Visible = false;
                m_oBody.Controls.Remove(oWindow);
            }
        }

        public void Dispose()
        {
            if (m_oPanel != null)
            {
                foreach (PaneImpl oPane in Panes)
                {
                    Release(oPane);
                }
                if (m_oPanel.Parent != null)
                {
                    m_oPanel.Parent.Controls.Remove(m_oPanel);
                }
                m_oPanel.Dispose();
                m_oPanel = null;
            }
        }
    }

    internal sealed class PaneImpl : Pane
    {
        private readonly DockingPaneControl m_oOwner;
        private string m_sTitle = "";
        private int m_iHandle;
        private bool m_bClosed;

        internal PaneImpl(DockingPaneControl oOwner, int iId)
        {
            m_oOwner = oOwner;
            Id = iId;
        }

        internal PaneGroup Group { get; private set; }

        internal bool AttachRaised { get; set; }

        /// <summary>The window set through Handle (kept, as hosting it gives it a new handle).</summary>
        internal Control Window { get; private set; }

        internal void MoveTo(PaneGroup oGroup)
        {
            if (Group != null)
            {
                Group.Release(this);
                Group.Panes.Remove(this);
            }
            Group = oGroup;
            if (oGroup != null)
            {
                oGroup.Panes.Add(this);
            }
        }

        internal void SetClosed(bool bClosed)
        {
            m_bClosed = bClosed;
            if (bClosed)
            {
                m_oOwner.OnPaneClosed(this);
            }
        }

        public int Id { get; private set; }

        public string Title
        {
            get { return m_sTitle; }
            set
            {
                m_sTitle = value ?? "";
                if (Group != null)
                {
                    Group.Refresh();
                }
            }
        }

        public int IconId { get; set; }

        public int Handle
        {
            get { return m_iHandle; }
            set
            {
                if (Group != null && m_iHandle != 0)
                {
                    Group.Release(this);
                }
                m_iHandle = value;
                Window = value == 0 ? null : Control.FromHandle(new IntPtr(value));
                if (Group != null)
                {
                    Group.Refresh();
                }
            }
        }

        public bool Selected
        {
            get { return Group != null && Group.Selected == this; }
            set
            {
                if (value && Group != null)
                {
                    Group.Selected = this;
                    Group.Refresh();
                }
            }
        }

        public bool Closed
        {
            get { return m_bClosed; }
        }

        public void SetHandle(int hWnd)
        {
            Handle = hWnd;
        }

        /// <summary>Auto-hide is not offered: hiding closes the pane (ShowPane brings it back).</summary>
        public void Hide()
        {
            Close();
        }

        public void Close()
        {
            SetClosed(true);
            m_oOwner.DoLayout();
        }

        /// <summary>Opens the pane if closed, puts its tab in front and makes it the active pane.</summary>
        public void Select()
        {
            m_bClosed = false;
            if (Group == null)
            {
                return;
            }
            Group.Selected = this;
            m_oOwner.Activate(this);
            m_oOwner.DoLayout();
        }

        public void AttachTo(Pane Neighbour)
        {
            m_oOwner.AttachPane(this, Neighbour);
        }
    }

    internal sealed class DockingOptionsImpl : DockingPaneOptions
    {
        public PaneOptions DefaultPaneOptions { get; set; }

        public bool AlphaDockingContext { get; set; }

        public bool ShowDockingContextStickers { get; set; }

        public double AnimationDelay { get; set; }

        public bool LunaColors { get; set; }

        public bool ThemedFloatingFrames { get; set; }
    }

    internal sealed class TabPaintManagerImpl : TabPaintManager
    {
        public XTPTabPosition Position { get; set; }

        public XTPTabClientFrame ClientFrame { get; set; }

        public bool StaticFrame { get; set; }

        public bool BoldSelected { get; set; }
    }
}
