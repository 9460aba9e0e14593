// Stands in for the ActiveX control objects of the control suite: the common base of the
// control objects the AxHost stand-in creates (host link and event connection points).
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace XtremeSuite
{
    /// <summary>A control object the AxHost stand-in creates and hands its host.</summary>
    internal interface IStandInControl
    {
        void Attach(AxHost host);
        void Detach();
    }

    /// <summary>The connection point protocol of AxHost.ConnectionPointCookie.</summary>
    internal interface IStandInEventSource
    {
        int Advise(object sink);
        void Unadvise(int cookie);
    }

    public abstract class StandInControl : IStandInControl, IStandInEventSource
    {
        private readonly Dictionary<int, object> m_dictSinks = new Dictionary<int, object>();
        private int m_iNextCookie;

        /// <summary>The Ax wrapper hosting this object.</summary>
        protected AxHost Host { get; private set; }

        void IStandInControl.Attach(AxHost host)
        {
            Host = host;
            OnAttach();
        }

        void IStandInControl.Detach()
        {
            OnDetach();
            m_dictSinks.Clear();
        }

        protected virtual void OnAttach()
        {
        }

        protected virtual void OnDetach()
        {
        }

        int IStandInEventSource.Advise(object sink)
        {
            m_iNextCookie++;
            m_dictSinks[m_iNextCookie] = sink;
            return m_iNextCookie;
        }

        void IStandInEventSource.Unadvise(int cookie)
        {
            m_dictSinks.Remove(cookie);
        }

        /// <summary>
        /// Calls every connected sink of the event interface T. As with COM events, an exception
        /// of a handler does not reach the control.
        /// </summary>
        protected void Fire<T>(Action<T> oCall) where T : class
        {
            foreach (object oSink in new List<object>(m_dictSinks.Values))
            {
                T oTyped = oSink as T;
                if (oTyped != null)
                {
                    try
                    {
                        oCall(oTyped);
                    }
                    catch (Exception ex)
                    {
                        Report(ex);
                    }
                }
            }
        }

        internal static void Report(Exception ex)
        {
            Console.Error.WriteLine("XtremeSuite: " + ex);
        }
    }
}
