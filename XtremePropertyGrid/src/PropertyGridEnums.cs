namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Kind of item AddChildItem and InsertChildItem create.
    /// </summary>
    [Guid("91F00661-F144-4016-9B3D-427D9D261A04")]
    public enum PropertyItemType
    {
        xtpItemTypeText = 0,
    }

    /// <summary>
    /// Flags of an item; they combine with Or. An item with xtpFlagHasEdit can be typed into; one
    /// with xtpFlagHasExpandButton shows a button that raises InplaceButtonDown.
    /// </summary>
    [Flags]
    [Guid("51649794-140B-4AC4-BCFE-0E1812B3FF2A")]
    public enum PropertyItemFlags
    {
        xtpFlagHasEdit = 1,
        xtpFlagHasExpandButton = 2,
    }

    [Guid("1333223A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPImageState
    {
        xtpImageNormal = 0,
        xtpImageDisabled = 1,
        xtpImageHot = 2,
        xtpImageChecked = 3,
        xtpImagePressed = 4,
    }
}
