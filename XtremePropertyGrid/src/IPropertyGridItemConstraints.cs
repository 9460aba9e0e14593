/*
 * Declares the COM collection of constraint strings for a property item. It can be walked with
 * foreach, appended to with optional extra data, removed from by index and cleared, each through
 * IDispatch by DispId.
 */
namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;

    [Guid("1BA49F02-30A2-44EC-80AB-2ED11DD3D998")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface IPropertyGridItemConstraints : System.Collections.IEnumerable
    {
        /// <summary>
        /// DISPID_NEWENUM (-4) together with EnumeratorToEnumVariantMarshaler turns the server's
        /// IEnumVARIANT into the IEnumerator that foreach needs.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(((Int16)(1)))]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarsh"+
            "alers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void Remove([In] int Index);

        /// <summary>
        /// Data is an optional VARIANT, so a constraint can be added as text alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Add([In][MarshalAs(UnmanagedType.BStr)] string Constraint, [Optional()][In][MarshalAs(UnmanagedType.Struct)] object Data);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void Clear();
    }
}
