/*
 * Declares the managed COM interop surface for a set of ActiveX controls: a slider, a tab control,
 * a tab page, a task dialog and a tray icon. Each control has a dispatch interface for calls into
 * it and an event source interface for its events. Each event interface comes with a family of
 * delegates whose parameter lists copy its methods one for one. All these interfaces are
 * IDispatch-based, so every call and event is routed by its DispId number rather than by method
 * order or name.
 */
using System;
using System.Runtime.InteropServices;

namespace XtremeSuiteControls
{
    /// <summary>
    /// Outgoing event interface for the slider: the control raises these methods on a connected
    /// sink by DispId, so a sink must keep every DispId unchanged. The negative ids are the
    /// standard OLE stock-event numbers (-605 MouseDown, -606 MouseMove, -607 MouseUp, -600 Click).
    /// </summary>
    [ComImport, Guid("14AD72F3-2797-45D9-B88D-A14E501CDB71"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DSliderEvents {
        /// <summary>
        /// Button and Shift arrive as 16-bit values, and x and y are pixel coordinates as the
        /// OLE_XPOS_PIXELS and OLE_YPOS_PIXELS aliases state. The same four-parameter shape recurs
        /// in every mouse event and mouse delegate in this file.
        /// </summary>
        [DispId(-605)]
        void MouseDown([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        [DispId(-606)]
        void MouseMove([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        [DispId(-607)]
        void MouseUp([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        [DispId(-600)]
        void Click();

        /// <summary>
        /// Scroll (1) and Change (2) use control-specific positive ids, which cannot collide with
        /// the negative stock ids above.
        /// </summary>
        [DispId(1)]
        void Scroll();

        [DispId(2)]
        void Change();
    }

    /// <summary>
    /// These delegates are marked ComVisible(false) so they stay out of COM export. Their
    /// signatures must match the slider event methods exactly so a handler can be bound to each
    /// event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSliderEvents_ChangeEventHandler();

    [ComVisible(false)]
    public delegate void _DSliderEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _DSliderEvents_MouseDownEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DSliderEvents_MouseMoveEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DSliderEvents_MouseUpEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DSliderEvents_ScrollEventHandler();

    /// <summary>
    /// DefaultMember("Item") pairs with Item's DispId 0, the standard DISPID_VALUE, making Item the
    /// default member of the tab control. TypeLibType 4112 adds the hidden flag to the 4096
    /// dispatchable flag that the event interfaces carry.
    /// </summary>
    [ComImport, System.Reflection.DefaultMember("Item"), Guid("AD6AADB8-451B-4D9D-83E0-CDD3B589178D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DTabControl {
        /// <summary>
        /// Returns the created item as a COM interface. Child is an OLE_HANDLE passed as a 32-bit
        /// int, and Index and Image are plain ints.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TabControlItem InsertItem(int Index, [In, MarshalAs(UnmanagedType.BStr)] string Caption, [In, ComAliasName("stdole.OLE_HANDLE")] int Child, int Image);

        /// <summary>
        /// Any automation object can be passed, because the argument is marshaled as a raw
        /// IDispatch pointer.
        /// </summary>
        [DispId(3)]
        void SetImageList([In, MarshalAs(UnmanagedType.IDispatch)] object ImageList);

        [DispId(4)]
        void RemoveItem(int Index);

        /// <summary>
        /// DispId 0 here is what lets a late-bound caller use the control's default value to reach
        /// Item.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TabControlItem Item(int Index);

        [DispId(6)]
        void RemoveAll();

        [DispId(9)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TabControlItem HitTest(int x, int y);

        /// <summary>
        /// Both enum arguments are marshaled as 4-byte integers, so their underlying values must
        /// match the control's constants.
        /// </summary>
        [DispId(13)]
        void ShowNavigateButton([MarshalAs(UnmanagedType.I4)] XTPTabNavigateButton Button, [MarshalAs(UnmanagedType.I4)] XTPTabNavigateButtonFlags Flags);

        /// <summary>
        /// The control writes the four edges into the out parameters; the method returns them only
        /// through these by-reference ints.
        /// </summary>
        [DispId(15)]
        void GetClientRect(out int Left, out int Top, out int Right, out int Bottom);

        /// <summary>
        /// -552 is the stock DISPID_ABOUTBOX id, reused by every control interface in this file.
        /// </summary>
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("9D0D8FA7-C2DC-4C83-8840-879B3C33E6BD"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DTabControlEvents {
        [DispId(1)]
        void SelectedChanged([In, MarshalAs(UnmanagedType.Interface)] TabControlItem Item);

        [DispId(-607)]
        void MouseUp([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        /// <summary>
        /// Cancel is a VARIANT passed in and out, so whatever the handler stores in it travels back
        /// to the control when the handler returns. That assignment is the only way the handler can
        /// answer the event.
        /// </summary>
        [DispId(2)]
        void NavigateButtonClick([In] int Id, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);

        [DispId(-606)]
        void MouseMove([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        /// <summary>
        /// Works the same way as NavigateButtonClick: the item is passed as an interface, and
        /// Cancel is a writable VARIANT returned to the control.
        /// </summary>
        [DispId(4)]
        void BeforeItemClick([In, MarshalAs(UnmanagedType.Interface)] TabControlItem Item, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);
    }

    /// <summary>
    /// The delegate keeps Cancel as ref object with the same Struct marshaling, so a managed
    /// handler's assignment reaches the control.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTabControlEvents_BeforeItemClickEventHandler([MarshalAs(UnmanagedType.Interface), In] TabControlItem Item, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);

    [ComVisible(false)]
    public delegate void _DTabControlEvents_MouseMoveEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DTabControlEvents_MouseUpEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DTabControlEvents_NavigateButtonClickEventHandler([In] int Id, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);

    [ComVisible(false)]
    public delegate void _DTabControlEvents_SelectedChangedEventHandler([In, MarshalAs(UnmanagedType.Interface)] TabControlItem Item);

    /// <summary>
    /// The page's dispatch interface exposes nothing beyond the stock AboutBox.
    /// </summary>
    [ComImport, Guid("34C6C5D4-C2E4-43DF-855C-0855AB5A1D7A"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DTabControlPage {
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// The page raises only stock mouse-down and mouse-up events, using the same ids as the slider
    /// and the tray icon.
    /// </summary>
    [ComImport, Guid("642C8188-4866-4C45-AF97-E4F95E2BA55A"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DTabControlPageEvents {
        [DispId(-605)]
        void MouseDown([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        [DispId(-607)]
        void MouseUp([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    }

    [ComVisible(false)]
    public delegate void _DTabControlPageEvents_MouseDownEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DTabControlPageEvents_MouseUpEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    /// <summary>
    /// Dispatch interface of the task dialog. Its methods use consecutive DispIds 32 through 42,
    /// plus the stock AboutBox.
    /// </summary>
    [ComImport, Guid("3E805BE3-FAF9-4CE9-978C-17E58F2C046D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DTaskDialog {
        /// <summary>
        /// Returns a plain int result from the control.
        /// </summary>
        [DispId(32)]
        int ShowDialog();

        /// <summary>
        /// Buttons and radio buttons are registered with a caller-supplied int Id. The same int Id
        /// parameter type appears in the Enable, Click and event methods below.
        /// </summary>
        [DispId(33)]
        void AddButton([In, MarshalAs(UnmanagedType.BStr)] string Text, int Id);

        [DispId(34)]
        void AddRadioButton([In, MarshalAs(UnmanagedType.BStr)] string Text, int Id);

        [DispId(35)]
        void Reset();

        [DispId(36)]
        void EnableRadioButton(int Id, bool Enable);

        [DispId(37)]
        void EnableButton(int Id, bool Enable);

        [DispId(38)]
        void ClickButton(int Id);

        [DispId(39)]
        void ClickRadioButton(int Id);

        /// <summary>
        /// Min and Max are passed straight through as two ints.
        /// </summary>
        [DispId(40)]
        void SetProgressBarRange(int Min, int Max);

        /// <summary>
        /// Takes two BSTR strings and an optional VARIANT for Parameters, and reports success as a
        /// bool.
        /// </summary>
        [DispId(41)]
        bool CreateFromXML([In, MarshalAs(UnmanagedType.BStr)] string XMLString, [In, MarshalAs(UnmanagedType.BStr)] string Section, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Parameters);

        /// <summary>
        /// The bool turns the marquee on or off, and MilliSeconds is passed as an int.
        /// </summary>
        [DispId(42)]
        void StartProgressBarMarquee(bool StartMarquee, int MilliSeconds);

        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("B92C5C2D-A70B-4266-91CE-4475E8A455B9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DTaskDialogEvents {
        /// <summary>
        /// CloseDialog is an in/out VARIANT that the handler can overwrite before the control reads
        /// it back.
        /// </summary>
        [DispId(1)]
        void ButtonClicked([In] int Id, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object CloseDialog);

        [DispId(2)]
        void HyperlinkClicked([In, MarshalAs(UnmanagedType.BStr)] string URL);

        [DispId(3)]
        void RadioButtonClicked([In] int Id);

        [DispId(4)]
        void VerificationClicked([In] bool Checked);

        [DispId(5)]
        void ExpandButtonClicked([In] bool Expanded);

        /// <summary>
        /// Reset is an in/out VARIANT like CloseDialog, and MilliSeconds arrives as an int.
        /// </summary>
        [DispId(6)]
        void Timer([In] int MilliSeconds, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Reset);

        [DispId(7)]
        void Constructed();
    }

    /// <summary>
    /// Each task-dialog delegate mirrors one event method of the interface above. The ref object
    /// parameters keep their Struct marshaling so that writes still flow back.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_ButtonClickedEventHandler([In] int Id, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object CloseDialog);

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_ConstructedEventHandler();

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_ExpandButtonClickedEventHandler([In] bool Expanded);

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_HyperlinkClickedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string URL);

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_RadioButtonClickedEventHandler([In] int Id);

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_TimerEventHandler([In] int MilliSeconds, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Reset);

    [ComVisible(false)]
    public delegate void _DTaskDialogEvents_VerificationClickedEventHandler([In] bool Checked);

    /// <summary>
    /// Window handles for the tray icon are OLE_HANDLE values passed as 32-bit ints, so a handle
    /// must fit in an int.
    /// </summary>
    [ComImport, Guid("0383B7D3-A2ED-489C-983A-A54B4C40B99F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DTrayIcon {
        /// <summary>
        /// Timeout and TipIcon are ints, and the title and text are marshaled as BSTRs.
        /// </summary>
        [DispId(2)]
        void ShowBalloonTip(int Timeout, [In, MarshalAs(UnmanagedType.BStr)] string TipTitle, [In, MarshalAs(UnmanagedType.BStr)] string TipText, int TipIcon);

        [DispId(3)]
        void MinimizeToTray([In, ComAliasName("stdole.OLE_HANDLE")] int hWnd);

        [DispId(4)]
        void MaximizeFromTray([In, ComAliasName("stdole.OLE_HANDLE")] int hWnd);

        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Ids 1–3 cover the balloon tip events. -601 is the stock DblClick id, and -600, -607 and -605
    /// are the stock Click, MouseUp and MouseDown ids.
    /// </summary>
    [ComImport, Guid("27D0DF68-077E-414F-BDB7-C07CC582AAA4"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DTrayIconEvents {
        [DispId(1)]
        void BalloonTipShown();

        [DispId(2)]
        void BalloonTipClosed();

        [DispId(3)]
        void BalloonTipClicked();

        [DispId(-601)]
        void DblClick();

        [DispId(-600)]
        void Click();

        [DispId(-607)]
        void MouseUp([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

        [DispId(-605)]
        void MouseDown([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    }

    /// <summary>
    /// Each tray-icon delegate matches one event method of the interface above, parameter for
    /// parameter.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DTrayIconEvents_BalloonTipClickedEventHandler();

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_BalloonTipClosedEventHandler();

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_BalloonTipShownEventHandler();

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_DblClickEventHandler();

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_MouseDownEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);

    [ComVisible(false)]
    public delegate void _DTrayIconEvents_MouseUpEventHandler([In] short Button, [In] short Shift, [In, ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [In, ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
}
