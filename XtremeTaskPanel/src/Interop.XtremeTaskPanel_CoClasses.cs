/*
 * Declares the task panel control's dispatch interface, through which .NET code sets images,
 * sizes, margins and text format, and works with items at run time. Because it is
 * InterfaceIsIDispatch, every call is late-bound through IDispatch::Invoke, so the DispId rather
 * than the declaration order selects the server method. Each DispId must therefore match the
 * server's. FHidden keeps the interface out of type-library browsers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable), Guid("A907191D-4A99-4A75-A11F-D3AE80ECD453"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DTaskPanel
    {
        /// <summary>
        /// Image lists are passed as IDispatch objects. Items and groups take their images from
        /// separate lists: this one and SetGroupImageList.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void SetImageList([MarshalAs(UnmanagedType.IDispatch)] object ImageList);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void AddIconHandle([In] int Handle);

        /// <summary>
        /// Takes a fifth value, Middle, after the left, top, right, bottom order used by the other
        /// margin setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        void SetMargins([In] int left, [In] int top, [In] int right, [In] int bottom, [In] int Middle);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void SetGroupImageList([MarshalAs(UnmanagedType.IDispatch)] object ImageList);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        void Reposition();

        /// <summary>
        /// Item icons and group icons are sized separately, through this method and
        /// SetGroupIconSize, both in cx, cy order.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        void SetIconSize(int cx, int cy);

        /// <summary>
        /// Groups and items each have an inner and an outer margin set, and each of the four is set
        /// by its own call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        void SetGroupInnerMargins([In] int left, [In] int top, [In] int right, [In] int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        void SetGroupOuterMargins([In] int left, [In] int top, [In] int right, [In] int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        void SetItemInnerMargins([In] int left, [In] int top, [In] int right, [In] int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        void SetItemOuterMargins([In] int left, [In] int top, [In] int right, [In] int bottom);

        /// <summary>
        /// Takes the item object, not its Id, so the caller must fetch it first, for example
        /// through Find.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        void RenameItem([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item);

        /// <summary>
        /// ByteArray is marshalled as a VARIANT, and the item built from it is returned as a
        /// TaskPanelGroupItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroupItem CreateItemFromDropArray([MarshalAs(UnmanagedType.Struct)] object ByteArray);

        /// <summary>
        /// Format is an XTPItemAlignment whose members are bit values that can be OR-ed. For
        /// example, centred single-line text is 1 | 32 = 33.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        void SetItemTextFormat(XTPItemAlignment Format);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        void SetImageLayoutIconPadding([In] int left, [In] int top, [In] int right, [In] int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        void SetGroupIconSize(int cx, int cy);

        /// <summary>
        /// DispId -552 is the standard COM DISPID_ABOUTBOX.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        void DoPropExchange([MarshalAs(UnmanagedType.Interface), In] PropExchange pPX);

        /// <summary>
        /// Looks up by Id and returns a TaskPanelGroupItem, the same type the group-items
        /// collection's Find returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroupItem Find([In] int Id);
    }
}
