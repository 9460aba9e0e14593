// Stands in for the absent assembly AxXtremeCommandBars: the Windows Forms wrappers (AxCommandBars,
// AxImageManager) of the command bars and image manager ActiveX controls, with their events.
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxXtremeCommandBars
{
    /// <summary>
    /// Windows Forms wrappers that pass each property and method to the control object taken from
    /// GetOcx in AttachInterfaces, throwing InvalidActiveXStateException while it is null. Execute
    /// and Update come back through an event multicaster that CreateSink joins with a
    /// ConnectionPointCookie and DetachSink parts. The AxHost here builds that object from a class
    /// in this assembly rather than a registered COM server, so no interop marshaling happens.
    /// </summary>
    public class _DCommandBarsEvents_ExecuteEvent
    {
        public XtremeCommandBars.CommandBarControl control;

        public _DCommandBarsEvents_ExecuteEvent(XtremeCommandBars.CommandBarControl control)
        {
            this.control = control;
        }
    }

    public class _DCommandBarsEvents_UpdateEvent
    {
        public XtremeCommandBars.CommandBarControl control;

        public _DCommandBarsEvents_UpdateEvent(XtremeCommandBars.CommandBarControl control)
        {
            this.control = control;
        }
    }

    public delegate void _DCommandBarsEvents_ExecuteEventHandler(object sender, _DCommandBarsEvents_ExecuteEvent e);

    public delegate void _DCommandBarsEvents_UpdateEventHandler(object sender, _DCommandBarsEvents_UpdateEvent e);

    [AxHost.Clsid("{65dd6f78-c2f1-4aa3-8efc-e0bb9d6b7729}")]
    [DesignTimeVisible(true)]
    [DefaultEvent("Execute")]
    public class AxCommandBars : AxHost
    {
        private XtremeCommandBars._DCommandBars ocx;
        private AxCommandBarsEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        public AxCommandBars() : base("65dd6f78-c2f1-4aa3-8efc-e0bb9d6b7729")
        {
        }

        public event _DCommandBarsEvents_ExecuteEventHandler Execute;

        /// <summary>Update clashes with Control.Update, hence the suffix.</summary>
        public event _DCommandBarsEvents_UpdateEventHandler UpdateEvent;

        private XtremeCommandBars._DCommandBars Ocx(string sName, AxHost.ActiveXInvokeKind eKind)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException(sName, eKind);
            }
            return ocx;
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeCommandBars.CommandBar ActiveMenuBar
        {
            get { return Ocx("ActiveMenuBar", AxHost.ActiveXInvokeKind.PropertyGet).ActiveMenuBar; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int Count
        {
            get { return Ocx("Count", AxHost.ActiveXInvokeKind.PropertyGet).Count; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeCommandBars.ImageManagerIcons Icons
        {
            get { return Ocx("Icons", AxHost.ActiveXInvokeKind.PropertyGet).Icons; }
            set { Ocx("Icons", AxHost.ActiveXInvokeKind.PropertySet).Icons = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeCommandBars.XTPVisualTheme VisualTheme
        {
            get { return Ocx("VisualTheme", AxHost.ActiveXInvokeKind.PropertyGet).VisualTheme; }
            set { Ocx("VisualTheme", AxHost.ActiveXInvokeKind.PropertySet).VisualTheme = value; }
        }

        public virtual XtremeCommandBars.CommandBar Add(string name, XtremeCommandBars.XTPBarPosition position)
        {
            return Ocx("Add", AxHost.ActiveXInvokeKind.MethodInvoke).Add(name, position);
        }

        public virtual XtremeCommandBars.CommandBar Item(int index)
        {
            return Ocx("Item", AxHost.ActiveXInvokeKind.MethodInvoke).Item(index);
        }

        public virtual XtremeCommandBars.CommandBarControl FindControl(object type = null, int id = 0, bool visible = false, bool recursive = true)
        {
            return Ocx("FindControl", AxHost.ActiveXInvokeKind.MethodInvoke).FindControl(type, id, visible, recursive);
        }

        public virtual void DeleteAll()
        {
            Ocx("DeleteAll", AxHost.ActiveXInvokeKind.MethodInvoke).DeleteAll();
        }

        public virtual void RecalcLayout()
        {
            Ocx("RecalcLayout", AxHost.ActiveXInvokeKind.MethodInvoke).RecalcLayout();
        }

        public virtual string SaveStateToString()
        {
            return Ocx("SaveStateToString", AxHost.ActiveXInvokeKind.MethodInvoke).SaveStateToString();
        }

        public virtual void LoadStateFromString(string state)
        {
            Ocx("LoadStateFromString", AxHost.ActiveXInvokeKind.MethodInvoke).LoadStateFromString(state);
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCommandBarsEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(XtremeCommandBars._DCommandBarsEvents));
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
                this.ocx = (XtremeCommandBars._DCommandBars)this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnExecute(object sender, _DCommandBarsEvents_ExecuteEvent e)
        {
            if (this.Execute != null)
            {
                this.Execute(sender, e);
            }
        }

        internal void RaiseOnUpdateEvent(object sender, _DCommandBarsEvents_UpdateEvent e)
        {
            if (this.UpdateEvent != null)
            {
                this.UpdateEvent(sender, e);
            }
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxCommandBarsEventMulticaster : XtremeCommandBars._DCommandBarsEvents
    {
        private readonly AxCommandBars parent;

        public AxCommandBarsEventMulticaster(AxCommandBars parent)
        {
            this.parent = parent;
        }

        public virtual void Execute(XtremeCommandBars.CommandBarControl control)
        {
            this.parent.RaiseOnExecute(this.parent, new _DCommandBarsEvents_ExecuteEvent(control));
        }

        public virtual void Update(XtremeCommandBars.CommandBarControl control)
        {
            this.parent.RaiseOnUpdateEvent(this.parent, new _DCommandBarsEvents_UpdateEvent(control));
        }
    }

    [AxHost.Clsid("{fec88ca6-75a7-4a63-bea6-d9cb31fbf4e8}")]
    [DesignTimeVisible(true)]
    public class AxImageManager : AxHost
    {
        private XtremeCommandBars._DImageManager ocx;

        public AxImageManager() : base("fec88ca6-75a7-4a63-bea6-d9cb31fbf4e8")
        {
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual XtremeCommandBars.ImageManagerIcons Icons
        {
            get
            {
                if (ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Icons", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Icons;
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (XtremeCommandBars._DImageManager)this.GetOcx();
            }
            catch (Exception)
            {
            }
        }
    }
}
