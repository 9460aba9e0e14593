/*
 * Defines the task panel control's outgoing events in two forms. The first is the dispatch source
 * interface that the control calls by DispId; the second is a .NET event interface with one
 * delegate type per event. Each delegate's parameter list, including ref and MarshalAs, matches
 * the dispatch method of the same name, and that match is what lets arguments pass from one to the
 * other unchanged. A change to one form has to be repeated in the other.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    /// <summary>
    /// Source interface of the task panel control: the events it fires. The GUID is the one
    /// _DTaskPanelEvents_EventProvider looks the connection point up by. Arguments passed by ref
    /// carry the handlers' answers back to the control.
    /// </summary>
    [ComImport, Guid("FAD3AC9F-DC51-46E1-8484-90143C199441"), TypeLibType(TypeLibTypeFlags.FHidden), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DTaskPanelEvents
    {
        /// <summary>
        /// ItemClick, BeginDrag, ItemDrop and ItemDblClick pass a TaskPanelGroupItem, while
        /// ItemRButtonDown and EndRenameItem pass a TaskPanelItem. A handler has to take the exact
        /// type that is declared.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void ItemClick([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void ItemRButtonDown([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void BeginDrag([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void ItemDrop([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

        /// <summary>
        /// Expanding is passed by value and Cancel by ref, so only Cancel's value travels back to
        /// the control when the handler returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        void GroupExpanding([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Group, bool Expanding, ref bool Cancel);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        void GroupExpanded([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Group);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        void ItemDblClick([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void FocusedItemChanged();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        void ClientHeightChanged();

        /// <summary>
        /// NewString is a by-ref BSTR. If a handler assigns a new string, that string goes back in
        /// place of the one it received, and Cancel travels back the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        void EndRenameItem([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item, [MarshalAs(UnmanagedType.BStr)] ref string NewString, ref bool Cancel);

        /// <summary>
        /// KeyCode is passed by ref and Shift by value, so a handler can send back a changed key
        /// code but not a changed shift state. Both are 16-bit shorts.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        void KeyUp(ref short KeyCode, short Shift);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        void KeyDown(ref short KeyCode, short Shift);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        void HotItemChanged();

        /// <summary>
        /// Effect is passed by ref, so the handler's drop effect returns to the control. Of the two
        /// drag events, only OLEDragOver carries the extra State short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        void OLEDragOver([MarshalAs(UnmanagedType.Interface)] DataObject Data, ref int Effect, short Button, short Shift, int x, int y, short State);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        void OLEDragDrop([MarshalAs(UnmanagedType.Interface)] DataObject Data, ref int Effect, short Button, short Shift, int x, int y);

        /// <summary>
        /// Button and Shift are 16-bit values and x and y are 32-bit ints; MouseMove and MouseUp
        /// use the same layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        void MouseDown(short Button, short Shift, int x, int y);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        void MouseMove(short Button, short Shift, int x, int y);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        void MouseUp(short Button, short Shift, int x, int y);
    }

    /// <summary>
    /// The control's events as .NET events; _DTaskPanelEvents_EventProvider implements them.
    /// </summary>
    [ComVisible(false)]
    public interface _DTaskPanelEvents_Event
    {
        /// <summary>
        /// Each event uses the delegate declared below with the matching signature. When several
        /// handlers are attached, a ref argument changed by one handler is the value the next
        /// handler receives.
        /// </summary>
        event _DTaskPanelEvents_ItemClickEventHandler ItemClick;
        event _DTaskPanelEvents_ItemRButtonDownEventHandler ItemRButtonDown;
        event _DTaskPanelEvents_BeginDragEventHandler BeginDrag;
        event _DTaskPanelEvents_ItemDropEventHandler ItemDrop;
        event _DTaskPanelEvents_GroupExpandingEventHandler GroupExpanding;
        event _DTaskPanelEvents_GroupExpandedEventHandler GroupExpanded;
        event _DTaskPanelEvents_ItemDblClickEventHandler ItemDblClick;
        event _DTaskPanelEvents_FocusedItemChangedEventHandler FocusedItemChanged;
        event _DTaskPanelEvents_ClientHeightChangedEventHandler ClientHeightChanged;
        event _DTaskPanelEvents_EndRenameItemEventHandler EndRenameItem;
        event _DTaskPanelEvents_KeyUpEventHandler KeyUp;
        event _DTaskPanelEvents_KeyDownEventHandler KeyDown;
        event _DTaskPanelEvents_HotItemChangedEventHandler HotItemChanged;
        event _DTaskPanelEvents_OLEDragOverEventHandler OLEDragOver;
        event _DTaskPanelEvents_OLEDragDropEventHandler OLEDragDrop;
        event _DTaskPanelEvents_MouseDownEventHandler MouseDown;
        event _DTaskPanelEvents_MouseMoveEventHandler MouseMove;
        event _DTaskPanelEvents_MouseUpEventHandler MouseUp;
    }

    /// <summary>
    /// ComVisible(false) keeps the delegates, like the event interface, out of any exported type
    /// library.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_ItemClickEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_ItemRButtonDownEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_BeginDragEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_ItemDropEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

    /// <summary>
    /// Expanding and Cancel stay in their dispatch order, and Cancel stays ref so an assignment in
    /// a handler reaches back through the event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_GroupExpandingEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Group, bool Expanding, ref bool Cancel);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_GroupExpandedEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Group);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_ItemDblClickEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_FocusedItemChangedEventHandler();

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_ClientHeightChangedEventHandler();

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_EndRenameItemEventHandler([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item, [MarshalAs(UnmanagedType.BStr)] ref string NewString, ref bool Cancel);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_KeyUpEventHandler(ref short KeyCode, short Shift);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_KeyDownEventHandler(ref short KeyCode, short Shift);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_HotItemChangedEventHandler();

    /// <summary>
    /// Effect is ref here and in the OLEDragDrop delegate, as it is in the dispatch methods;
    /// without it, a handler's choice of effect would be lost.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_OLEDragOverEventHandler([MarshalAs(UnmanagedType.Interface)] DataObject Data, ref int Effect, short Button, short Shift, int x, int y, short State);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_OLEDragDropEventHandler([MarshalAs(UnmanagedType.Interface)] DataObject Data, ref int Effect, short Button, short Shift, int x, int y);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_MouseDownEventHandler(short Button, short Shift, int x, int y);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_MouseMoveEventHandler(short Button, short Shift, int x, int y);

    [ComVisible(false)]
    public delegate void _DTaskPanelEvents_MouseUpEventHandler(short Button, short Shift, int x, int y);
}
