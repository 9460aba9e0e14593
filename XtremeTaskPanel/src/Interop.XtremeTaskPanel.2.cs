/*
 * Declares managed views of COM automation types for a task panel component, so .NET code can call
 * the unmanaged objects through IDispatch. Each interface is imported by its GUID, and every
 * member carries a DispId. The runtime turns each call into IDispatch::Invoke with that id, so the
 * ids and parameter types decide what runs on the native side; declaration order and member names
 * do not. The collection interfaces use a position Index for Remove, Insert and Move and a
 * caller-chosen Id for Add and Find. They also expose DispId -4 enumerators, so foreach works over
 * them. ColorManagerClass is the one class; its extern methods have no managed body and the
 * runtime forwards them to the COM object.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    /// <summary>
    /// A ComImport class: `new ColorManagerClass()` asks COM to create the object registered under
    /// this GUID and returns a runtime callable wrapper. ClassInterfaceType.None generates no class
    /// interface, so callers reach the object through IColorManager or ColorManager.
    /// </summary>
    [ComImport]
    [Guid("E232C4DB-8C00-4F05-AF87-9F05BCB55475")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ColorManagerClass : IColorManager, ColorManager
    {
        /// <summary>
        /// The color travels as a 32-bit unsigned OLE_COLOR. ComAliasName only records that alias
        /// for type-library tools and does not change marshaling. InternalCall on a virtual extern
        /// method means the runtime supplies the body.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void SetColor(XTPColorManagerColor Index, [ComAliasName("stdole.OLE_COLOR")] uint Color);

        /// <summary>
        /// The enum comes back as whatever integer the COM method returns. A value outside the
        /// declared XTPCurrentSystemTheme members still arrives, because C# enums do not check
        /// their range.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern XTPCurrentSystemTheme GetCurrentSystemTheme();
    }

    /// <summary>
    /// Late-bound data object interface: InterfaceIsIDispatch routes every call through IDispatch
    /// by DispId, so members may be reordered freely but their ids must stay as they are.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("947AB3C3-852B-4D36-B44A-FCB7FB297FE1")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface DataObject
    {
        /// <summary>
        /// Format goes across as a plain int, and the COM boolean result is converted to bool.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool GetFormat(int Format);

        /// <summary>
        /// A DispId 1 property that hands back the file list as a COM interface pointer wrapped for
        /// managed use.
        /// </summary>
        [DispId(1)]
        DataObjectFiles Files
        {
            [DispId(1)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// UnmanagedType.Struct on an object return means the value arrives as a VARIANT and is
        /// converted to the matching managed type. For example, a BSTR becomes a string and an
        /// empty VARIANT becomes null.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetData(int Format);

        /// <summary>
        /// Both arguments go out as VARIANTs. When a C# caller omits Format, Type.Missing is
        /// passed, and interop sends it as a missing-parameter VARIANT.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetData([MarshalAs(UnmanagedType.Struct)] object vValue, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Format);

        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Clear();
    }

    /// <summary>
    /// A read-only string collection. TypeLibType 4096 is the FDispatchable flag, the same value
    /// the other interfaces write as TypeLibTypeFlags.FDispatchable.
    /// </summary>
    [ComImport]
    [Guid("ACAC1934-C26E-447D-9A3C-ABCAD46C2444")]
    [TypeLibType((short)4096)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface DataObjectFiles : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM, and TypeLibFunc 1 is FRestricted. The custom
        /// marshaler wraps the returned IEnumVARIANT in a managed IEnumerator. The `new` modifier
        /// hides IEnumerable.GetEnumerator, so foreach over this interface uses this call.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc((short)1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 is DISPID_VALUE, the default member, so a call like Files(i) in Visual Basic
        /// reaches this indexer. Each entry comes back as a BSTR converted to a string.
        /// </summary>
        [DispId(0)]
        string this[int Index]
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1)]
        int Count
        {
            [DispId(1)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
        }
    }

    /// <summary>
    /// ColorManagerClass repeats DispIds 1 and 2 from this interface for the same two methods, so
    /// changing an id here needs the same change there.
    /// </summary>
    [ComImport]
    [Guid("63C40CBE-DE43-4B56-BCEB-E14B825CF245")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface IColorManager
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetColor(XTPColorManagerColor Index, [ComAliasName("stdole.OLE_COLOR")] uint Color);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        XTPCurrentSystemTheme GetCurrentSystemTheme();
    }

    /// <summary>
    /// Images are keyed by a Command id together with an XTPImageState. They can be added from a
    /// handle, a file path, a module resource or another icon collection.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    public interface IImageManagerIcons
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddIcon(int Handle, int Command, XTPImageState imageState);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadIcon([MarshalAs(UnmanagedType.BStr)] string Path, int Command, XTPImageState imageState);

        /// <summary>
        /// Commands is sent as a VARIANT: a managed int[] crosses as a SAFEARRAY inside it, and a
        /// single int crosses as a VT_I4 value.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddBitmap(int Handle, [In] [MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState, bool Alpha);

        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadBitmap([MarshalAs(UnmanagedType.BStr)] string Path, [In] [MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState);

        /// <summary>
        /// Module and Resource are plain ints. Commands is marshaled as a VARIANT in the same way
        /// as in AddBitmap.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadBitmapFromResource(int Module, int Resource, [In] [MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState);

        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAll();

        /// <summary>
        /// The argument crosses as a COM interface pointer, so it must be a COM object or a managed
        /// object that exposes ImageManagerIcons to COM.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddIcons([MarshalAs(UnmanagedType.Interface)] ImageManagerIcons Icons);

        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveIcon(int Command);

        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RefreshAll();

        /// <summary>
        /// Looks up the image by Command and Width. The result is wrapped as an ImageManagerIcon,
        /// or is null if the COM method returns a null pointer.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ImageManagerIcon GetImage(int Command, int Width);
    }

    /// <summary>
    /// TypeLibType 4112 is FDispatchable (4096) combined with FHidden (16).
    /// </summary>
    [ComImport]
    [Guid("B18862A9-A15B-4B0E-88C4-FF82A4EB94CB")]
    [TypeLibType((short)4112)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ITaskPanelGlobalSettings
    {
        [DispId(107)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropExchange CreatePropExchange();
    }

    /// <summary>
    /// SetIconPadding, IsGroup, Remove and EnsureVisible use DispIds 32, 102, 103 and 105 here, in
    /// ITaskPanelGroupItem and in ITaskPanelItem. A call to one of these through any of the three
    /// interfaces therefore sends the same id.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("AE16AAC3-42C4-4CC1-9B7C-04345B9BA591")]
    public interface ITaskPanelGroup
    {
        /// <summary>
        /// Takes four edges in left, top, right, bottom order. Because all four are int, swapped
        /// arguments still compile.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        void SetIconPadding([In] int left, [In] int top, [In] int right, [In] int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        bool IsGroup();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        void Remove();

        /// <summary>
        /// Both sizes are passed as ints, with no range check on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(104)]
        void SetIconSize(int cx, int cy);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        void EnsureVisible();
    }

    /// <summary>
    /// Adds SetMargins (DispId 11), SetSize and SetHandle to the four members it shares with the
    /// group and item interfaces.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("EDB2EAA7-60D3-4529-9973-3DEFE0F4ECC6")]
    public interface ITaskPanelGroupItem
    {
        /// <summary>
        /// Uses the same left, top, right, bottom order as SetIconPadding but under its own DispId,
        /// 11.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetMargins([In] int left, [In] int top, [In] int right, [In] int bottom);

        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetIconPadding([In] int left, [In] int top, [In] int right, [In] int bottom);

        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool IsGroup();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        void Remove();

        /// <summary>
        /// Uses DispId 104, the same id as ITaskPanelGroup.SetIconSize, but adds a third AutoHeight
        /// argument. Since dispatch matches by id alone, the argument list sent must fit the object
        /// behind the wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(104)]
        void SetSize(int cx, int cy, bool AutoHeight);

        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnsureVisible();

        /// <summary>
        /// The window handle is declared as a 32-bit int tagged OLE_HANDLE, so a managed IntPtr
        /// handle has to be converted to int before the call.
        /// </summary>
        [DispId(51)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetHandle([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
    }

    /// <summary>
    /// Remove, Insert and Move take a position Index, while Add and Find take the caller's Id. For
    /// example, Find(5) looks for Id 5, whereas Remove(5) works by position.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E51E029F-9128-4258-84DD-AFCB00C2C0D4")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ITaskPanelGroupItems : IEnumerable
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In] int Index);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Clear();

        /// <summary>
        /// Type selects the XTPTaskPanelItemType, and IconIndex is an optional VARIANT sent as a
        /// missing-parameter value when left out. The new item comes back as a TaskPanelGroupItem
        /// wrapper.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroupItem Add([In] int Id, [In] [MarshalAs(UnmanagedType.BStr)] string Caption, [In] XTPTaskPanelItemType Type, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object IconIndex);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroupItem Find([In] int Id);

        /// <summary>
        /// Works like Add, except that the first argument is the position Index, which comes before
        /// the Id.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroupItem Insert(int Index, [In] int Id, [In] [MarshalAs(UnmanagedType.BStr)] string Caption, [In] XTPTaskPanelItemType Type, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object IconIndex);

        /// <summary>
        /// Takes the item object itself rather than its Id, followed by the target position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item, [In] int Index);

        /// <summary>
        /// Uses the same DISPID_NEWENUM pattern as DataObjectFiles.GetEnumerator, so foreach yields
        /// the wrapped group items.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc((short)1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// The group-level counterpart of ITaskPanelGroupItems, without Insert. Add needs only an Id
    /// and a Caption.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("7D726654-84F6-418C-A952-33B09EA4C99C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ITaskPanelGroups : IEnumerable
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Clear();

        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroup Add([In] int Id, [In] [MarshalAs(UnmanagedType.BStr)] string Caption);

        /// <summary>
        /// Finds a group by its Id rather than by its position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskPanelGroup Find([In] int Id);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Item, [In] int Index);

        [TypeLibFunc((short)1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-4)]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Holds only the four members it shares with ITaskPanelGroup and ITaskPanelGroupItem, under
    /// the same DispIds.
    /// </summary>
    [ComImport]
    [TypeLibType((short)4096)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("1DB2EAA7-60D3-4529-9973-3DEFE0F4ECC6")]
    public interface ITaskPanelItem
    {
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetIconPadding([In] int left, [In] int top, [In] int right, [In] int bottom);

        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool IsGroup();

        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove();

        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnsureVisible();
    }

    /// <summary>
    /// Offers removal by position, Clear, Move and enumeration, with no Add, Insert or Find.
    /// </summary>
    [ComImport]
    [Guid("1D726654-84F6-418C-A952-33B09EA4C99C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType((short)4096)]
    public interface ITaskPanelItems : IEnumerable
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In] int Index);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Clear();

        /// <summary>
        /// Moves the passed TaskPanelItem object to the given position Index.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item, [In] int Index);

        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        [TypeLibFunc((short)1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// The DispIds here are not consecutive (2, 6, 7, 8), which works because each call is looked
    /// up by its id.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("ABBB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    [TypeLibType((short)4096)]
    public interface IToolTipContext
    {
        /// <summary>
        /// IconTitle is an XTPToolTipIcon value sent as its underlying integer.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowTitleAndDescription(bool ShowTitleAndDescription, XTPToolTipIcon IconTitle);

        /// <summary>
        /// Returns a COM boolean converted to bool.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool IsBalloonStyleSupported();

        /// <summary>
        /// Takes four values in left, top, right, bottom order, all ints, so swapped arguments
        /// still compile.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetMargin(int left, int top, int right, int bottom);

        /// <summary>
        /// ImageBase is sent as a plain int alongside the ShowImage flag.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowImage(bool ShowImage, int ImageBase);
    }
}
