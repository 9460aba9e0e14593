/*
 * Hosts the docking-pane ActiveX control in Windows Forms and forwards .NET calls to it. The
 * constructor gives the class identifier to AxHost, which creates the control. AttachInterfaces
 * then stores the control's _DDockingPane interface in ocx, and CreateSink connects an
 * AxDockingPaneEventMulticaster so control events come back through the internal Raise methods to
 * the public events. Every property and method first checks ocx and throws
 * InvalidActiveXStateException while it is null; otherwise it passes the call straight to the
 * control. Warning 1591 for missing XML documentation is switched off for the file.
 */
#pragma warning disable 1591

namespace AxXtremeDockingPane
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// Designer attributes: ClsidAttribute carries the same identifier string that the constructor
    /// passes to AxHost. Implementing IEnumerable lets foreach walk the wrapper through
    /// GetEnumerator.
    /// </summary>
    [DefaultEvent("AttachPaneEvent")]
    [DefaultProperty("Item")]
    [DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{9f96b6d2-57e9-470b-af5d-7e0a325ec339}")]
    public class AxDockingPane : System.Windows.Forms.AxHost, System.Collections.IEnumerable
    {
        /// <summary>
        /// Interface of the hosted control. It stays null until AttachInterfaces succeeds, and
        /// every member checks it before use.
        /// </summary>
        private XtremeDockingPane._DDockingPane ocx;
        
        /// <summary>
        /// Object that receives the control's events. It is created in CreateSink and held here
        /// alongside the connection made for it.
        /// </summary>
        private AxDockingPaneEventMulticaster eventMulticaster;

        /// <summary>
        /// Handle of the connection-point connection made in CreateSink; DetachSink disconnects
        /// through it.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
 
        public AxDockingPane() : 
            base("9f96b6d2-57e9-470b-af5d-7e0a325ec339")
        {
            // Registers AboutBox so that AxHost's about-box command calls through to the control's
            // own about box.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(AboutBox));
        }
        
        #region PropertyMap

        /// <summary>
        /// Hidden serialization keeps the designer from writing this value into generated code, so
        /// it is read from and written to the live control each time. The null checks pass
        /// PropertyGet or PropertySet, so the exception names which kind of access failed.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual XtremeDockingPane.VisualTheme VisualTheme
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisualTheme", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisualTheme;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisualTheme", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VisualTheme = value;
            }
        }
        
        /// <summary>
        /// Typed as object and handed to the control unchanged; no conversion happens in the
        /// wrapper.
        /// </summary>
        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object ImageList
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageList", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImageList;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageList", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ImageList = value;
            }
        }

        /// <summary>
        /// Same pass-through pattern as VisualTheme; the value set is stored only in the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(24)]
        public virtual XtremeDockingPane.XTPScaleMode ScaleMode
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScaleMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScaleMode;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScaleMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScaleMode = value;
            }
        }
        
        /// <summary>
        /// Browsable(false) hides this property from the property grid, while code can still get
        /// and set it.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(25)]
        public virtual XtremeDockingPane.ImageManagerIcons Icons
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Icons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Icons;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Icons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Icons = value;
            }
        }

        /// <summary>
        /// Only a getter exists, so callers cannot replace the object; they get whatever the
        /// control returns on each read.
        /// </summary>
        [DispId(14)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual XtremeDockingPane.DockingPaneOptions Options
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Options", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Options;
            }
        }
        
        /// <summary>
        /// Read from the control on every access, with nothing cached here. The value can therefore
        /// change between two reads as panes are created or destroyed.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(21)]
        public virtual int PanesCount
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PanesCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PanesCount;
            }
        }
        
        [DispId(22)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual XtremeDockingPane.TabPaintManager TabPaintManager
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TabPaintManager", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabPaintManager;
            }
        }
        
        [DispId(23)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeDockingPane.TabPaintManager PanelPaintManager
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PanelPaintManager", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PanelPaintManager;
            }
        }

        /// <summary>
        /// IndexerName makes the indexer appear as a property named Panes in metadata instead of
        /// the default Item. It calls the control's get_Panes, so the valid index range and its
        /// base are whatever the control accepts.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Panes")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(0)]
        public virtual XtremeDockingPane.Pane this[int nIndex]
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Panes", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.get_Panes(nIndex);
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(28)]
        public virtual XtremeDockingPane.DockingPanePaintManager PaintManager
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PaintManager", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PaintManager;
            }
        }
        
        /// <summary>
        /// Returned straight from the control on each read; the wrapper keeps no record of which
        /// pane is active.
        /// </summary>
        [Browsable(false)]
        [DispId(29)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeDockingPane.Pane ActivePane
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ActivePane", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActivePane;
            }
        }
        
        [DispId(30)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual XtremeDockingPane.ToolTipContext ToolTipContext
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ToolTipContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ToolTipContext;
            }
        }
        
        /// <summary>
        /// Exposes the control's Layout property under the name CtlLayout.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(53)]
        public virtual XtremeDockingPane.DockingPaneLayout CtlLayout
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Layout;
            }
        }
        #endregion

        #region EventHandlerMap

        /// <summary>
        /// The public events below are raised only through the internal Raise methods, which the
        /// multicaster calls when the control fires the matching COM event.
        /// </summary>
        public event _DDockingPaneEvents_AttachPaneEventHandler AttachPaneEvent;

        public event _DDockingPaneEvents_GetClientBordersWidthEventHandler GetClientBordersWidth;

        /// <summary>
        /// Carries plain EventArgs because the control's Resize event passes no arguments.
        /// </summary>
        public event System.EventHandler ResizeEvent;

        public event _DDockingPaneEvents_ActionEventHandler Action;

        public event _DDockingPaneEvents_ResizeClientEventHandler ResizeClient;

        public event _DDockingPaneEvents_RClickEventHandler RClick;

        public event _DDockingPaneEvents_PanePopupMenuEventHandler PanePopupMenu;

        #endregion

        #region MethodProxies
 
        /// <summary>
        /// Uses reflection so that the fifth, neighbour argument can be passed as Missing.Value,
        /// which COM interop treats as an omitted optional parameter. For example, CreatePane(1,
        /// 200, 150, direction) invokes the control with {1, 200, 150, direction, Missing.Value}.
        /// Exceptions from the control arrive wrapped in TargetInvocationException, unlike the
        /// five-argument overload.
        /// </summary>
        public virtual XtremeDockingPane.Pane CreatePane(int id, int cx, int cy, XtremeDockingPane.DockingDirection direction)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] _temp1 = new object[] {
                    id,
                    cx,
                    cy,
                    direction,
                    System.Reflection.Missing.Value};
            object[] _temp2 = _temp1;
            System.Type _temp3 = typeof(XtremeDockingPane._DDockingPane);
            // Looks the method up by name on the interface type and invokes it on ocx; the object
            // result is cast to Pane.
            System.Reflection.MethodInfo _temp4 = _temp3.GetMethod("CreatePane");
            XtremeDockingPane.Pane _temp5 = ((XtremeDockingPane.Pane)(_temp4.Invoke(ocx, _temp2)));
            XtremeDockingPane.Pane _result = ((XtremeDockingPane.Pane)(_temp5));
            return _result;
        }
        
        /// <summary>
        /// When a neighbour is supplied, the call goes directly through the interface without
        /// reflection.
        /// </summary>
        public virtual XtremeDockingPane.Pane CreatePane(int id, int cx, int cy, XtremeDockingPane.DockingDirection direction, object neighbour)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            XtremeDockingPane.Pane _result = this.ocx.CreatePane(id, cx, cy, direction, neighbour);
            return _result;
        }
        
        public virtual void AttachPane(XtremeDockingPane.Pane pane, XtremeDockingPane.Pane neighbour)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AttachPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AttachPane(pane, neighbour);
        }
        
        /// <summary>
        /// HidePane takes a pane object, while ShowPane below takes an id.
        /// </summary>
        public virtual void HidePane(XtremeDockingPane.Pane pane)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HidePane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HidePane(pane);
        }
        
        public virtual void ShowPane(int id)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShowPane(id);
        }
        
        /// <summary>
        /// Returns whatever the control gives for the id; the wrapper adds no check of its own on
        /// the result.
        /// </summary>
        public virtual XtremeDockingPane.Pane FindPane(int id)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            XtremeDockingPane.Pane _result = this.ocx.FindPane(id);
            return _result;
        }
        
        /// <summary>
        /// All four out values are written by the control; the wrapper neither reads nor adjusts
        /// them.
        /// </summary>
        public virtual void GetClientRect(out int left, out int top, out int right, out int bottom)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetClientRect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetClientRect(out left, out top, out right, out bottom);
        }
        
        public virtual void RecalcLayout()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecalcLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RecalcLayout();
        }
        
        /// <summary>
        /// The three strings are passed to the control unchanged, and the control does the storage.
        /// LoadState below takes the same three arguments.
        /// </summary>
        public virtual void SaveState(string registryKey, string appName, string section)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveState(registryKey, appName, section);
        }
        
        public virtual void LoadState(string registryKey, string appName, string section)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadState(registryKey, appName, section);
        }
        
        public virtual void SetCommandBars(object commandBars)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCommandBars", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetCommandBars(commandBars);
        }
        
        public virtual void AddIconHandle(int icon, int id)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddIconHandle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddIconHandle(icon, id);
        }
        
        /// <summary>
        /// The string is handed to the control as is; parsing and any failure on bad text happen in
        /// the control.
        /// </summary>
        public virtual void LoadStateFromString(string node)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadStateFromString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadStateFromString(node);
        }
        
        public virtual string SaveStateToString()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveStateToString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            string _result = this.ocx.SaveStateToString();
            return _result;
        }
        
        public virtual void RedrawPanes()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RedrawPanes", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RedrawPanes();
        }
        
        /// <summary>
        /// DestroyPane acts on a single pane; DestroyAll and CloseAll below act on every pane the
        /// control holds.
        /// </summary>
        public virtual void DestroyPane(XtremeDockingPane.Pane pane)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DestroyPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DestroyPane(pane);
        }
        
        public virtual void DestroyAll()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DestroyAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DestroyAll();
        }
        
        public virtual void CloseAll()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseAll();
        }
        
        /// <summary>
        /// Implements IEnumerable, so foreach over the wrapper uses the control's own enumerator.
        /// Like the other members, it throws InvalidActiveXStateException when ocx is null,
        /// including at the start of a foreach.
        /// </summary>
        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetEnumerator", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            System.Collections.IEnumerator _result = this.ocx.GetEnumerator();
            return _result;
        }
        
        /// <summary>
        /// The four edge values are passed through as given; their units and meaning are the
        /// control's.
        /// </summary>
        public virtual void FloatPane(XtremeDockingPane.Pane pane, int left, int top, int right, int bottom)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FloatPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FloatPane(pane, left, top, right, bottom);
        }
        
        public virtual void NormalizeSplitters()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NormalizeSplitters", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.NormalizeSplitters();
        }
        
        public virtual XtremeDockingPane.DockingPaneLayout CreateLayout()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            XtremeDockingPane.DockingPaneLayout _result = this.ocx.CreateLayout();
            return _result;
        }
        
        public virtual void GetLayout(XtremeDockingPane.DockingPaneLayout layout)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetLayout(layout);
        }
        
        public virtual void SetLayout(XtremeDockingPane.DockingPaneLayout layout)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetLayout(layout);
        }
        
        /// <summary>
        /// The window handle is passed as an int, as the control's interface declares;
        /// AttachToWindow below does the same.
        /// </summary>
        public virtual void SetMDIClient(int hWnd)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetMDIClient", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetMDIClient(hWnd);
        }
        
        public virtual void UpdatePanes()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UpdatePanes", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UpdatePanes();
        }
        
        public virtual void AttachToWindow(int hWnd)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AttachToWindow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AttachToWindow(hWnd);
        }
        
        /// <summary>
        /// Uses the same reflection technique as the four-argument CreatePane, passing
        /// Missing.Value for the omitted neighbour. The Invoke result is discarded because the
        /// method returns nothing.
        /// </summary>
        public virtual void DockPane(XtremeDockingPane.Pane pane, int cx, int cy, XtremeDockingPane.DockingDirection direction)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DockPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] _temp1 = new object[] {
                    pane,
                    cx,
                    cy,
                    direction,
                    System.Reflection.Missing.Value};
            object[] _temp2 = _temp1;
            System.Type _temp3 = typeof(XtremeDockingPane._DDockingPane);
            System.Reflection.MethodInfo _temp4 = _temp3.GetMethod("DockPane");
            _temp4.Invoke(ocx, _temp2);
        }
        
        /// <summary>
        /// When a neighbour is supplied, the call goes straight through the interface.
        /// </summary>
        public virtual void DockPane(XtremeDockingPane.Pane pane, int cx, int cy, XtremeDockingPane.DockingDirection direction, object neighbour)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DockPane", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DockPane(pane, cx, cy, direction, neighbour);
        }
        
        public virtual void EnableKeyboardNavigate(XtremeDockingPane.DockingPaneKeyboardNavigate options)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableKeyboardNavigate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnableKeyboardNavigate(options);
        }
        
        /// <summary>
        /// Also reached through the delegate registered in the constructor.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        #endregion

        /// <summary>
        /// Creates the multicaster and connects it to the control's _DDockingPaneEvents connection
        /// point. Any exception, such as one raised when ocx is null, is caught and ignored. In
        /// that case the cookie is left unset and the public events never fire.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxDockingPaneEventMulticaster(this);
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(XtremeDockingPane._DDockingPaneEvents));
            }
            catch (Exception e)
            {
            }
        }
        
        /// <summary>
        /// Disconnects the event connection. Exceptions are caught and ignored, including the one
        /// raised when CreateSink never set the cookie.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception e)
            {
            }
        }
        
        /// <summary>
        /// Casts the object from GetOcx to _DDockingPane. If the cast throws, the exception is
        /// ignored and ocx stays null, so every member then throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((XtremeDockingPane._DDockingPane)(this.GetOcx()));
            }
            catch (Exception e)
            {
            }
        }

        /// <summary>
        /// Each Raise method checks for subscribers first. With none, nothing runs and the args
        /// object returns to the multicaster unchanged, so by-reference values keep the control's
        /// original values.
        /// </summary>
        internal void RaiseOnAttachPaneEvent(object sender, _DDockingPaneEvents_AttachPaneEvent e)
        {
            if ((this.AttachPaneEvent != null))
            {
                this.AttachPaneEvent(sender, e);
            }
        }
        
        internal void RaiseOnGetClientBordersWidth(object sender, _DDockingPaneEvents_GetClientBordersWidthEvent e)
        {
            if ((this.GetClientBordersWidth != null))
            {
                this.GetClientBordersWidth(sender, e);
            }
        }
        
        internal void RaiseOnResizeEvent(object sender, EventArgs e)
        {
            if ((this.ResizeEvent != null))
            {
                this.ResizeEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Handlers run in subscription order on the same args object. Each one sees the cancel
        /// value left by the ones before it, and the last value written is the one copied back to
        /// the control.
        /// </summary>
        internal void RaiseOnAction(object sender, _DDockingPaneEvents_ActionEvent e)
        {
            if ((this.Action != null))
            {
                this.Action(sender, e);
            }
        }
        
        internal void RaiseOnResizeClient(object sender, _DDockingPaneEvents_ResizeClientEvent e)
        {
            if ((this.ResizeClient != null))
            {
                this.ResizeClient(sender, e);
            }
        }
        
        internal void RaiseOnRClick(object sender, _DDockingPaneEvents_RClickEvent e)
        {
            if ((this.RClick != null))
            {
                this.RClick(sender, e);
            }
        }
        
        /// <summary>
        /// Follows the same rule as RaiseOnAction: the handled value left by the last handler is
        /// the one returned to the control.
        /// </summary>
        internal void RaiseOnPanePopupMenu(object sender, _DDockingPaneEvents_PanePopupMenuEvent e)
        {
            if ((this.PanePopupMenu != null))
            {
                this.PanePopupMenu(sender, e);
            }
        }
    }
}
#pragma warning restore 1591
