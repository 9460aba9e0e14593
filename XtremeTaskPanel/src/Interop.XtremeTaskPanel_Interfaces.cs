/*
 * Declares the task panel types that callers and event handlers receive as COM interfaces, each
 * identified by its GUID. Most only extend an I-prefixed interface, while ImageManagerIcon and
 * PropExchange are empty dispatch interfaces.
 */
using System;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    [ComImport, Guid("63C40CBE-DE43-4B56-BCEB-E14B825CF245")]
    public interface ColorManager : IColorManager
    {
    }

    /// <summary>
    /// Carries the same GUID as XtremePropertyGrid.ImageManagerIcons, so COM treats both as one
    /// interface while .NET sees two distinct types.
    /// </summary>
    [ComImport, Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    public interface ImageManagerIcons : IImageManagerIcons
    {
    }

    [ComImport, Guid("C1C0E2B6-6246-4F8F-83DE-570DD600CAE2"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ImageManagerIcon
    {
    }

    [ComImport, Guid("1626E2B2-F0B0-4497-B8C6-8CF74680795B"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface PropExchange
    {
    }

    [ComImport, Guid("AE16AAC3-42C4-4CC1-9B7C-04345B9BA591")]
    public interface TaskPanelGroup : ITaskPanelGroup
    {
    }

    [ComImport, Guid("EDB2EAA7-60D3-4529-9973-3DEFE0F4ECC6")]
    public interface TaskPanelGroupItem : ITaskPanelGroupItem
    {
    }

    [ComImport, Guid("E51E029F-9128-4258-84DD-AFCB00C2C0D4")]
    public interface TaskPanelGroupItems : ITaskPanelGroupItems
    {
    }

    [ComImport, Guid("7D726654-84F6-418C-A952-33B09EA4C99C")]
    public interface TaskPanelGroups : ITaskPanelGroups
    {
    }

    /// <summary>
    /// The GUID differs from TaskPanelGroupItem's only in its first hex digit, so the two are
    /// separate interfaces, and events choose between them.
    /// </summary>
    [ComImport, Guid("1DB2EAA7-60D3-4529-9973-3DEFE0F4ECC6")]
    public interface TaskPanelItem : ITaskPanelItem
    {
    }

    [ComImport, Guid("1D726654-84F6-418C-A952-33B09EA4C99C")]
    public interface TaskPanelItems : ITaskPanelItems
    {
    }

    /// <summary>
    /// Carries the same GUID as XtremeSuiteControls.ToolTipContext: one interface to COM, two
    /// distinct types to .NET.
    /// </summary>
    [ComImport, Guid("ABBB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    public interface ToolTipContext : IToolTipContext
    {
    }
}
