/*
 * Bridges the COM connection-point events of a task panel object to .NET delegates. The
 * constructor takes the COM object as a connection-point container. The first add_ call runs Init,
 * which looks up one connection point and creates a shared list of sink helpers. Every add_ method
 * creates a new sink helper, advises it on that connection point, stores the returned cookie and
 * the handler on the sink, and appends it to the list, so each subscription is its own COM advise.
 * Every remove_ method finds the first sink holding an equal handler for its event and unadvises
 * it by cookie. If that sink was the only one left in the list, it also releases the connection
 * point and clears both fields, so a later add_ starts over through Init.
 */
namespace XtremeTaskPanel {
    internal sealed partial class _DTaskPanelEvents_EventProvider : _DTaskPanelEvents_Event, System.IDisposable {

        /// <summary>
        /// Set once by the constructor from the object passed in. Init asks it for the connection
        /// point, so it must be non-null before the first add_ call, or Init fails with a null
        /// reference.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Sink helpers for all events together, one per add_ call, in subscription order. It is
        /// null before the first add_ and again after the last sink is removed. Init and the final
        /// removal set or clear it together with m_ConnectionPoint, which is why each remove_
        /// checks it for null before scanning.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// The connection point every sink is advised on. Null means it is not yet initialised or
        /// was released after the last removal, and each add_ tests this field to decide whether
        /// Init must run first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the event interface identified by the GUID below and
        /// starts an empty sink list. Callers run it under the instance lock and only when
        /// m_ConnectionPoint is null, so an existing list is never replaced while sinks in it are
        /// still advised.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint ret = default(System.Runtime.InteropServices.ComTypes.IConnectionPoint);
            // The interface identifier is built from a fixed 16-byte array. FindConnectionPoint
            // takes it by ref because the COM signature passes a pointer to the GUID.
            System.Guid tmp = new System.Guid(new byte[] {159, 172, 211, 250, 81, 220, 225, 70, 132, 132, 144, 20, 60, 25, 148, 65});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out ret);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(ret));
            // The list is only recreated after the previous one emptied and was dropped, so no
            // sink advised on an earlier connection point is carried over.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes handler to ItemClick by giving it its own sink helper and its own COM advise.
        /// Adding the same handler twice creates two sinks and two advises, and each needs its own
        /// remove_ItemClick call.
        /// </summary>
        public void add_ItemClick(_DTaskPanelEvents_ItemClickEventHandler handler) {
            // The lock covers the lazy Init, the Advise and the list append. Two threads adding at
            // once cannot both run Init, and a concurrent remove_ cannot null the list between
            // Init and Add.
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                // Advise registers the sink with the COM object and hands back a cookie that
                // identifies this one subscription. If it throws, nothing has been added to the
                // list, though a connection point set up by Init just above stays in place.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                // The cookie is kept on the sink because Unadvise in remove_ItemClick needs it to
                // cancel exactly this subscription.
                eventSink.m_dwCookie = cookie;
                // Only the ItemClick delegate is set on this sink here, which lets
                // remove_ItemClick tell its sinks apart from those added for other events.
                eventSink.m_ItemClickDelegate = handler;
                // Appending after Advise keeps the list limited to sinks that were advised without
                // an exception.
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Unsubscribes one registration of handler from ItemClick. It scans the shared list in
        /// order, removes and unadvises the first sink whose ItemClick delegate equals handler, and
        /// stops. A handler that was never added, or a null handler, matches nothing, and the call
        /// returns without change.
        /// </summary>
        public void remove_ItemClick(_DTaskPanelEvents_ItemClickEventHandler handler) {
            lock (this) {
                {
                    // Null here means no add_ has run yet or the last sink was already removed, so
                    // there is nothing to unsubscribe.
                    if ((m_aEventSinkHelpers != null)) {
                        // count is read once before any removal. The loop always breaks right
                        // after removing, so the shifted indexes after RemoveAt are never read.
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                // Sinks added for other events have no ItemClick delegate set by
                                // their add_ method and are skipped by the null test. Delegate
                                // Equals compares target and method, so a new delegate made from
                                // the same method and object matches one added earlier.
                                if (((eventSink.m_ItemClickDelegate != null)
                                            && (eventSink.m_ItemClickDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    // Unadvise runs after the sink leaves the list, using the
                                    // cookie stored at add time, so only this subscription is
                                    // cancelled on the COM side.
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    // count is the list size before this removal, so count > 1
                                    // means at least one sink for some event is still advised and
                                    // the connection point must stay. For example, with one
                                    // ItemClick sink and one KeyUp sink, count is 2: removing the
                                    // ItemClick sink breaks here and keeps the connection point
                                    // for KeyUp.
                                    if ((count > 1)) {
                                        break;
                                    }
                                    // Reached only when the removed sink was the last in the list.
                                    // The runtime callable wrapper for the connection point is
                                    // released and both fields are cleared, so the next add_ of
                                    // any event goes through Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                // No match at this index, so the scan moves on. After count sinks
                                // without a match, the loop ends with nothing changed.
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes handler to ItemRButtonDown through a new sink helper advised on the shared
        /// connection point. The first add_ for any event, not just this one, triggers Init, since
        /// all events share one connection point and one list.
        /// </summary>
        public void add_ItemRButtonDown(_DTaskPanelEvents_ItemRButtonDownEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                // Each call yields a separate cookie, so two subscriptions of one handler are
                // cancelled independently.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_ItemRButtonDownDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Removes the earliest-added sink whose ItemRButtonDown delegate equals handler. If the
        /// same handler was added twice, one call cancels only the first registration, and the
        /// second keeps its advise.
        /// </summary>
        public void remove_ItemRButtonDown(_DTaskPanelEvents_ItemRButtonDownEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_ItemRButtonDownDelegate != null)
                                            && (eventSink.m_ItemRButtonDownDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    // For example, if the list holds one ItemRButtonDown sink and
                                    // nothing else, count is 1, this test fails, and the code
                                    // below releases the connection point after the unadvise.
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds a BeginDrag subscription. The new sink enters the shared list only after Advise has
        /// produced its cookie, so every listed sink has a cookie that remove_BeginDrag can pass to
        /// Unadvise.
        /// </summary>
        public void add_BeginDrag(_DTaskPanelEvents_BeginDragEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_BeginDragDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels one BeginDrag subscription. Example: the list is [ItemClick sink, BeginDrag sink
        /// A, BeginDrag sink A'], with both BeginDrag sinks holding equal handlers. count is 3;
        /// index 0 is skipped by the null test; index 1 matches, is removed and unadvised; and the
        /// loop breaks with A' still advised.
        /// </summary>
        public void remove_BeginDrag(_DTaskPanelEvents_BeginDragEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_BeginDragDelegate != null)
                                            && (eventSink.m_BeginDragDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Registers an ItemDrop handler. Because the lock is taken on the instance itself, any
        /// other code that locks on this provider object contends with these calls.
        /// </summary>
        public void add_ItemDrop(_DTaskPanelEvents_ItemDropEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_ItemDropDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Looks for the first sink whose ItemDrop delegate equals handler. The sink leaves the
        /// list before Unadvise is called, so the list shrinks even if Unadvise throws.
        /// </summary>
        public void remove_ItemDrop(_DTaskPanelEvents_ItemDropEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_ItemDropDelegate != null)
                                            && (eventSink.m_ItemDropDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to GroupExpanding. Example: on a fresh provider m_ConnectionPoint is null, so
        /// Init runs and the list starts empty. Advise returns a cookie, and after the append the
        /// list holds this one sink.
        /// </summary>
        public void add_GroupExpanding(_DTaskPanelEvents_GroupExpandingEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_GroupExpandingDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels the first GroupExpanding sink with an equal handler. The scan runs over sinks of
        /// every event, so its length grows with the total number of subscriptions, not just those
        /// for GroupExpanding.
        /// </summary>
        public void remove_GroupExpanding(_DTaskPanelEvents_GroupExpandingEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_GroupExpandingDelegate != null)
                                            && (eventSink.m_GroupExpandingDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to GroupExpanded with a sink of its own. GroupExpanding and GroupExpanded
        /// subscriptions are separate sinks and separate advises even though they share one
        /// connection point.
        /// </summary>
        public void add_GroupExpanded(_DTaskPanelEvents_GroupExpandedEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_GroupExpandedDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Removes one GroupExpanded subscription. Only the GroupExpanded delegate field is
        /// compared, so this never touches a GroupExpanding sink.
        /// </summary>
        public void remove_GroupExpanded(_DTaskPanelEvents_GroupExpandedEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_GroupExpandedDelegate != null)
                                            && (eventSink.m_GroupExpandedDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    // After this, m_aEventSinkHelpers is null, so a later remove_
                                    // for any event returns at once until an add_ runs Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds an ItemDblClick subscription. ItemClick and ItemDblClick handlers live on different
        /// sinks, so subscribing one never subscribes the other.
        /// </summary>
        public void add_ItemDblClick(_DTaskPanelEvents_ItemDblClickEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_ItemDblClickDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Unsubscribes one ItemDblClick registration. A list that is non-null but empty, as left
        /// when Init ran and Advise then threw, gives count 0, and the 0 &lt; count test skips the
        /// loop body.
        /// </summary>
        public void remove_ItemDblClick(_DTaskPanelEvents_ItemDblClickEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_ItemDblClickDelegate != null)
                                            && (eventSink.m_ItemDblClickDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to FocusedItemChanged. If Init runs here and Advise then throws, the provider
        /// keeps the connection point with an empty list, and later add_ calls reuse it without
        /// calling Init.
        /// </summary>
        public void add_FocusedItemChanged(_DTaskPanelEvents_FocusedItemChangedEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_FocusedItemChangedDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels one FocusedItemChanged sink. Example with three sinks where the match sits at
        /// index 2: indexes 0 and 1 fail the test, index 2 matches, and count 3 is greater than 1.
        /// The method returns with two sinks still advised.
        /// </summary>
        public void remove_FocusedItemChanged(_DTaskPanelEvents_FocusedItemChangedEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_FocusedItemChangedDelegate != null)
                                            && (eventSink.m_FocusedItemChangedDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to ClientHeightChanged. The sink keeps the handler reference while it stays
        /// in the list, so the handler's target stays reachable from this provider until
        /// remove_ClientHeightChanged takes the sink out.
        /// </summary>
        public void add_ClientHeightChanged(_DTaskPanelEvents_ClientHeightChangedEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_ClientHeightChangedDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Finds and cancels the first ClientHeightChanged sink with an equal handler. The caller
        /// supplies no cookie, so the cookie used for Unadvise always comes from the sink found in
        /// the list.
        /// </summary>
        public void remove_ClientHeightChanged(_DTaskPanelEvents_ClientHeightChangedEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_ClientHeightChangedDelegate != null)
                                            && (eventSink.m_ClientHeightChangedDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Registers an EndRenameItem handler through its own advised sink. The method returns
        /// nothing, so a caller cannot tell whether Init ran or which cookie was issued.
        /// </summary>
        public void add_EndRenameItem(_DTaskPanelEvents_EndRenameItemEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_EndRenameItemDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels one EndRenameItem subscription. Example: the list is [EndRenameItem sink X], and
        /// handler Y is not equal to X. count is 1, index 0 fails Equals, index becomes 1, the loop
        /// ends, and the connection point stays.
        /// </summary>
        public void remove_EndRenameItem(_DTaskPanelEvents_EndRenameItemEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_EndRenameItemDelegate != null)
                                            && (eventSink.m_EndRenameItemDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to KeyUp. The sink helper is created before Advise so the COM object receives
        /// a ready object to call back on, and the cookie is attached to it only afterwards.
        /// </summary>
        public void add_KeyUp(_DTaskPanelEvents_KeyUpEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_KeyUpDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Removes one KeyUp subscription. KeyUp and KeyDown sinks are matched on separate fields,
        /// so a handler registered for both must be removed through each remove_ method.
        /// </summary>
        public void remove_KeyUp(_DTaskPanelEvents_KeyUpEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_KeyUpDelegate != null)
                                            && (eventSink.m_KeyUpDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to KeyDown. The lock is held across the COM Advise call, so a slow Advise
        /// holds up all other add_ and remove_ calls on this provider until it returns.
        /// </summary>
        public void add_KeyDown(_DTaskPanelEvents_KeyDownEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_KeyDownDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Unsubscribes the first matching KeyDown sink. The lock is also held across Unadvise and,
        /// on the last removal, across ReleaseComObject.
        /// </summary>
        public void remove_KeyDown(_DTaskPanelEvents_KeyDownEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_KeyDownDelegate != null)
                                            && (eventSink.m_KeyDownDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds a HotItemChanged subscription. Sinks are ordered by add_ calls across all events,
        /// and that order decides which of several equal handlers a remove_ finds first.
        /// </summary>
        public void add_HotItemChanged(_DTaskPanelEvents_HotItemChangedEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_HotItemChangedDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels one HotItemChanged registration. The cast on each element expects a sink helper,
        /// which holds because the add_ methods are the only code that appends to the list.
        /// </summary>
        public void remove_HotItemChanged(_DTaskPanelEvents_HotItemChangedEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_HotItemChangedDelegate != null)
                                            && (eventSink.m_HotItemChangedDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to OLEDragOver. There is no null check on handler, so a null handler still
        /// creates and advises a sink whose OLEDragOver field is null, and the null test in
        /// remove_OLEDragOver skips that sink.
        /// </summary>
        public void add_OLEDragOver(_DTaskPanelEvents_OLEDragOverEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_OLEDragOverDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Removes one OLEDragOver subscription. Called on a fresh provider before any add_, it
        /// finds the list null and returns without calling Init.
        /// </summary>
        public void remove_OLEDragOver(_DTaskPanelEvents_OLEDragOverEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_OLEDragOverDelegate != null)
                                            && (eventSink.m_OLEDragOverDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to OLEDragDrop. With OLEDragOver also subscribed, the two handlers sit on two
        /// sinks advised separately on the same connection point.
        /// </summary>
        public void add_OLEDragDrop(_DTaskPanelEvents_OLEDragDropEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_OLEDragDropDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels one OLEDragDrop sink. Example: the list is [OLEDragOver sink, OLEDragDrop sink].
        /// Removing the drop handler finds it at index 1, and because count 2 is greater than 1,
        /// the connection point stays for the drag-over sink.
        /// </summary>
        public void remove_OLEDragDrop(_DTaskPanelEvents_OLEDragDropEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_OLEDragDropDelegate != null)
                                            && (eventSink.m_OLEDragDropDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to MouseDown. The 0 in cookie is overwritten by Advise through the out
        /// argument and is never stored on the sink.
        /// </summary>
        public void add_MouseDown(_DTaskPanelEvents_MouseDownEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_MouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Removes one MouseDown subscription by handler equality. The index only advances on a
        /// miss, and any hit ends the loop, so at most one sink leaves the list per call.
        /// </summary>
        public void remove_MouseDown(_DTaskPanelEvents_MouseDownEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_MouseDownDelegate != null)
                                            && (eventSink.m_MouseDownDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to MouseMove with one advise per handler, so the COM object holds as many
        /// advised sinks as there are MouseMove subscriptions.
        /// </summary>
        public void add_MouseMove(_DTaskPanelEvents_MouseMoveEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_MouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Cancels the first MouseMove sink whose handler is equal. If the list emptied, both
        /// fields are null afterwards, and the provider is back in its starting state apart from
        /// the stored container.
        /// </summary>
        public void remove_MouseMove(_DTaskPanelEvents_MouseMoveEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_MouseMoveDelegate != null)
                                            && (eventSink.m_MouseMoveDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes to MouseUp. MouseDown and MouseMove subscriptions are unaffected, because
        /// each sink carries only the delegate its own add_ method set.
        /// </summary>
        public void add_MouseUp(_DTaskPanelEvents_MouseUpEventHandler handler) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _DTaskPanelEvents_SinkHelper eventSink = new _DTaskPanelEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_MouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(((_DTaskPanelEvents_SinkHelper)(eventSink)));
            }
        }

        /// <summary>
        /// Unsubscribes one MouseUp registration. ReleaseComObject below runs only when this was
        /// the last sink in the whole list, not merely the last MouseUp handler.
        /// </summary>
        public void remove_MouseUp(_DTaskPanelEvents_MouseUpEventHandler handler) {
            lock (this) {
                {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DTaskPanelEvents_SinkHelper eventSink = ((_DTaskPanelEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((eventSink.m_MouseUpDelegate != null)
                                            && (eventSink.m_MouseUpDelegate.Equals(handler) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Stores the event source as a connection-point container and does nothing else. No
        /// connection point is looked up until the first add_ call runs Init.
        /// </summary>
        public _DTaskPanelEvents_EventProvider(object container) {
            // The cast throws if a non-null object does not support the container interface, so
            // such a source fails here rather than at the first add_. A null source passes through
            // and fails later in Init.
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Runs this instance's Finalize method directly, then tells the runtime not to call the
        /// finalizer for this object during collection.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
