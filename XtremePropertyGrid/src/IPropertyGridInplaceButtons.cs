/*
 * Declares the COM collection of in-place buttons, which managed code can walk with foreach, add
 * to by id, clear or remove from by index. Every member is dispatched through IDispatch by its
 * DispId.
 */
namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;

    [Guid("1447BA3A-FE51-4E7E-B3C0-A798DDD174E9")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface IPropertyGridInplaceButtons : System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM; the custom marshaler wraps the server's IEnumVARIANT as an
        /// IEnumerator, which is what lets foreach work, and TypeLibFunc 1 marks the member
        /// restricted.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(((Int16)(1)))]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarsh"+
            "alers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridInplaceButton Add(int Id);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Clear();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void Remove(int Index);
    }
}
