/*
 * These declarations bind managed code to a COM docking-pane control and its helper objects:
 * option enums, the control class, layout, global settings, pane containers, panes, track size,
 * color and image interfaces. No member has a managed body, so each call goes from the caller
 * through the runtime-callable wrapper to the native object, which holds all pane, layout and
 * image state. Calls are matched by DispId, not by declaration order. Layouts move through
 * CreateLayout, GetLayout and SetLayout, and property exchange objects come from
 * CreatePropExchange and go to DoPropExchange.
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
	/// PaneEnabled is the bitwise OR of PaneEnableClient and PaneEnableActions (1 | 2 = 3), so the
	/// two lower values can be combined and tested as flags.
	/// </summary>
	[Guid("89ABADDD-4700-44D7-844A-8E77479A2FF0")]
	public enum DockingPaneEnableOptions
	{
		/// <summary>
		/// PaneDisabled is zero, so a bitwise AND test cannot detect it; compare a value for
		/// equality with PaneDisabled instead.
		/// </summary>
		PaneDisabled = 0x00000000,
		PaneEnableClient = 0x00000001,
		PaneEnableActions = 0x00000002,
		/// <summary>
		/// Test single bits with AND: for a value of 3, (v &amp; PaneEnableActions) != 0 is true,
		/// and so is (v &amp; PaneEnableClient) != 0.
		/// </summary>
		PaneEnabled = 0x00000003,
	}

	/// <summary>
	/// Unlike the flag enums in this file, DockingPaneType runs 0 to 5 with one value per kind, so
	/// compare with equality and never combine values.
	/// </summary>
	[Guid("6ABACD8D-4700-44D7-844A-8E77479A2FF0")]
	public enum DockingPaneType
	{
		PaneTypeDockingPane = 0x00000000,
		PaneTypeTabbedContainer = 0x00000001,
		PaneTypeSplitterContainer = 0x00000002,
		PaneTypeMiniWnd = 0x00000003,
		PaneTypeClient = 0x00000004,
		PaneTypeAutoHidePanel = 0x00000005,
	}

	[Guid("678BADDD-4700-44D7-844A-8E77479A2FF0")]
	public enum DockingPaneKeyboardNavigate
	{
		/// <summary>
		/// Values are single bits that can be ORed together; PaneKeyboardUseAll is 1 | 2 | 4 | 8 =
		/// 0x0F, and PaneKeyboardUnused (0) turns every shortcut off.
		/// </summary>
		PaneKeyboardUnused = 0x00000000,
		PaneKeyboardUseAltMinus = 0x00000001,
		PaneKeyboardUseAltF6 = 0x00000002,
		PaneKeyboardUseAltF7 = 0x00000004,
		PaneKeyboardUseCtrlTab = 0x00000008,
		/// <summary>
		/// Any subset can be built by ORing bits, for example PaneKeyboardUseAltF6 |
		/// PaneKeyboardUseCtrlTab = 2 | 8 = 0x0A, which lies inside the 0x0F mask.
		/// </summary>
		PaneKeyboardUseAll = 0x0000000F,
	}

	[Guid("123BADDD-4700-44D7-844A-8E77479A2FF0")]
	public enum DockingPaneSplitterStyle
	{
		/// <summary>
		/// The low values 0, 1, 2 and 4 select a drawing style, while 0x100 and 0x200 sit in a
		/// separate byte, so a gripper value can be ORed onto a style, for example PaneSplitter3D |
		/// PaneSplitterGripperOffice2003 = 0x201.
		/// </summary>
		PaneSplitterFlat = 0x00000000,
		PaneSplitter3D = 0x00000001,
		PaneSplitterSoft3D = 0x00000002,
		PaneSplitterGradient = 0x00000004,
		PaneSplitterGripperOfficeXP = 0x00000100,
		/// <summary>
		/// Masking splits a combined value: 0x201 &amp; 0xFF = 1, which is PaneSplitter3D, and
		/// 0x201 &amp; 0xF00 = 0x200, which is PaneSplitterGripperOffice2003.
		/// </summary>
		PaneSplitterGripperOffice2003 = 0x00000200,
	}

	/// <summary>
	/// ComImport with FLicensed means creating this class goes through the COM class factory, and
	/// it can fail if the control's runtime license is not available.
	/// </summary>
	[ComImport, Guid("9F96B6D2-57E9-470B-AF5D-7E0A325EC339"), ComSourceInterfaces(typeof(_DDockingPaneEvents)), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None)]
	public class DockingPaneClass : _DDockingPane, DockingPane, _DDockingPaneEvents_Event, IEnumerable
	{
		/// <summary>
		/// Every member is an InternalCall extern with no managed body, so each call is forwarded
		/// through COM to the control; adding a managed body or reordering DispIds breaks dispatch,
		/// because late-bound callers resolve members by DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual Pane CreatePane([In] int Id, [In] int cx, [In] int cy, [In] DockingDirection Direction, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Neighbour);
		/// <summary>
		/// Both arguments are marshaled as COM interface pointers, not as VARIANTs, so null or a
		/// Pane object are the only values they can carry.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		public extern virtual void AttachPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, [In, MarshalAs(UnmanagedType.Interface)] Pane Neighbour);
		/// <summary>
		/// HidePane takes the pane object, while ShowPane below takes only an int Id, so showing a
		/// pane again does not need the object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		public extern virtual void HidePane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(6)]
		public extern virtual void ShowPane([In] int Id);
		/// <summary>
		/// The result is the Pane interface the control returns for that Id; what comes back for an
		/// unknown Id is decided on the native side.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual Pane FindPane([In] int Id);
		/// <summary>
		/// The client area comes back as four edges, so width is Right - Left and height is Bottom
		/// - Top: edges 0, 0, 640, 480 give a 640 by 480 area.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(8)]
		public extern virtual void GetClientRect(out int Left, out int Top, out int Right, out int Bottom);
		/// <summary>
		/// RecalcLayout, RedrawPanes, UpdatePanes and NormalizeSplitters take no arguments and act
		/// only on the control's own state.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(9)]
		public extern virtual void RecalcLayout();
		/// <summary>
		/// SaveState and LoadState take the same three BStr strings in the same order: RegistryKey,
		/// AppName, Section.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(10)]
		public extern virtual void SaveState([In, MarshalAs(UnmanagedType.BStr)] string RegistryKey, [In, MarshalAs(UnmanagedType.BStr)] string AppName, [In, MarshalAs(UnmanagedType.BStr)] string Section);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(11)]
		public extern virtual void LoadState([In, MarshalAs(UnmanagedType.BStr)] string RegistryKey, [In, MarshalAs(UnmanagedType.BStr)] string AppName, [In, MarshalAs(UnmanagedType.BStr)] string Section);
		/// <summary>
		/// Declared as IDispatch object, so the compiler accepts any automation object here, and
		/// only the native control checks its type.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		public extern virtual void SetCommandBars([MarshalAs(UnmanagedType.IDispatch)] object CommandBars);
		/// <summary>
		/// Both the icon handle and the Id are plain ints, so nothing in managed code checks that
		/// the handle is a real icon.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		public extern virtual void AddIconHandle([In] int Icon, [In] int Id);
		/// <summary>
		/// Node is marshaled as a BStr, the same form in which SaveStateToString returns its
		/// result.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(15)]
		public extern virtual void LoadStateFromString([In, MarshalAs(UnmanagedType.BStr)] string Node);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(16)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string SaveStateToString();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(17)]
		public extern virtual void RedrawPanes();
		/// <summary>
		/// DestroyPane takes one Pane interface, while DestroyAll and CloseAll take no argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(18)]
		public extern virtual void DestroyPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(19)]
		public extern virtual void DestroyAll();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(20)]
		public extern virtual void CloseAll();
		/// <summary>
		/// DispId -4 is the standard COM _NewEnum member; the custom marshaler wraps the returned
		/// IEnumVARIANT so that foreach works over the panes.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[TypeLibFunc(1), DispId(-4)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
		public extern virtual IEnumerator GetEnumerator();
		/// <summary>
		/// Left, Top, Right and Bottom give the floating window as rectangle corners rather than a
		/// width and height, so a 200 by 100 window at (10, 20) is passed as 10, 20, 210, 120.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(26)]
		public extern virtual void FloatPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, int Left, int Top, int Right, int Bottom);
		/// <summary>
		/// Takes no arguments, like RecalcLayout, and works on the splitters the control already
		/// holds.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(27)]
		public extern virtual void NormalizeSplitters();
		/// <summary>
		/// GetLayout and SetLayout take a layout object; CreateLayout supplies one that can be
		/// filled from the current state and applied again later.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(31)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual DockingPaneLayout CreateLayout();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(32)]
		public extern virtual void GetLayout([MarshalAs(UnmanagedType.Interface)] DockingPaneLayout Layout);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(33)]
		public extern virtual void SetLayout([MarshalAs(UnmanagedType.Interface)] DockingPaneLayout Layout);
		/// <summary>
		/// Window handles are passed as stdole OLE_HANDLE, which is marshaled as a 32-bit int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(34)]
		public extern virtual void SetMDIClient([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(35)]
		public extern virtual void UpdatePanes();
		/// <summary>
		/// AttachToWindow uses DispId 50, separate from the 1 to 35 block above, because dispatch
		/// matches the exact number and not the member's position.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(50)]
		public extern virtual void AttachToWindow([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
		/// <summary>
		/// Same size, direction and optional VARIANT neighbour as CreatePane, but it takes an
		/// existing Pane instead of an Id and returns nothing.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(51)]
		public extern virtual void DockPane([In, MarshalAs(UnmanagedType.Interface)] Pane Pane, [In] int cx, [In] int cy, [In] DockingDirection Direction, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Neighbour);
		/// <summary>
		/// The parameter is the flag enum, so a combination such as 0x0A is passed as a single
		/// argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(52)]
		public extern virtual void EnableKeyboardNavigate(DockingPaneKeyboardNavigate Options);
		/// <summary>
		/// DispId -552 is the standard COM AboutBox member.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		public extern virtual void AboutBox();
		/// <summary>
		/// The property and each accessor carry the same DispId 1, since get and put go to one
		/// dispatch member; a mismatch would send the call to another member.
		/// </summary>
		[DispId(1)]
		public extern virtual VisualTheme VisualTheme
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			set;
		}
		/// <summary>
		/// Both accessors marshal the value as IDispatch, so any automation object can be assigned,
		/// and managed code does not check its type.
		/// </summary>
		[DispId(2)]
		public extern virtual object ImageList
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
		/// Options, PanesCount, TabPaintManager, PanelPaintManager, PaintManager, ActivePane,
		/// ToolTipContext and Layout declare only a getter, so C# rejects any assignment to them at
		/// compile time.
		/// </summary>
		[DispId(14)]
		public extern virtual DockingPaneOptions Options
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(14)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// PanesCount pairs with get_Panes(nIndex) at the end of this class; these declarations do
		/// not say whether indexes start at 0 or 1.
		/// </summary>
		[DispId(21)]
		public extern virtual int PanesCount
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(21)]
			get;
		}
		/// <summary>
		/// TabPaintManager and PanelPaintManager return the same interface type but are separate
		/// dispatch members, 22 and 23.
		/// </summary>
		[DispId(22)]
		public extern virtual TabPaintManager TabPaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(22)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(23)]
		public extern virtual TabPaintManager PanelPaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(23)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// ScaleMode is read-write, with the enum passed as its integer value in both directions.
		/// </summary>
		[DispId(24)]
		public extern virtual XTPScaleMode ScaleMode
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(24)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(24)]
			set;
		}
		/// <summary>
		/// Icons can be read and replaced; both accessors pass a COM interface pointer.
		/// </summary>
		[DispId(25)]
		public extern virtual ImageManagerIcons Icons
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
		public extern virtual DockingPanePaintManager PaintManager
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(28)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// ActivePane has no setter here; IPane offers Select and a Selected setter instead.
		/// </summary>
		[DispId(29)]
		public extern virtual Pane ActivePane
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(29)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(30)]
		public extern virtual ToolTipContext ToolTipContext
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(30)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Layout has only a getter, so a layout is applied through SetLayout rather than by
		/// assigning this property.
		/// </summary>
		[DispId(53)]
		public extern virtual DockingPaneLayout Layout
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
		public extern virtual Pane get_Panes(int nIndex);
	}

	/// <summary>
	/// This is a dispatch-only interface, so calls are bound through IDispatch by DispId and the
	/// declaration order does not matter.
	/// </summary>
	[ComImport, Guid("DF65891D-B4E9-45C7-AAF6-EF340E785590"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IDockingPaneLayout : IEnumerable
	{
		/// <summary>
		/// The new modifier hides IEnumerable.GetEnumerator so that the DispId -4 enumerator and
		/// its marshaler are used instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-4), TypeLibFunc(1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
		new IEnumerator GetEnumerator();
		/// <summary>
		/// Its PropExchange argument is the type that CreatePropExchange on the global settings
		/// returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void DoPropExchange([In, MarshalAs(UnmanagedType.Interface)] PropExchange pPX);
		/// <summary>
		/// SpecialName together with the get_ prefix exposes this member as the getter of an
		/// indexed Container property, with Index as its argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Interface)]
		PaneContainer get_Container(int Index);
	}

	/// <summary>
	/// Unlike DockingPaneClass it has no TypeLibType flags; instances can be obtained from
	/// CreateLayout or the Layout property. Its DispIds 1, -4 and 4 match IDockingPaneLayout.
	/// </summary>
	[ComImport, Guid("DF65C475-92F4-4AF7-9231-F158D1A035C3"), ClassInterface(ClassInterfaceType.None)]
	public class DockingPaneLayoutClass : IDockingPaneLayout, DockingPaneLayout, IEnumerable
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		public extern virtual void DoPropExchange([In, MarshalAs(UnmanagedType.Interface)] PropExchange pPX);
		/// <summary>
		/// Uses the same custom marshaler as the interface declaration, so foreach over a layout
		/// gets a managed IEnumerator.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
		[DispId(-4), TypeLibFunc(1)]
		public extern virtual IEnumerator GetEnumerator();
		/// <summary>
		/// Declared as a method, not a property, so C# code calls get_Container(index) directly.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual PaneContainer get_Container(int Index);
	}

	/// <summary>
	/// FHidden hides the interface from type library browsers; its one member is DispId 107.
	/// </summary>
	[ComImport, Guid("166261D1-928A-42FD-8AD4-353DF9DE6D82"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IDockingPaneGlobalSettings
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(107)]
		[return: MarshalAs(UnmanagedType.Interface)]
		PropExchange CreatePropExchange();
	}

	/// <summary>
	/// FAppObject and FPreDeclId mark this class as the library's global application object, which
	/// COM clients can use without creating an instance.
	/// </summary>
	[ComImport, Guid("56FF0715-5697-4EB0-985E-69287EE266EA"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
	public class DockingPaneGlobalSettingsClass : IDockingPaneGlobalSettings, DockingPaneGlobalSettings
	{
		/// <summary>
		/// Returns the PropExchange that DoPropExchange on a layout accepts.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(107)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual PropExchange CreatePropExchange();
	}

	/// <summary>
	/// The only member is the DispId -4 enumerator, so a container from get_Container is walked
	/// with foreach.
	/// </summary>
	[ComImport, Guid("ABC0C93B-61BC-4172-893C-CD3463CF2E01"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IPaneContainer : IEnumerable
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-4), TypeLibFunc(1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
		new IEnumerator GetEnumerator();
	}

	/// <summary>
	/// DefaultMember("Handle") makes Handle the default property for late-bound callers.
	/// </summary>
	[ComImport, Guid("24A0C93B-61BC-4172-893C-CD3463CF2E01"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), DefaultMember("Handle"), TypeLibType(TypeLibTypeFlags.FDispatchable)]
	public interface IPane
	{
		/// <summary>
		/// Hide, Close and Select take no arguments and act on the pane they are called on; Closed
		/// below has only a getter.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(10)]
		void Hide();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(11)]
		void Close();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		void Select();
		/// <summary>
		/// The neighbour is passed as a Pane interface pointer, like the second argument of
		/// AttachPane.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		void AttachTo([MarshalAs(UnmanagedType.Interface)] Pane Neighbour);
		/// <summary>
		/// SetHandle is DispId 17 and the Handle setter is DispId 0, so they are distinct members
		/// even though both take an OLE_HANDLE int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(17)]
		void SetHandle([ComAliasName("stdole.OLE_HANDLE")] int hWnd);
		/// <summary>
		/// Window shown in the pane (OLE_HANDLE); setting it hosts that window. The default member.
		/// </summary>
		[DispId(0)]
		[ComAliasName("stdole.OLE_HANDLE")]
		int Handle
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(0)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(0)]
			set;
		}
		/// <summary>
		/// Id has only a getter, so a pane's id cannot be changed through this interface.
		/// </summary>
		[DispId(1)]
		int Id
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(1)]
			get;
		}
		/// <summary>
		/// Title is marshaled as a BStr in both directions.
		/// </summary>
		[DispId(2)]
		string Title
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(2)]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}
		/// <summary>
		/// IconId is a plain int, and managed code puts no range check on it.
		/// </summary>
		[DispId(3)]
		int IconId
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(3)]
			set;
		}
		/// <summary>
		/// Over IDispatch a bool travels as a VARIANT_BOOL, where true is -1 and false is 0.
		/// </summary>
		[DispId(4)]
		bool Selected
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			get;
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(4)]
			set;
		}
		[DispId(5)]
		bool Closed
		{
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[DispId(5)]
			get;
		}
	}

	/// <summary>
	/// SetSize takes width and height, not edges as FloatPane does, so 200 by 100 is passed as 200,
	/// 100.
	/// </summary>
	[ComImport, Guid("2235891D-B4E9-45C7-AAF6-EF340E785590"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IDockingPaneTrackSize
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		void SetSize(int Width, int Height);
	}

	/// <summary>
	/// The class implements the interface with the same DispId 3, and calls go to the native
	/// object.
	/// </summary>
	[ComImport, Guid("2245C475-92F4-4AF7-9231-F158D1A035C3"), ClassInterface(ClassInterfaceType.None)]
	public class DockingPaneTrackSizeClass : IDockingPaneTrackSize, DockingPaneTrackSize
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		public extern virtual void SetSize(int Width, int Height);
	}

	[Guid("63C40CBE-DE43-4B56-BCEB-E14B825CF245"), ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IColorManager
	{
		/// <summary>
		/// OLE_COLOR packs a color as 0x00BBGGRR, so pure red is 0x000000FF and pure blue
		/// 0x00FF0000.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void SetColor(XTPColorManagerColor Index, [ComAliasName("stdole.OLE_COLOR")] uint Color);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(2)]
		XTPCurrentSystemTheme GetCurrentSystemTheme();
	}

	/// <summary>
	/// Most members take a Command int as the key for an image; RemoveIcon and GetImage take the
	/// same key.
	/// </summary>
	[Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable)]
	public interface IImageManagerIcons
	{
		/// <summary>
		/// Handle is an int icon handle; imageState chooses which state of the command the icon is
		/// stored for.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(2)]
		void AddIcon(int Handle, int Command, XTPImageState imageState);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		void LoadIcon([MarshalAs(UnmanagedType.BStr)] string Path, int Command, XTPImageState imageState);
		/// <summary>
		/// Commands is marshaled as a VARIANT, so any VARIANT-compatible value, such as an int
		/// array, can be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(8)]
		void AddBitmap(int Handle, [MarshalAs(UnmanagedType.Struct), In] object Commands, XTPImageState imageState, bool Alpha);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		void LoadBitmap([MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), In] object Commands, XTPImageState imageState);
		/// <summary>
		/// Module and Resource are plain integers here, a module handle and a resource id, rather
		/// than managed types.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(14)]
		void LoadBitmapFromResource(int Module, int Resource, [MarshalAs(UnmanagedType.Struct), In] object Commands, XTPImageState imageState);
		/// <summary>
		/// RemoveAll takes no arguments, while RemoveIcon below removes by Command.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		void RemoveAll();
		/// <summary>
		/// Takes another ImageManagerIcons object as a COM interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
		void AddIcons([MarshalAs(UnmanagedType.Interface)] ImageManagerIcons Icons);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(10)]
		void RemoveIcon(int Command);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		void RefreshAll();
		/// <summary>
		/// GetImage looks up by both Command and Width, so one command can be asked for at
		/// different widths.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ImageManagerIcon GetImage(int Command, int Width);
	}
}
