namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// Dispatch interface of the property grid control, the object an AxPropertyGrid wrapper
    /// forwards to.
    /// </summary>
    [Guid("967E25E8-7C41-4D62-B8D9-91850730AFCE")]
    [TypeLibType(((Int16)(4112)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface _DPropertyGrid
    {
        /// <summary>
        /// Adds a top-level category row, titled Title.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem AddCategory([In][MarshalAs(UnmanagedType.BStr)] string Title);

        /// <summary>
        /// Returns the item whose Id is Id, searching all levels, or null when there is none.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PropertyGridItem FindItem([In] int Id);
    }

    /// <summary>
    /// Source interface of the property grid control: the events it fires.
    /// </summary>
    [Guid("9D4BABE2-4261-489C-B153-D57A53F4BA59")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface _DPropertyGridEvents
    {
        /// <summary>
        /// An in-place button of an item was pressed.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void InplaceButtonDown([MarshalAs(UnmanagedType.Interface)] PropertyGridInplaceButton Button);
    }
}
