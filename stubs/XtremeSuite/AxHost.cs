// Stands in for System.Windows.Forms.AxHost, the ActiveX control host of Windows Forms (Mono's
// throws in CreateHandle). A plain Control: it creates the control object for its CLSID from the
// class with that [Guid] in this assembly, then calls AttachInterfaces and CreateSink; Dispose
// calls DetachSink. The Ax wrappers of parts 001 and 006 bind to it through their csproj
// (System.Windows.Forms referenced under an alias).
extern alias swf;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using XtremeSuite;

namespace System.Windows.Forms
{
    public abstract class AxHost : Control, ISupportInitialize
    {
        private static readonly Dictionary<Guid, Type> s_dictControlTypes = new Dictionary<Guid, Type>();
        private readonly Guid m_guidClsid;
        private object m_oOcx;
        private bool m_bInitializing;
        private bool m_bCreated;
        private AboutBoxDelegate m_dAboutBox;
        private swf::System.Windows.Forms.AxHost.State m_oOcxState;

        protected AxHost(string clsid) : this(clsid, 0)
        {
        }

        protected AxHost(string clsid, int flags)
        {
            Guid.TryParse(clsid, out m_guidClsid);
        }

        #region Creation
        /// <summary>The control object, or null before creation.</summary>
        public object GetOcx()
        {
            return m_oOcx;
        }

        /// <summary>Looks up the class with the CLSID as its [Guid] in this assembly.</summary>
        protected virtual object CreateInstanceCore(Guid clsid)
        {
            Type tControl;
            lock (s_dictControlTypes)
            {
                if (s_dictControlTypes.Count == 0)
                {
                    foreach (Type t in typeof(AxHost).Assembly.GetTypes())
                    {
                        if (t.IsClass && !t.IsAbstract && typeof(IStandInControl).IsAssignableFrom(t))
                        {
                            s_dictControlTypes[t.GUID] = t;
                        }
                    }
                }
                s_dictControlTypes.TryGetValue(clsid, out tControl);
            }
            return tControl == null ? null : Activator.CreateInstance(tControl, true);
        }

        /// <summary>
        /// Runs once, as .NET's AxHost does on its first transition to running: create the control
        /// object, AttachInterfaces, then CreateSink.
        /// </summary>
        private void CreateOcx()
        {
            if (m_bCreated || IsDisposed)
            {
                return;
            }
            m_bCreated = true;
            try
            {
                m_oOcx = CreateInstanceCore(m_guidClsid);
                IStandInControl oControl = m_oOcx as IStandInControl;
                if (oControl != null)
                {
                    oControl.Attach(this);
                }
            }
            catch (Exception ex)
            {
                StandInControl.Report(ex);
            }
            try
            {
                AttachInterfaces();
            }
            catch (Exception ex)
            {
                StandInControl.Report(ex);
            }
            try
            {
                CreateSink();
            }
            catch (Exception ex)
            {
                StandInControl.Report(ex);
            }
        }

        protected virtual void AttachInterfaces()
        {
        }

        protected virtual void CreateSink()
        {
        }

        protected virtual void DetachSink()
        {
        }

        public void BeginInit()
        {
            m_bInitializing = true;
        }

        /// <summary>With a parent the control goes live here, as in .NET (before the form's Load).</summary>
        public void EndInit()
        {
            m_bInitializing = false;
            if (Parent != null)
            {
                CreateOcx();
            }
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (!m_bInitializing && Parent != null)
            {
                CreateOcx();
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            CreateOcx();
            base.OnHandleCreated(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && m_bCreated && m_oOcx != null)
            {
                try
                {
                    DetachSink();
                }
                catch (Exception ex)
                {
                    StandInControl.Report(ex);
                }
                try
                {
                    IStandInControl oControl = m_oOcx as IStandInControl;
                    if (oControl != null)
                    {
                        oControl.Detach();
                    }
                }
                catch (Exception ex)
                {
                    StandInControl.Report(ex);
                }
                m_oOcx = null;
            }
            base.Dispose(disposing);
        }
        #endregion

        #region State and about box
        /// <summary>Windows Forms' own state type; null is ignored as in .NET.</summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public swf::System.Windows.Forms.AxHost.State OcxState
        {
            get { return m_oOcxState; }
            set
            {
                if (value != null)
                {
                    m_oOcxState = value;
                }
            }
        }

        protected void SetAboutBoxDelegate(AboutBoxDelegate d)
        {
            m_dAboutBox = (AboutBoxDelegate)Delegate.Combine(m_dAboutBox, d);
        }

        [Browsable(false)]
        public bool HasAboutBox
        {
            get { return m_dAboutBox != null; }
        }

        public void ShowAboutBox()
        {
            try
            {
                if (m_dAboutBox != null)
                {
                    m_dAboutBox();
                }
            }
            catch (Exception ex)
            {
                StandInControl.Report(ex);
            }
        }
        #endregion

        #region Nested types
        public delegate void AboutBoxDelegate();

        public enum ActiveXInvokeKind
        {
            MethodInvoke = 0,
            PropertyGet = 1,
            PropertySet = 2
        }

        public class InvalidActiveXStateException : Exception
        {
            private readonly string m_sName;
            private readonly ActiveXInvokeKind m_eKind;

            public InvalidActiveXStateException()
            {
            }

            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
            {
                m_sName = name;
                m_eKind = kind;
            }

            public override string Message
            {
                get { return "The control is not created yet (" + m_eKind + " " + m_sName + ")."; }
            }
        }

        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            private readonly string m_sValue;

            public ClsidAttribute(string clsid)
            {
                m_sValue = clsid;
            }

            public string Value
            {
                get { return m_sValue; }
            }
        }

        /// <summary>
        /// Hands the sink to the control object when the sink implements the event interface and
        /// the object is a stand-in event source; otherwise it stays unconnected. No finalizer.
        /// </summary>
        public class ConnectionPointCookie
        {
            private IStandInEventSource m_oSource;
            private int m_iCookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                IStandInEventSource oSource = source as IStandInEventSource;
                if (oSource != null && sink != null && eventInterface != null && eventInterface.IsInstanceOfType(sink))
                {
                    m_iCookie = oSource.Advise(sink);
                    m_oSource = oSource;
                }
            }

            public void Disconnect()
            {
                if (m_oSource != null)
                {
                    m_oSource.Unadvise(m_iCookie);
                    m_oSource = null;
                }
            }
        }
        #endregion
    }
}
