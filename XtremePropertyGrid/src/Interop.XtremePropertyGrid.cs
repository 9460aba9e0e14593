/*
 * Wraps COM classes of a property grid component so that managed code can create them and call
 * into them. Each class is marked ComImport with its own Guid, so constructing one with new asks
 * COM for an instance of that CLSID. Every method is an extern declaration with no managed body,
 * and the runtime forwards each call to the COM object. The color, date, double and font item
 * classes declare the same child-item, mask, removal and in-place control methods under identical
 * DispIds, and the date class adds one more. The constraints class is a COM collection that
 * foreach can walk through IEnumerable, and the enum holds fixed integers that cross the COM
 * boundary.
 */
namespace XtremePropertyGrid
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// The PropertyGridItemColorClass type.
    /// </summary>
    [
    System.Reflection.DefaultMemberAttribute("Value")]
    [ComImportAttribute()]
    [GuidAttribute("DED0F9B8-B638-4D37-815C-C132889B8982")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class PropertyGridItemColorClass : IPropertyGridItemColor, PropertyGridItemColor
    {

        /// <summary>
        /// Forwarded under DispId 100, the id this call has in every item class here, so a
        /// late-bound caller uses one id whatever the item kind. Title is marshaled as a BSTR and
        /// Value as a VARIANT. Value carries OptionalAttribute, so callers may leave it out. The
        /// interface pointer the COM object returns comes back wrapped as PropertyGridItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItem([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Value);

        /// <summary>
        /// Handler is marshaled as an IDispatch pointer, so the object passed must be one the
        /// interop marshaler can expose through IDispatch. Property goes across as a BSTR. Both
        /// arguments are required here, unlike the optional Value of AddChildItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItemBinded([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);

        /// <summary>
        /// Mask and Literal are required BSTR arguments and Prompt is an optional VARIANT. Nothing
        /// is returned to the caller, so any result stays inside the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void SetMask([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Mask, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Literal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Prompt);

        /// <summary>
        /// Puts an int Index ahead of the same Type and Title that AddChildItem takes. Value has no
        /// OptionalAttribute here, so every call must supply it. Passing null marshals as an empty
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItem([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] object Value);

        /// <summary>
        /// Takes no arguments and acts on the COM object this wrapper holds. The managed wrapper
        /// itself is not released by this call, because its lifetime follows the runtime callable
        /// wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        public virtual extern void Remove();

        /// <summary>
        /// Under DispId 112, with no arguments and no result, so its effect shows only inside the
        /// COM component.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        public virtual extern void EnsureVisible();

        /// <summary>
        /// Id is a plain int passed by value. The missing InAttribute changes nothing, because
        /// by-value arguments are marshaled in only. The returned pointer is wrapped as
        /// PropertyGridInplaceButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);

        /// <summary>
        /// Takes no arguments, and the COM interface it returns is wrapped as
        /// PropertyGridInplaceSliderControl.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(115)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSliderControl AddSliderControl();

        /// <summary>
        /// Sits at DispId 116, next to the slider call at 115. It likewise takes nothing and
        /// returns its COM interface wrapped in its own managed type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSpinButton AddSpinButton();

        /// <summary>
        /// Combines the Index of InsertChildItem with the IDispatch Handler and BSTR Property of
        /// AddChildItemBinded under DispId 118. All four arguments are required.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItemBinded([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);
    }
    
    /// <summary>
    /// The PropertyGridItemColorEditor enumeration.
    /// </summary>
    [GuidAttribute("DDED566B-5DA5-48E6-AA90-854969926E69")]
    public enum PropertyGridItemColorEditor
    {
        
        /// <summary>
        /// Enum members cross the COM boundary as plain integers, so these explicit numbers must
        /// not change if the COM side is to read them the same way.
        /// </summary>
        ItemColorPopup = 0,
        
        /// <summary>
        /// Numbered explicitly rather than by position, so reordering or inserting members cannot
        /// shift the value sent to COM.
        /// </summary>
        ItemColorStandardDialog = 1,
        
        /// <summary>
        /// Highest declared value. A cast from any other integer still compiles and reaches COM,
        /// since a C# enum does not restrict its underlying int.
        /// </summary>
        ItemColorExtendedDialog = 2,
    }
    
    /// <summary>
    /// The PropertyGridItemConstraintsClass type.
    /// </summary>
    [ComImportAttribute()]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [GuidAttribute("17AB62BF-2D10-412D-9C62-7BADC3142A14")]
    public class PropertyGridItemConstraintsClass : IPropertyGridItemConstraints, PropertyGridItemConstraints, System.Collections.IEnumerable
    {

        /// <summary>
        /// Index is a plain int with no range check on the managed side. Its base, and what an
        /// out-of-range value does, are left to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([System.Runtime.InteropServices.InAttribute()] int Index);

        /// <summary>
        /// Under DispId 3, Constraint is a required BSTR and Data an optional VARIANT, so an entry
        /// can be added with its text alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Constraint, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Data);

        /// <summary>
        /// Under DispId 4, with no arguments. The entries live in the COM object, so this wrapper
        /// holds no managed state that would need resetting alongside.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void Clear();

        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM, and FRestricted hides the member from
        /// type-library browsers and scripting clients. The COM side hands back an IEnumVARIANT,
        /// which EnumeratorToEnumVariantMarshaler turns into a managed IEnumerator, so foreach over
        /// this class yields each entry as an object converted from a VARIANT. The marshaler is
        /// named by full assembly-qualified name because it is loaded from the separate
        /// CustomMarshalers assembly.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [TypeLibFuncAttribute(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3" +
            "a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// The PropertyGridItemDateClass type.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("8020F9B8-B638-4D37-815C-C132889B8982")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [System.Reflection.DefaultMemberAttribute("Value")]
    public class PropertyGridItemDateClass : IPropertyGridItemDate, PropertyGridItemDate
    {

        /// <summary>
        /// Same DispId 100 and marshaling as the color item's AddChildItem. The date class must
        /// declare it again because a ComImport class has to provide every member of the interfaces
        /// it implements.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItem([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Value);

        /// <summary>
        /// Same required IDispatch Handler and BSTR Property as in the color class, under the same
        /// DispId 102.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItemBinded([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);

        /// <summary>
        /// Prompt is the only optional argument. Mask and Literal must always be passed, as in the
        /// other item classes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void SetMask([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Mask, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Literal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Prompt);

        /// <summary>
        /// As in the color class, Value has no OptionalAttribute, so a date item's child insert
        /// needs an explicit value where AddChildItem does not.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItem([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] object Value);

        /// <summary>
        /// Shared DispId 106, no arguments, and nothing is returned to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        public virtual extern void Remove();

        /// <summary>
        /// DispId 112 again, so a late-bound caller reaches this through the same id it uses on the
        /// other item kinds.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        public virtual extern void EnsureVisible();

        /// <summary>
        /// Id goes across as a by-value int, and the returned pointer is wrapped as
        /// PropertyGridInplaceButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);

        /// <summary>
        /// No arguments. The COM interface comes back wrapped as PropertyGridInplaceSliderControl,
        /// as on the other items.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(115)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSliderControl AddSliderControl();

        /// <summary>
        /// DispId 116. The spin button's COM interface is wrapped as PropertyGridInplaceSpinButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSpinButton AddSpinButton();

        /// <summary>
        /// All four arguments are required. Handler must again be exposable as IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItemBinded([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);

        /// <summary>
        /// DispId 53 lies outside the 100-and-up range that the shared item members use, and it
        /// appears only in the date class. NullValue is marshaled as a BSTR. It has no InAttribute,
        /// which changes nothing, because a by-value string is marshaled in only.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(53)]
        public virtual extern void AllowNullDate([System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string NullValue);
    }
    
    /// <summary>
    /// The PropertyGridItemDoubleClass type.
    /// </summary>
    [System.Reflection.DefaultMemberAttribute("Value")]
    [ComImportAttribute()]
    [GuidAttribute("C020F9B8-B638-4D37-815C-C132889B8982")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class PropertyGridItemDoubleClass : IPropertyGridItemDouble, PropertyGridItemDouble
    {

        /// <summary>
        /// The double item repeats the shared member set with identical DispIds. Here Value is an
        /// optional VARIANT and Title a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItem([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Value);

        /// <summary>
        /// Handler crosses as IDispatch and Property as BSTR, and neither may be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItemBinded([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);

        /// <summary>
        /// Only Prompt may be omitted. Both strings are sent as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void SetMask([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Mask, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Literal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Prompt);

        /// <summary>
        /// Index comes first, and Value has no OptionalAttribute, so every call must pass it, even
        /// as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItem([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] object Value);

        /// <summary>
        /// Carries DispId 106 with no arguments. The wrapper object stays usable from managed code
        /// after the call returns, whatever state the COM side is left in.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        public virtual extern void Remove();

        /// <summary>
        /// No arguments and no result, under the shared DispId 112.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        public virtual extern void EnsureVisible();

        /// <summary>
        /// The by-value int Id is the only input, and the result is wrapped as
        /// PropertyGridInplaceButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);

        /// <summary>
        /// Returns the slider's COM interface under DispId 115.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(115)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSliderControl AddSliderControl();

        /// <summary>
        /// Returns the spin button's COM interface under DispId 116.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSpinButton AddSpinButton();

        /// <summary>
        /// Indexed, bound insert under DispId 118. Every argument is required.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItemBinded([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);
    }
    
    /// <summary>
    /// The PropertyGridItemFontClass type.
    /// </summary>
    [System.Reflection.DefaultMemberAttribute("Value")]
    [ComImportAttribute()]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [GuidAttribute("57B03A10-CECD-496E-8BEE-9A49F1ABB8AC")]
    public class PropertyGridItemFontClass : IPropertyGridItemFont, PropertyGridItemFont
    {

        /// <summary>
        /// The font item also repeats the shared members with the same DispIds. As everywhere else,
        /// Value may be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItem([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Value);

        /// <summary>
        /// Same signature and marshaling as the other AddChildItemBinded declarations. Handler goes
        /// as IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItemBinded([System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);

        /// <summary>
        /// Mask and Literal are required BSTRs and Prompt an optional VARIANT, matching the other
        /// item classes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void SetMask([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Mask, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Literal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] [System.Runtime.InteropServices.OptionalAttribute()] object Prompt);

        /// <summary>
        /// Value must be passed here even though AddChildItem lets callers omit it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItem([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Title, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.Struct)
        ] object Value);

        /// <summary>
        /// DispId 106, no arguments. The method is forwarded to the COM object with no managed-side
        /// bookkeeping.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        public virtual extern void Remove();

        /// <summary>
        /// Shared DispId 112, with no input and no output.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        public virtual extern void EnsureVisible();

        /// <summary>
        /// Id crosses by value, and the returned pointer is wrapped as PropertyGridInplaceButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);

        /// <summary>
        /// The slider's COM interface is returned under DispId 115.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(115)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSliderControl AddSliderControl();

        /// <summary>
        /// The spin button's COM interface is returned under DispId 116.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceSpinButton AddSpinButton();

        /// <summary>
        /// Last of the shared members, under DispId 118. Index, Type, the IDispatch Handler and the
        /// BSTR Property are all required.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItemBinded([System.Runtime.InteropServices.InAttribute()] int Index, [System.Runtime.InteropServices.InAttribute()] PropertyItemType Type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.IDispatch)
        ] object Handler, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(UnmanagedType.BStr)
        ] string Property);
    }
}
