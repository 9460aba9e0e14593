namespace XtremeDockingPane
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// A pane of the docking control; CreatePane and FindPane return it. Its members are those of
	/// IPane.
	/// </summary>
	[ComImport, Guid("24A0C93B-61BC-4172-893C-CD3463CF2E01")]
	public interface Pane : IPane
	{
	}

	[ComImport, Guid("ABC0C93B-61BC-4172-893C-CD3463CF2E01")]
	public interface PaneContainer : IPaneContainer
	{
	}

	[ComImport, Guid("DF65891D-B4E9-45C7-AAF6-EF340E785590")]
	public interface DockingPaneLayout : IDockingPaneLayout
	{
	}

	[ComImport, Guid("166261D1-928A-42FD-8AD4-353DF9DE6D82")]
	public interface DockingPaneGlobalSettings : IDockingPaneGlobalSettings
	{
	}

	[ComImport, Guid("2235891D-B4E9-45C7-AAF6-EF340E785590")]
	public interface DockingPaneTrackSize : IDockingPaneTrackSize
	{
	}

	/// <summary>
	/// Property exchange object handed to DoPropExchange; no member of it is called.
	/// </summary>
	[ComImport, Guid("206C3910-664A-454D-A171-A713C2DEABF2"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface PropExchange
	{
	}

	/// <summary>
	/// The icon collection set through the control's Icons property.
	/// </summary>
	[ComImport, Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
	public interface ImageManagerIcons : IImageManagerIcons
	{
	}

	[ComImport, Guid("9DD0251E-33C3-47CC-BBD1-1AD666281B2B"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface ImageManagerIcon
	{
	}

	/// <summary>
	/// The container a pane action (see _DDockingPaneEvents.Action) takes place in; handed on
	/// only, no member of it is called.
	/// </summary>
	[ComImport, Guid("ADE9CC35-1E87-4E91-BA88-7F77C93B47E2"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface PaneActionContainer
	{
	}
}
