/*
 * Gives late-bound access to a double item of the property grid. The interface is IDispatch only,
 * and each member is reached through its DispId, which equals the DispId of the same member in the
 * date and font item interfaces. Calls that create children return them as PropertyGridItem, whose
 * members the caller uses next. The slider, spin-button and in-place button calls return the
 * interface of the added control.
 */
namespace XtremePropertyGrid
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// Interface of double items (PropertyGridItemDoubleClass); the shared item members.
    /// </summary>
    [TypeLibType(((Int16)(4096)))]
    [DefaultMember("Value")]
    [InterfaceType(((Int16)(2)))]
    [Guid("28D7901A-8BC9-475B-85B2-771576A360FB")]
    [ComImport()]
    public interface IPropertyGridItemDouble
    {
        /// <summary>
        /// Value may be omitted because of its Optional attribute; it crosses as a VARIANT and
        /// Title as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem AddChildItem([In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.BStr)] string Title, [Optional()][In][MarshalAs(UnmanagedType.Struct)] object Value);

        /// <summary>
        /// The handler crosses as IDispatch, so a plain .NET object must be COM-visible to be
        /// passed here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.IDispatch)] object Handler, [In][MarshalAs(UnmanagedType.BStr)] string Property);

        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetMask([In][MarshalAs(UnmanagedType.BStr)] string Mask, [In][MarshalAs(UnmanagedType.BStr)] string Literal, [Optional()][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

        /// <summary>
        /// Value is required here, unlike in AddChildItem; the new child comes back as a
        /// PropertyGridItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.BStr)] string Title, [In][MarshalAs(UnmanagedType.Struct)] object Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        void Remove();

        [DispId(112)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnsureVisible();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceButton AddInplaceButton(int Id);

        /// <summary>
        /// PropertyGridInplaceSliderControl declares no members, so the returned object can be kept
        /// or passed on but not driven through this interface.
        /// </summary>
        [DispId(115)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceSliderControl AddSliderControl();

        /// <summary>
        /// The returned spin-button interface also declares no members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceSpinButton AddSpinButton();

        /// <summary>
        /// Index is the first argument here; the remaining arguments match AddChildItemBinded.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem InsertChildItemBinded([In] int Index, [In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.IDispatch)] object Handler, [In][MarshalAs(UnmanagedType.BStr)] string Property);
    }
}
