/*
 * Hosts a native task panel control inside Windows Forms and turns the calls the control makes on
 * its event interface into ordinary .NET events. AxHost drives the lifecycle: AttachInterfaces
 * stores the control's _DTaskPanel pointer in ocx, CreateSink then connects an
 * AxTaskPanelEventMulticaster to the control's _DTaskPanelEvents connection point, and DetachSink
 * disconnects it. The multicaster is built with a reference to this host. The internal RaiseOn
 * methods fire the public events from inside the assembly, and each passes its sender and argument
 * object on unchanged. All three lifecycle overrides discard exceptions, so a failed cast leaves
 * ocx null, and AboutBox then throws.
 */
namespace AxXtremeTaskPanel
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;


    /// <summary>
    /// Wraps the task panel ActiveX control identified by the CLSID below. It carries the
    /// control's events (through AxTaskPanelEventMulticaster); the control itself is reached
    /// through the _DTaskPanel interface.
    /// </summary>
    [DefaultEvent("ItemClick")]
    [DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{dc589f84-e5d0-42e8-9c4f-0e2f8d0000b2}")]
    public class AxTaskPanel : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Set only by AttachInterfaces; stays null until the control has been created.
        /// </summary>
        private XtremeTaskPanel._DTaskPanel ocx;

        /// <summary>
        /// Built in CreateSink with this host passed in; it is the object the connection point
        /// delivers _DTaskPanelEvents calls to.
        /// </summary>
        private AxTaskPanelEventMulticaster eventMulticaster;

        /// <summary>
        /// Result of advising the sink in CreateSink, and the only handle DetachSink has for
        /// undoing that. It stays null if ocx was null or the connection could not be made;
        /// DetachSink's catch then absorbs the resulting NullReferenceException.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The string must match the ClsidAttribute GUID, since AxHost creates the control from it.
        /// </summary>
        public AxTaskPanel() :
            base("dc589f84-e5d0-42e8-9c4f-0e2f8d0000b2")
        {
            // Hands AboutBox to AxHost as its about-box callback; invoking it before
            // AttachInterfaces has set ocx throws.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(AboutBox));
        }

        #region EventHandlerMap
        /// <summary>
        /// Each event here is fired only by the RaiseOn method of the same name below. KeyUpEvent,
        /// KeyDownEvent and the Mouse*Event names carry the suffix so they do not collide with the
        /// KeyUp, KeyDown, MouseDown, MouseMove and MouseUp events that AxHost inherits from
        /// Control.
        /// </summary>
        public event _DTaskPanelEvents_ItemClickEventHandler ItemClick;
        public event _DTaskPanelEvents_ItemRButtonDownEventHandler ItemRButtonDown;
        public event _DTaskPanelEvents_BeginDragEventHandler BeginDrag;
        public event _DTaskPanelEvents_ItemDropEventHandler ItemDrop;
        public event _DTaskPanelEvents_GroupExpandingEventHandler GroupExpanding;
        public event _DTaskPanelEvents_GroupExpandedEventHandler GroupExpanded;
        public event _DTaskPanelEvents_ItemDblClickEventHandler ItemDblClick;
        /// <summary>
        /// Typed as plain EventHandler, so subscribers get no item or value through the signature.
        /// </summary>
        public event System.EventHandler FocusedItemChanged;
        public event System.EventHandler ClientHeightChanged;
        public event _DTaskPanelEvents_EndRenameItemEventHandler EndRenameItem;
        public event _DTaskPanelEvents_KeyUpEventHandler KeyUpEvent;
        public event _DTaskPanelEvents_KeyDownEventHandler KeyDownEvent;
        public event System.EventHandler HotItemChanged;
        public event _DTaskPanelEvents_OLEDragOverEventHandler OLEDragOver;
        public event _DTaskPanelEvents_OLEDragDropEventHandler OLEDragDrop;
        public event _DTaskPanelEvents_MouseDownEventHandler MouseDownEvent;
        public event _DTaskPanelEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DTaskPanelEvents_MouseUpEventHandler MouseUpEvent;
        #endregion

        #region MethodProxies

        public virtual void AboutBox()
        {
            // ocx is null before AttachInterfaces runs or after its cast failed. Throwing
            // InvalidActiveXStateException names the method and the invoke kind, instead of
            // letting the call fail with a NullReferenceException.
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        #endregion

        /// <summary>
        /// AxHost calls this after the control exists. It subscribes the multicaster to
        /// _DTaskPanelEvents and ignores any failure, so events may simply never fire.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // Created before the cookie, so if the ConnectionPointCookie constructor throws,
                // eventMulticaster is set while cookie stays null.
                this.eventMulticaster = new AxTaskPanelEventMulticaster(this);
                // Needs ocx already set by AttachInterfaces. The cookie constructor finds the
                // control's connection point for _DTaskPanelEvents and advises the multicaster on
                // it. It throws when ocx is null, the point is absent or the multicaster does not
                // implement that interface.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(XtremeTaskPanel._DTaskPanelEvents));
            }
            catch (Exception e)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // Unadvises the multicaster so the control stops calling it; with a null cookie
                // this throws and the catch absorbs it.
                this.cookie.Disconnect();
            }
            catch (Exception e)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the native object, and the cast performs a COM interface query.
                // If the query fails, the exception is discarded and ocx keeps its previous value.
                this.ocx = ((XtremeTaskPanel._DTaskPanel)(this.GetOcx()));
            }
            catch (Exception e)
            {
            }
        }

        /// <summary>
        /// The null check skips the call when nobody has subscribed; otherwise the handlers run in
        /// subscription order on the caller's thread.
        /// </summary>
        internal void RaiseOnItemClick(object sender, _DTaskPanelEvents_ItemClickEvent e)
        {
            if ((this.ItemClick != null))
            {
                this.ItemClick(sender, e);
            }
        }

        internal void RaiseOnItemRButtonDown(object sender, _DTaskPanelEvents_ItemRButtonDownEvent e)
        {
            if ((this.ItemRButtonDown != null))
            {
                this.ItemRButtonDown(sender, e);
            }
        }

        internal void RaiseOnBeginDrag(object sender, _DTaskPanelEvents_BeginDragEvent e)
        {
            if ((this.BeginDrag != null))
            {
                this.BeginDrag(sender, e);
            }
        }

        internal void RaiseOnItemDrop(object sender, _DTaskPanelEvents_ItemDropEvent e)
        {
            if ((this.ItemDrop != null))
            {
                this.ItemDrop(sender, e);
            }
        }

        internal void RaiseOnGroupExpanding(object sender, _DTaskPanelEvents_GroupExpandingEvent e)
        {
            if ((this.GroupExpanding != null))
            {
                this.GroupExpanding(sender, e);
            }
        }

        internal void RaiseOnGroupExpanded(object sender, _DTaskPanelEvents_GroupExpandedEvent e)
        {
            if ((this.GroupExpanded != null))
            {
                this.GroupExpanded(sender, e);
            }
        }

        internal void RaiseOnItemDblClick(object sender, _DTaskPanelEvents_ItemDblClickEvent e)
        {
            if ((this.ItemDblClick != null))
            {
                this.ItemDblClick(sender, e);
            }
        }

        internal void RaiseOnFocusedItemChanged(object sender, EventArgs e)
        {
            if ((this.FocusedItemChanged != null))
            {
                this.FocusedItemChanged(sender, e);
            }
        }

        internal void RaiseOnClientHeightChanged(object sender, EventArgs e)
        {
            if ((this.ClientHeightChanged != null))
            {
                this.ClientHeightChanged(sender, e);
            }
        }

        internal void RaiseOnEndRenameItem(object sender, _DTaskPanelEvents_EndRenameItemEvent e)
        {
            if ((this.EndRenameItem != null))
            {
                this.EndRenameItem(sender, e);
            }
        }

        internal void RaiseOnKeyUpEvent(object sender, _DTaskPanelEvents_KeyUpEvent e)
        {
            if ((this.KeyUpEvent != null))
            {
                this.KeyUpEvent(sender, e);
            }
        }

        internal void RaiseOnKeyDownEvent(object sender, _DTaskPanelEvents_KeyDownEvent e)
        {
            if ((this.KeyDownEvent != null))
            {
                this.KeyDownEvent(sender, e);
            }
        }

        internal void RaiseOnHotItemChanged(object sender, EventArgs e)
        {
            if ((this.HotItemChanged != null))
            {
                this.HotItemChanged(sender, e);
            }
        }

        internal void RaiseOnOLEDragOver(object sender, _DTaskPanelEvents_OLEDragOverEvent e)
        {
            if ((this.OLEDragOver != null))
            {
                this.OLEDragOver(sender, e);
            }
        }

        internal void RaiseOnOLEDragDrop(object sender, _DTaskPanelEvents_OLEDragDropEvent e)
        {
            if ((this.OLEDragDrop != null))
            {
                this.OLEDragDrop(sender, e);
            }
        }

        internal void RaiseOnMouseDownEvent(object sender, _DTaskPanelEvents_MouseDownEvent e)
        {
            if ((this.MouseDownEvent != null))
            {
                this.MouseDownEvent(sender, e);
            }
        }

        internal void RaiseOnMouseMoveEvent(object sender, _DTaskPanelEvents_MouseMoveEvent e)
        {
            if ((this.MouseMoveEvent != null))
            {
                this.MouseMoveEvent(sender, e);
            }
        }

        internal void RaiseOnMouseUpEvent(object sender, _DTaskPanelEvents_MouseUpEvent e)
        {
            if ((this.MouseUpEvent != null))
            {
                this.MouseUpEvent(sender, e);
            }
        }
    }
}
