/*
 * Declares the option and painter objects that the docking control hands out through its Options,
 * TabPaintManager, PanelPaintManager, PaintManager and ToolTipContext properties. Each interface
 * is IDispatch-only and every accessor is a bodiless InternalCall, so the runtime turns a property
 * read or write into an IDispatch invoke selected by the DispId shown. The numbers, not the member
 * names or their order, decide which setting the control touches. The getter and setter of one
 * property share a DispId and differ only by invoke kind. DockingPanePaintManager and
 * ToolTipContext declare nothing, so they can be held and passed on but not used.
 */
namespace XtremeDockingPane
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Options of the docking control, read through its Options property.
	/// </summary>
	[ComImport, Guid("D0E7907F-20D4-4235-B598-9EF3624DF915"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface DockingPaneOptions
	{
		/// <summary>
		/// Flags every new pane gets; see PaneOptions.
		/// </summary>
		[DispId(1)]
		PaneOptions DefaultPaneOptions
		{
			// A combination such as PaneNoCloseable | PaneNoFloatable comes back as 5, which
			// matches no single member, so test bits with & rather than comparing with ==.
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			get;
			// Writes the whole set at once. To add one flag, read the value first and OR the flag
			// in; for example, 5 | PaneNoDockable gives 13.
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			set;
		}
		[DispId(2)]
		bool AlphaDockingContext
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			set;
		}
		[DispId(3)]
		bool ShowDockingContextStickers
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			set;
		}
		/// <summary>
		/// Delay of the auto-hide animation, in seconds.
		/// </summary>
		[DispId(4)]
		double AnimationDelay
		{
			// Being a double, it accepts fractional values such as 0.25.
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			set;
		}
		[DispId(5)]
		bool LunaColors
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(5)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(5)]
			set;
		}
		[DispId(6)]
		bool ThemedFloatingFrames
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(6)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(6)]
			set;
		}
	}

	/// <summary>
	/// Draws the tabs of attached panes (TabPaintManager) and of the auto-hide panels
	/// (PanelPaintManager).
	/// </summary>
	[ComImport, Guid("1428E30D-74D7-4435-85BC-3B7FC7896792"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface TabPaintManager
	{
		[DispId(1)]
		XTPTabPosition Position
		{
			// Only 0 to 3 are named, but any integer cast to XTPTabPosition is sent to the control
			// unchanged.
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			set;
		}
		[DispId(2)]
		XTPTabClientFrame ClientFrame
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			set;
		}
		[DispId(3)]
		bool StaticFrame
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			set;
		}
		[DispId(4)]
		bool BoldSelected
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			set;
		}
	}

	/// <summary>
	/// Draws captions and frames of the panes; no member of it is called.
	/// </summary>
	[ComImport, Guid("309077ED-2A12-4B98-B829-7053C2535437"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface DockingPanePaintManager
	{
	}

	/// <summary>
	/// Tooltip settings of the control; no member of it is called.
	/// </summary>
	[ComImport, Guid("4255EF89-F4BD-4082-8BBC-2D36B7C20768"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface ToolTipContext
	{
	}
}
