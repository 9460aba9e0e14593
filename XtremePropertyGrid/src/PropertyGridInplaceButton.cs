namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// A button inside an item's row (AddInplaceButton, or the expand button of an item flagged
    /// xtpFlagHasExpandButton); the InplaceButtonDown event passes it.
    /// </summary>
    [Guid("7A6C4EE9-D0D0-4C4D-B3F8-6B6E298AD670")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface PropertyGridInplaceButton
    {
        /// <summary>
        /// The item the button belongs to.
        /// </summary>
        [DispId(1)]
        PropertyGridItem Item
        {
            [DispId(1)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }

    [Guid("6BB8EA71-1080-4DF7-8761-FC1CB6210EFD")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface PropertyGridInplaceSliderControl
    {
    }

    [Guid("8E067FBF-DD76-4263-89EE-4136BEEBAA0B")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface PropertyGridInplaceSpinButton
    {
    }

    [Guid("9863304C-514F-4A64-B1C8-9A871F51B8B3")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface PropertyGridVerb
    {
    }

    [Guid("F733D5D0-DA16-4FA3-B104-B03F88C4C85A")]
    [TypeLibType(((Int16)(4096)))]
    [InterfaceType(((Int16)(2)))]
    [ComImport()]
    public interface ImageManagerIcon
    {
    }
}
