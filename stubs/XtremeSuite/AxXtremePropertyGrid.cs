// Stands in for the absent assembly AxXtremePropertyGrid: the Windows Forms wrapper (AxPropertyGrid)
// of the property grid ActiveX control, with its InplaceButtonDown event.
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxXtremePropertyGrid
{
    /// <summary>
    /// Event argument, delegate and AxPropertyGrid wrapper for the property grid control, built
    /// like the command bars wrapper. Calls go to the object taken in AttachInterfaces, and
    /// InplaceButtonDown reaches handlers through the multicaster that CreateSink connects.
    /// </summary>
    public class _DPropertyGridEvents_InplaceButtonDownEvent
    {
        public XtremePropertyGrid.PropertyGridInplaceButton button;

        public _DPropertyGridEvents_InplaceButtonDownEvent(XtremePropertyGrid.PropertyGridInplaceButton button)
        {
            this.button = button;
        }
    }

    public delegate void _DPropertyGridEvents_InplaceButtonDownEventHandler(object sender, _DPropertyGridEvents_InplaceButtonDownEvent e);

    [AxHost.Clsid("{22d93a00-fcaa-4ba9-afb8-6ee88f2945ed}")]
    [DesignTimeVisible(true)]
    [DefaultEvent("InplaceButtonDown")]
    public class AxPropertyGrid : AxHost
    {
        private XtremePropertyGrid._DPropertyGrid ocx;
        private AxPropertyGridEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        public AxPropertyGrid() : base("22d93a00-fcaa-4ba9-afb8-6ee88f2945ed")
        {
        }

        public event _DPropertyGridEvents_InplaceButtonDownEventHandler InplaceButtonDown;

        public virtual XtremePropertyGrid.PropertyGridItem AddCategory(string title)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("AddCategory", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.AddCategory(title);
        }

        public virtual XtremePropertyGrid.PropertyGridItem FindItem(int id)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("FindItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.FindItem(id);
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxPropertyGridEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(XtremePropertyGrid._DPropertyGridEvents));
            }
            catch (Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (XtremePropertyGrid._DPropertyGrid)this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnInplaceButtonDown(object sender, _DPropertyGridEvents_InplaceButtonDownEvent e)
        {
            if (this.InplaceButtonDown != null)
            {
                this.InplaceButtonDown(sender, e);
            }
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxPropertyGridEventMulticaster : XtremePropertyGrid._DPropertyGridEvents
    {
        private readonly AxPropertyGrid parent;

        public AxPropertyGridEventMulticaster(AxPropertyGrid parent)
        {
            this.parent = parent;
        }

        public virtual void InplaceButtonDown(XtremePropertyGrid.PropertyGridInplaceButton Button)
        {
            this.parent.RaiseOnInplaceButtonDown(this.parent, new _DPropertyGridEvents_InplaceButtonDownEvent(Button));
        }
    }
}
