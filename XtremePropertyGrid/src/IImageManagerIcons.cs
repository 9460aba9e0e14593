/*
 * Declares the COM interface through which managed code loads icons and bitmaps into an image
 * collection and clears, refreshes or fetches them. Images are keyed by integer command ids and an
 * XTPImageState. InterfaceType 2 is ComInterfaceType.InterfaceIsIDispatch, so each call goes
 * through IDispatch::Invoke with the member's DispId. The DispIds, not the order the members are
 * declared in, must match the COM server.
 */
namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// The Guid is the interface id the runtime queries the COM object for, so it must stay
    /// identical to the server's.
    /// </summary>
    [Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    [InterfaceType((Int16)2)]
    [TypeLibType((Int16)4096)]
    [ComImport]
    public interface IImageManagerIcons
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void AddIcon(int Handle, int Command, XTPImageState imageState);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void LoadIcon([MarshalAs(UnmanagedType.BStr)] string Path, int Command, XTPImageState imageState);

        /// <summary>
        /// Commands goes over as a VARIANT, so unlike the single int Command in AddIcon it is not
        /// limited to one number; Alpha is sent as a boolean.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void AddBitmap(int Handle, [In][MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState, bool Alpha);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void LoadBitmap([MarshalAs(UnmanagedType.BStr)] string Path, [In][MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        void LoadBitmapFromResource(int Module, int Resource, [In][MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        void RemoveAll();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        void AddIcons([MarshalAs(UnmanagedType.Interface)] ImageManagerIcons Icons);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        void RemoveIcon(int Command);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        void RefreshAll();

        /// <summary>
        /// Looks up by command id and width, and hands back the server's interface pointer wrapped
        /// as ImageManagerIcon.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ImageManagerIcon GetImage(int Command, int Width);
    }
}
