/*
 * Declares the COM interface for one property grid entry. It adds or inserts child entries, either
 * from a title and initial value or from an IDispatch object and a property name. It also attaches
 * in-place buttons, sliders and spin buttons, and exposes value, id, expanded state and flags.
 * Each member is reached through IDispatch::Invoke by its DispId, so those numbers must match the
 * server. Children and helper controls come back as interface pointers wrapped in the managed
 * types named in the return values.
 */
namespace XtremePropertyGrid
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// DefaultMember together with DispId 0 on Value, the IDispatch default property id, makes
    /// Value what late-bound callers get when they use the item itself as a value.
    /// </summary>
    [Guid("FBA49F02-30A2-44EC-80AB-2ED11DD3D998")]
    [DefaultMember("Value")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface IPropertyGridItem
    {
        /// <summary>
        /// Value is an optional VARIANT, so a child can be created with only a type and title;
        /// Title crosses as a BSTR.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem AddChildItem([In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.BStr)] string Title, [Optional()][In][MarshalAs(UnmanagedType.Struct)] object Value);

        /// <summary>
        /// Handler is marshaled as an IDispatch pointer rather than a VARIANT, and Property as a
        /// BSTR.
        /// </summary>
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.IDispatch)] object Handler, [In][MarshalAs(UnmanagedType.BStr)] string Property);

        /// <summary>
        /// Mask and Literal are both required BSTR arguments; only Prompt may be left out.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetMask([In][MarshalAs(UnmanagedType.BStr)] string Mask, [In][MarshalAs(UnmanagedType.BStr)] string Literal, [Optional()][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

        /// <summary>
        /// Unlike AddChildItem, Value has no Optional attribute here, so callers must pass one
        /// along with the index.
        /// </summary>
        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.BStr)] string Title, [In][MarshalAs(UnmanagedType.Struct)] object Value);

        [DispId(106)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove();

        [DispId(112)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnsureVisible();

        [DispId(114)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceButton AddInplaceButton(int Id);

        [DispId(115)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceSliderControl AddSliderControl();

        [DispId(116)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceSpinButton AddSpinButton();

        [DispId(118)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem InsertChildItemBinded([In] int Index, [In] PropertyItemType Type, [In][MarshalAs(UnmanagedType.IDispatch)] object Handler, [In][MarshalAs(UnmanagedType.BStr)] string Property);

        /// <summary>
        /// The item's value, the default member; a text item holds a string.
        /// </summary>
        [DispId(0)]
        object Value
        {
            // Getter and setter both carry DispId 0, so reads and writes reach the same default
            // property.
            [DispId(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [DispId(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        /// <summary>
        /// Number the caller gives the item; FindItem looks items up by it.
        /// </summary>
        [DispId(1)]
        int Id
        {
            [DispId(1)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
            [DispId(1)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Expanded, Flags and Id are typed directly as bool, enum and int rather than as VARIANTs.
        /// </summary>
        [DispId(2)]
        bool Expanded
        {
            [DispId(2)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
            [DispId(2)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            set;
        }

        [DispId(3)]
        PropertyItemFlags Flags
        {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
            [DispId(3)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            set;
        }
    }
}
