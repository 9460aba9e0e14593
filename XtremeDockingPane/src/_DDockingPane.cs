/*
 * Declares the late-bound interfaces of the docking control. _DDockingPane carries its properties
 * and methods, DockingPane joins it with an events interface for the coclass, _DDockingPaneEvents
 * lists the calls the control makes on an event sink, and _DDockingPaneEvents_Event is empty.
 * Every member is a bodiless InternalCall that the runtime sends through IDispatch by the DispId
 * shown, so a DispId picks the native member and must not be renumbered. Pane objects flow out of
 * CreatePane, FindPane, ActivePane and get_Panes, and back in through AttachPane, HidePane,
 * FloatPane, DockPane and DestroyPane. ShowPane and FindPane instead work from the integer Id
 * given to CreatePane.
 */
namespace XtremeDockingPane
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System.Collections;
	using System.Runtime.InteropServices.CustomMarshalers;

	/// <summary>
	/// Dispatch interface of the docking control, implemented by DockingPaneClass. AxDockingPane
	/// calls CreatePane and DockPane on it through reflection by name, so each method name stands
	/// here only once.
	/// </summary>
	[ComImport, Guid("ADBD17C9-92AA-4280-913E-7C075DB319E3"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _DDockingPane : IEnumerable
	{
		[DispId(1)]
		VisualTheme VisualTheme
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			set;
		}
		/// <summary>
		/// Typed object, so the compiler checks nothing about what is assigned; the marshaler
		/// passes the value as an IDispatch pointer in both directions.
		/// </summary>
		[DispId(2)]
		object ImageList
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			[param: MarshalAs(UnmanagedType.IDispatch)]
			set;
		}
		/// <summary>
		/// Read-only: the returned DockingPaneOptions object is changed through its own setters,
		/// not replaced.
		/// </summary>
		[DispId(14)]
		DockingPaneOptions Options
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(14)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Pairs with get_Panes(nIndex) for indexed access; GetEnumerator enumerates without an
		/// index.
		/// </summary>
		[DispId(21)]
		int PanesCount
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(21)]
			get;
		}
		[DispId(22)]
		TabPaintManager TabPaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(22)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Returns the same TabPaintManager interface as the property above, so Position,
		/// ClientFrame, StaticFrame and BoldSelected apply to this second object too.
		/// </summary>
		[DispId(23)]
		TabPaintManager PanelPaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(23)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// XTPScaleMode declares no members, so any value has to be written as a cast integer.
		/// </summary>
		[DispId(24)]
		XTPScaleMode ScaleMode
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(24)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(24)]
			set;
		}
		[DispId(25)]
		ImageManagerIcons Icons
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(25)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(25)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		[DispId(28)]
		DockingPanePaintManager PaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(28)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(29)]
		Pane ActivePane
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(29)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(30)]
		ToolTipContext ToolTipContext
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(30)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(53)]
		DockingPaneLayout Layout
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(53)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// <summary>
		/// The indexed property Panes (DispId 0), written as its getter.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pane get_Panes(int nIndex);
		/// <summary>
		/// cx and cy are the requested width and height. Neighbour is a VARIANT and may be left
		/// out: CreatePane(1, 200, 120, DockingDirection.DockLeftOf) passes a missing value, or a
		/// Pane can be given instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pane CreatePane([In] int Id, [In] int cx, [In] int cy, [In] DockingDirection Direction, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Neighbour);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		void AttachPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, [In, MarshalAs(UnmanagedType.Interface)] Pane Neighbour);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		void HidePane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane);
		/// <summary>
		/// Takes the integer Id, whereas HidePane takes the Pane object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(6)]
		void ShowPane([In] int Id);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pane FindPane([In] int Id);
		/// <summary>
		/// Results come back in the four out parameters as the left, top, right and bottom edges;
		/// the method itself returns nothing.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(8)]
		void GetClientRect(out int Left, out int Top, out int Right, out int Bottom);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(9)]
		void RecalcLayout();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(10)]
		void SaveState([In, MarshalAs(UnmanagedType.BStr)] string RegistryKey, [In, MarshalAs(UnmanagedType.BStr)] string AppName, [In, MarshalAs(UnmanagedType.BStr)] string Section);
		/// <summary>
		/// Takes the same three strings as SaveState, in the same order: registry key, application
		/// name, section.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(11)]
		void LoadState([In, MarshalAs(UnmanagedType.BStr)] string RegistryKey, [In, MarshalAs(UnmanagedType.BStr)] string AppName, [In, MarshalAs(UnmanagedType.BStr)] string Section);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		void SetCommandBars([MarshalAs(UnmanagedType.IDispatch)] object CommandBars);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		void AddIconHandle([In] int Icon, [In] int Id);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(15)]
		void LoadStateFromString([In, MarshalAs(UnmanagedType.BStr)] string Node);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(16)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string SaveStateToString();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(17)]
		void RedrawPanes();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(18)]
		void DestroyPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(19)]
		void DestroyAll();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(20)]
		void CloseAll();
		/// <summary>
		/// DispId -4 is the standard DISPID_NEWENUM, and TypeLibFunc(1) marks the function
		/// restricted. EnumeratorToEnumVariantMarshaler wraps the IEnumVARIANT the control returns
		/// as an IEnumerator, so a foreach over the control works. The new modifier hides the
		/// IEnumerable member with the same signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[TypeLibFunc(1), DispId(-4)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
		new IEnumerator GetEnumerator();
		/// <summary>
		/// The floating rectangle is given as four separate edge coordinates (left, top, right,
		/// bottom), not as width and height.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(26)]
		void FloatPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, int Left, int Top, int Right, int Bottom);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(27)]
		void NormalizeSplitters();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(31)]
		[return: MarshalAs(UnmanagedType.Interface)]
		DockingPaneLayout CreateLayout();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(32)]
		void GetLayout([MarshalAs(UnmanagedType.Interface)] DockingPaneLayout Layout);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(33)]
		void SetLayout([MarshalAs(UnmanagedType.Interface)] DockingPaneLayout Layout);
		/// <summary>
		/// OLE_HANDLE is 32 bits, so a window handle held as an IntPtr must go through ToInt32().
		/// In a 64-bit process that call throws OverflowException when the value does not fit.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(34)]
		void SetMDIClient([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(35)]
		void UpdatePanes();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(50)]
		void AttachToWindow([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
		/// <summary>
		/// Uses the same size, direction and Neighbour scheme as CreatePane, applied to an existing
		/// Pane instead of an Id.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(51)]
		void DockPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, [In] int cx, [In] int cy, [In] DockingDirection Direction, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Neighbour);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(52)]
		void EnableKeyboardNavigate(DockingPaneKeyboardNavigate Options);
		/// <summary>
		/// DispId -552 is the standard DISPID_ABOUTBOX.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
	}

	/// <summary>
	/// Coclass interface of the docking control.
	/// </summary>
	[ComImport, Guid("ADBD17C9-92AA-4280-913E-7C075DB319E3")]
	public interface DockingPane : _DDockingPane, _DDockingPaneEvents_Event
	{
	}

	/// <summary>
	/// Source interface of the docking control: the events it fires. AxDockingPaneEventMulticaster
	/// implements exactly these methods; ref arguments carry the handlers' answers back.
	/// </summary>
	[ComImport, Guid("87EA6ACC-0840-472B-8C0B-A0917E0BE34E"), TypeLibType(TypeLibTypeFlags.FHidden), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _DDockingPaneEvents
	{
		/// <summary>
		/// This is the event-sink call, not the AttachPane method of _DDockingPane: same name, but
		/// a different interface, and DispId 1 instead of 4.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void AttachPane([MarshalAs(UnmanagedType.Interface)] Pane item);
		/// <summary>
		/// All four widths are ref, so the sink answers by overwriting them; any value it leaves
		/// alone goes back to the control as received.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(2)]
		void GetClientBordersWidth(ref int left, ref int top, ref int right, ref int bottom);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		void Resize();
		/// <summary>
		/// cancel is ref, so whatever value the sink leaves in it, for example true, is what the
		/// control reads back after the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		void Action(DockingPaneAction action, [MarshalAs(UnmanagedType.Interface)] Pane pane, [MarshalAs(UnmanagedType.Interface)] PaneActionContainer container, ref bool cancel);
		/// <summary>
		/// Unlike GetClientBordersWidth, the four edges arrive by value, so the sink can only read
		/// them.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		void ResizeClient(int left, int top, int right, int bottom);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(6)]
		void RClick([MarshalAs(UnmanagedType.Interface)] Pane pane);
		/// <summary>
		/// x and y arrive by value; handled is ref, so the control reads back whatever the sink
		/// leaves in it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
		void PanePopupMenu([MarshalAs(UnmanagedType.Interface)] Pane pane, int x, int y, ref bool handled);
	}

	/// <summary>
	/// Events interface of the coclass. DockingPaneClass declares no events, so this one is empty;
	/// the events reach .NET through AxDockingPane's multicaster instead.
	/// </summary>
	[ComVisible(false)]
	public interface _DDockingPaneEvents_Event
	{
	}
}
