/*
 * Routes events of the COM task panel to managed handlers and disconnects them again. Handlers
 * added to the eighteen explicit _DTaskPanelEvents_Event events are passed on to add_ and remove_
 * methods of this partial class. Each _DTaskPanelEvents_SinkHelper implements _DTaskPanelEvents,
 * so the control calls its methods, and each method invokes its own delegate field only when that
 * field is set. Finalize walks the sinks in m_aEventSinkHelpers and unadvises each by its
 * m_dwCookie on m_ConnectionPoint. It then releases the connection point and clears both fields,
 * all under a lock on the provider.
 */
using System;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    internal sealed partial class _DTaskPanelEvents_EventProvider
    {
        /// <summary>
        /// These are explicit interface implementations, so the events are reachable only through a
        /// _DTaskPanelEvents_Event reference. Every accessor hands the handler unchanged to the
        /// matching add_ or remove_ method, where the subscription work is done.
        /// </summary>
        event _DTaskPanelEvents_ItemClickEventHandler _DTaskPanelEvents_Event.ItemClick { add { add_ItemClick(value); } remove { remove_ItemClick(value); } }
        event _DTaskPanelEvents_ItemRButtonDownEventHandler _DTaskPanelEvents_Event.ItemRButtonDown { add { add_ItemRButtonDown(value); } remove { remove_ItemRButtonDown(value); } }
        event _DTaskPanelEvents_BeginDragEventHandler _DTaskPanelEvents_Event.BeginDrag { add { add_BeginDrag(value); } remove { remove_BeginDrag(value); } }
        event _DTaskPanelEvents_ItemDropEventHandler _DTaskPanelEvents_Event.ItemDrop { add { add_ItemDrop(value); } remove { remove_ItemDrop(value); } }
        event _DTaskPanelEvents_GroupExpandingEventHandler _DTaskPanelEvents_Event.GroupExpanding { add { add_GroupExpanding(value); } remove { remove_GroupExpanding(value); } }
        event _DTaskPanelEvents_GroupExpandedEventHandler _DTaskPanelEvents_Event.GroupExpanded { add { add_GroupExpanded(value); } remove { remove_GroupExpanded(value); } }
        event _DTaskPanelEvents_ItemDblClickEventHandler _DTaskPanelEvents_Event.ItemDblClick { add { add_ItemDblClick(value); } remove { remove_ItemDblClick(value); } }
        event _DTaskPanelEvents_FocusedItemChangedEventHandler _DTaskPanelEvents_Event.FocusedItemChanged { add { add_FocusedItemChanged(value); } remove { remove_FocusedItemChanged(value); } }
        event _DTaskPanelEvents_ClientHeightChangedEventHandler _DTaskPanelEvents_Event.ClientHeightChanged { add { add_ClientHeightChanged(value); } remove { remove_ClientHeightChanged(value); } }
        event _DTaskPanelEvents_EndRenameItemEventHandler _DTaskPanelEvents_Event.EndRenameItem { add { add_EndRenameItem(value); } remove { remove_EndRenameItem(value); } }
        event _DTaskPanelEvents_KeyUpEventHandler _DTaskPanelEvents_Event.KeyUp { add { add_KeyUp(value); } remove { remove_KeyUp(value); } }
        event _DTaskPanelEvents_KeyDownEventHandler _DTaskPanelEvents_Event.KeyDown { add { add_KeyDown(value); } remove { remove_KeyDown(value); } }
        event _DTaskPanelEvents_HotItemChangedEventHandler _DTaskPanelEvents_Event.HotItemChanged { add { add_HotItemChanged(value); } remove { remove_HotItemChanged(value); } }
        event _DTaskPanelEvents_OLEDragOverEventHandler _DTaskPanelEvents_Event.OLEDragOver { add { add_OLEDragOver(value); } remove { remove_OLEDragOver(value); } }
        event _DTaskPanelEvents_OLEDragDropEventHandler _DTaskPanelEvents_Event.OLEDragDrop { add { add_OLEDragDrop(value); } remove { remove_OLEDragDrop(value); } }
        event _DTaskPanelEvents_MouseDownEventHandler _DTaskPanelEvents_Event.MouseDown { add { add_MouseDown(value); } remove { remove_MouseDown(value); } }
        event _DTaskPanelEvents_MouseMoveEventHandler _DTaskPanelEvents_Event.MouseMove { add { add_MouseMove(value); } remove { remove_MouseMove(value); } }
        event _DTaskPanelEvents_MouseUpEventHandler _DTaskPanelEvents_Event.MouseUp { add { add_MouseUp(value); } remove { remove_MouseUp(value); } }

        /// <summary>
        /// Called by Dispose: disconnects every sink still advised and lets the connection point
        /// go, so the next add starts again with Init. Failures of the control are ignored here.
        /// </summary>
#pragma warning disable 465 // a plain method, not a destructor: Dispose calls it by name
        public void Finalize() {
            // Locking the provider keeps two callers of Finalize from unadvising the same cookies
            // or releasing the connection point twice, because the second caller finds the fields
            // already null.
            lock (this) {
                try {
                    // When m_ConnectionPoint is null the whole teardown is skipped, and only the
                    // two fields below are reset.
                    if ((m_ConnectionPoint != null)) {
                        foreach (_DTaskPanelEvents_SinkHelper eventSink in m_aEventSinkHelpers) {
                            // Each sink is unadvised by the cookie stored on it, and this happens
                            // before the connection point is released because Unadvise is called
                            // through that connection point. If one call throws, the empty catch
                            // skips the remaining sinks and the release.
                            m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                        }
                        // ReleaseComObject throws ArgumentException for an object that is not a
                        // COM wrapper, so the release is limited to real COM objects.
                        if (Marshal.IsComObject(m_ConnectionPoint)) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                        }
                    }
                }
                catch (Exception) {
                }
                // These assignments sit outside the try, so the provider is reset even when an
                // Unadvise or the release threw.
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
#pragma warning restore 465
    }

    /// <summary>
    /// The sink advised on the control's connection point, one per subscribed handler: the
    /// provider fills exactly one delegate slot, and each event calls its slot when it is set.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class _DTaskPanelEvents_SinkHelper : _DTaskPanelEvents
    {
        /// <summary>
        /// This cookie identifies the sink's subscription on the connection point. Finalize passes
        /// it to Unadvise, so it must stay unchanged while the sink is advised.
        /// </summary>
        public int m_dwCookie;

        public _DTaskPanelEvents_ItemClickEventHandler m_ItemClickDelegate;
        public _DTaskPanelEvents_ItemRButtonDownEventHandler m_ItemRButtonDownDelegate;
        public _DTaskPanelEvents_BeginDragEventHandler m_BeginDragDelegate;
        public _DTaskPanelEvents_ItemDropEventHandler m_ItemDropDelegate;
        public _DTaskPanelEvents_GroupExpandingEventHandler m_GroupExpandingDelegate;
        public _DTaskPanelEvents_GroupExpandedEventHandler m_GroupExpandedDelegate;
        public _DTaskPanelEvents_ItemDblClickEventHandler m_ItemDblClickDelegate;
        public _DTaskPanelEvents_FocusedItemChangedEventHandler m_FocusedItemChangedDelegate;
        public _DTaskPanelEvents_ClientHeightChangedEventHandler m_ClientHeightChangedDelegate;
        public _DTaskPanelEvents_EndRenameItemEventHandler m_EndRenameItemDelegate;
        public _DTaskPanelEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _DTaskPanelEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _DTaskPanelEvents_HotItemChangedEventHandler m_HotItemChangedDelegate;
        public _DTaskPanelEvents_OLEDragOverEventHandler m_OLEDragOverDelegate;
        public _DTaskPanelEvents_OLEDragDropEventHandler m_OLEDragDropDelegate;
        public _DTaskPanelEvents_MouseDownEventHandler m_MouseDownDelegate;
        public _DTaskPanelEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _DTaskPanelEvents_MouseUpEventHandler m_MouseUpDelegate;

        /// <summary>
        /// Each method returns void and passes its arguments through unchanged. When no delegate is
        /// set, the call from the control simply returns without effect.
        /// </summary>
        public void ItemClick(TaskPanelGroupItem Item) {
            if ((m_ItemClickDelegate != null)) {
                m_ItemClickDelegate(Item);
            }
        }

        public void ItemRButtonDown(TaskPanelItem Item) {
            if ((m_ItemRButtonDownDelegate != null)) {
                m_ItemRButtonDownDelegate(Item);
            }
        }

        public void BeginDrag(TaskPanelGroupItem Item) {
            if ((m_BeginDragDelegate != null)) {
                m_BeginDragDelegate(Item);
            }
        }

        public void ItemDrop(TaskPanelGroupItem Item) {
            if ((m_ItemDropDelegate != null)) {
                m_ItemDropDelegate(Item);
            }
        }

        /// <summary>
        /// Cancel is passed by ref, so a handler that sets it changes the value the control gets
        /// back. With no handler, Cancel returns as the control passed it in; Expanding is
        /// forwarded without any check.
        /// </summary>
        public void GroupExpanding(TaskPanelGroup Group, bool Expanding, ref bool Cancel) {
            if ((m_GroupExpandingDelegate != null)) {
                m_GroupExpandingDelegate(Group, Expanding, ref Cancel);
            }
        }

        public void GroupExpanded(TaskPanelGroup Group) {
            if ((m_GroupExpandedDelegate != null)) {
                m_GroupExpandedDelegate(Group);
            }
        }

        public void ItemDblClick(TaskPanelGroupItem Item) {
            if ((m_ItemDblClickDelegate != null)) {
                m_ItemDblClickDelegate(Item);
            }
        }

        public void FocusedItemChanged() {
            if ((m_FocusedItemChangedDelegate != null)) {
                m_FocusedItemChangedDelegate();
            }
        }

        public void ClientHeightChanged() {
            if ((m_ClientHeightChangedDelegate != null)) {
                m_ClientHeightChangedDelegate();
            }
        }

        /// <summary>
        /// NewString and Cancel are both by ref, so a handler may replace the new text or set
        /// Cancel, and either change is returned to the control. With no handler, both come back
        /// unchanged.
        /// </summary>
        public void EndRenameItem(TaskPanelItem Item, ref string NewString, ref bool Cancel) {
            if ((m_EndRenameItemDelegate != null)) {
                m_EndRenameItemDelegate(Item, ref NewString, ref Cancel);
            }
        }

        /// <summary>
        /// KeyCode is by ref, so a handler can change it and the control sees the new value after
        /// the call. Shift is passed by value, and KeyDown below works the same way.
        /// </summary>
        public void KeyUp(ref short KeyCode, short Shift) {
            if ((m_KeyUpDelegate != null)) {
                m_KeyUpDelegate(ref KeyCode, Shift);
            }
        }

        public void KeyDown(ref short KeyCode, short Shift) {
            if ((m_KeyDownDelegate != null)) {
                m_KeyDownDelegate(ref KeyCode, Shift);
            }
        }

        public void HotItemChanged() {
            if ((m_HotItemChangedDelegate != null)) {
                m_HotItemChangedDelegate();
            }
        }

        /// <summary>
        /// Effect is the only ref argument here, so a handler can change it and the control reads
        /// the new value back. Data, Button, Shift, x, y and State are passed by value.
        /// </summary>
        public void OLEDragOver(DataObject Data, ref int Effect, short Button, short Shift, int x, int y, short State) {
            if ((m_OLEDragOverDelegate != null)) {
                m_OLEDragOverDelegate(Data, ref Effect, Button, Shift, x, y, State);
            }
        }

        /// <summary>
        /// This works like OLEDragOver, but without the State argument.
        /// </summary>
        public void OLEDragDrop(DataObject Data, ref int Effect, short Button, short Shift, int x, int y) {
            if ((m_OLEDragDropDelegate != null)) {
                m_OLEDragDropDelegate(Data, ref Effect, Button, Shift, x, y);
            }
        }

        /// <summary>
        /// The mouse events pass Button, Shift and the coordinates by value, so a handler cannot
        /// change them for the control.
        /// </summary>
        public void MouseDown(short Button, short Shift, int x, int y) {
            if ((m_MouseDownDelegate != null)) {
                m_MouseDownDelegate(Button, Shift, x, y);
            }
        }

        public void MouseMove(short Button, short Shift, int x, int y) {
            if ((m_MouseMoveDelegate != null)) {
                m_MouseMoveDelegate(Button, Shift, x, y);
            }
        }

        public void MouseUp(short Button, short Shift, int x, int y) {
            if ((m_MouseUpDelegate != null)) {
                m_MouseUpDelegate(Button, Shift, x, y);
            }
        }
    }
}
