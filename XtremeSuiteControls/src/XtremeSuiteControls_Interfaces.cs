/*
 * Declares, for the suite's ActiveX controls, the dispatch interfaces that late-bound calls go
 * through, the item interfaces those controls hand back, and one combined interface per control
 * that joins its dispatch interface with a .NET event interface. Every member declared here is
 * called through IDispatch by the DispId on it, so the DispId, not the order of declaration, picks
 * what the control runs. A combined interface reuses the GUID of the interface it extends, as
 * MonthCalendar does with _DMonthCalendar, so a control object cast to either reaches the same COM
 * interface. Because the event interfaces are empty, the combined interfaces add no events of
 * their own.
 */
using System;
using System.Runtime.InteropServices;

namespace XtremeSuiteControls
{
    /// <summary>
    /// TypeLibType 4112 is FDispatchable (4096) plus FHidden (16); the control dispatch interfaces
    /// carry it, while item interfaces such as IPopupControlItem and ITabControlItem carry 4096
    /// alone.
    /// </summary>
    [ComImport, Guid("15C04D1B-711C-46C9-B980-06773DE1D99E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DMonthCalendar {
        /// <summary>
        /// AboutBox has the same DispId -552 on every _D control interface in this file, so one
        /// late-bound AboutBox call works on any of these controls.
        /// </summary>
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("C5E89995-B020-4907-8A6C-2861828A4AA3"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DPopupControl {
        [DispId(10)]
        void SetSize(int cx, int cy);

        [DispId(11)]
        void Show();

        /// <summary>
        /// The rectangle is passed as four edges, Left, Top, Right and Bottom. BackgroundColor and
        /// BorderColor are optional VARIANTs, so either may be left out rather than given as a
        /// number.
        /// </summary>
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PopupControlItem AddItem(int Left, int Top, int Right, int Bottom, [MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object BackgroundColor, [In, Optional, MarshalAs(UnmanagedType.Struct)] object BorderColor);

        [DispId(13)]
        void RemoveAllItems();

        [DispId(15)]
        void Close();

        [DispId(16)]
        void Hide();

        [DispId(19)]
        void RemoveItem(int Index);

        /// <summary>
        /// DispId 0 makes Item the default member of the dispatch interface, so a late-bound index
        /// on the popup object itself reaches this method. The PopupControlItem it returns shares
        /// IPopupControlItem's GUID.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PopupControlItem Item(int Index);

        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("547A9CB5-FC2A-490E-912D-10CBDCA735DC"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface IPopupControlItem {
        /// <summary>
        /// Handle crosses as a plain 32-bit int; ComAliasName only records the type-library alias
        /// stdole.OLE_HANDLE and does not change how the value is marshaled.
        /// </summary>
        [DispId(9)]
        void SetIcon([ComAliasName("stdole.OLE_HANDLE")] int Handle, XTPPopupItemIcon itemIcon);

        /// <summary>
        /// TransparentColor is a stdole.OLE_COLOR held in an unsigned 32-bit value. Apart from this
        /// argument and its DispId of 10, SetIcons takes the same arguments as SetIcon.
        /// </summary>
        [DispId(10)]
        void SetIcons([ComAliasName("stdole.OLE_HANDLE")] int Handle, [ComAliasName("stdole.OLE_COLOR")] uint TransparentColor, XTPPopupItemIcon itemIcon);

        [DispId(11)]
        void CenterIcon();

        [DispId(12)]
        void CalculateHeight();

        [DispId(13)]
        void CalculateWidth();
    }

    [ComImport, Guid("470D12B5-D7C6-4C26-AF12-C8252CBB1790"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DProgressBar {
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("FC56D7CD-6295-4E80-AC89-2E09BF05728E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DPushButton {
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("A01B35D0-4187-4FCE-BA0A-D509FF918C46"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DRadioButton {
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("D9F4EB3F-AA83-4018-8B29-2ABB8167DE80"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DResizer {
        /// <summary>
        /// Name goes as a BSTR. The control is placed by x, y, Width and Height, a position and a
        /// size, unlike the four edges that _DPopupControl.AddItem takes.
        /// </summary>
        [DispId(16)]
        void AddControl([MarshalAs(UnmanagedType.BStr)] string Name, int x, int y, int Width, int Height);

        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("049A4A93-CAFD-43BD-B035-0115A72B064F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DScrollBar {
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("AEB43FEE-57D4-4FF3-A4B7-555B252B6146"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DSlider {
        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("E0BF4241-0028-462A-906E-8FB3293148AD"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface ITabControlItem {
        [DispId(11)]
        void Move(int Index);

        /// <summary>
        /// The four edges come back through out parameters, which IDispatch carries as by-reference
        /// VARIANTs. The caller's variables are written when the call returns.
        /// </summary>
        [DispId(13)]
        void GetRect(out int Left, out int Top, out int Right, out int Bottom);
    }

    [ComImport, Guid("7B1FF6F0-12B5-4D04-ACEF-9E7B0BF80F15"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface ITabManagerMargin {
        /// <summary>
        /// Takes four edges in the same Left, Top, Right, Bottom order that ITabControlItem.GetRect
        /// returns them.
        /// </summary>
        [DispId(5)]
        void SetRect(int Left, int Top, int Right, int Bottom);
    }

    [ComImport, Guid("AF18DAB9-DC03-4F19-97B8-A035727D356A"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface ITabPaintManager {
        /// <summary>
        /// The bool result crosses IDispatch as a VARIANT_BOOL, and the interop layer turns it into
        /// a .NET bool.
        /// </summary>
        [DispId(10)]
        bool IsColorSupported(XTPTabColorStyle Color);

        [DispId(20)]
        void SetIconSize(int cx, int cy);
    }

    [ComImport, Guid("ABBB9842-AE6D-46A8-BC77-CEE7D5CE9ED7"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface IToolTipContext {
        /// <summary>
        /// IconTitle takes an XTPToolTipIcon, whose values run from 0 for xtpToolTipIconNone to 3
        /// for xtpToolTipIconError. The enum travels as its int value.
        /// </summary>
        [DispId(2)]
        void ShowTitleAndDescription(bool ShowTitleAndDescription, XTPToolTipIcon IconTitle);

        [DispId(6)]
        bool IsBalloonStyleSupported();

        [DispId(7)]
        void SetMargin(int Left, int Top, int Right, int Bottom);

        [DispId(8)]
        void ShowImage(bool ShowImage, int ImageBase);
    }

    [ComImport, Guid("80C74F1E-03F5-4B12-B8EA-DD339F70D430"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DTreeView {
        /// <summary>
        /// The hexadecimal DispIds 0x13, 0x14 and 0x15 are 19, 20 and 21.
        /// </summary>
        [DispId(0x13)]
        void StartLabelEdit();

        [DispId(0x14)]
        int GetVisibleCount();

        /// <summary>
        /// x and y are floats, not the ints that the other coordinate methods in this file take.
        /// The node comes back as an interface pointer.
        /// </summary>
        [DispId(0x15)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TreeViewNode HitTest(float x, float y);

        [DispId(-552)]
        void AboutBox();
    }

    [ComImport, Guid("E0D1C7E4-F5A2-4894-BD72-036B9AF65F2E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4112)]
    public interface _DWebBrowser {
        /// <summary>
        /// Only URL is required. Flags, TargetFrameName, PostData and Headers are optional VARIANTs
        /// that may be left out.
        /// </summary>
        [DispId(0xe)]
        void Navigate([MarshalAs(UnmanagedType.BStr)] [In] string URL, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Flags, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object TargetFrameName, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object PostData, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Headers);

        /// <summary>
        /// CmdID and CmdExecOpt go as plain ints. pvaIn and pvaOut are VARIANTs that may be left
        /// out.
        /// </summary>
        [DispId(0xf)]
        void ExecWB([In] int CmdID, [In] int CmdExecOpt, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object pvaIn, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object pvaOut);

        [DispId(0x10)]
        void GoBack();

        [DispId(0x11)]
        void GoForward();

        [DispId(0x12)]
        void GoHome();

        [DispId(0x13)]
        void GoSearch();

        /// <summary>
        /// Decimal 20 is 0x14, so Refresh2 falls between GoSearch at 0x13 and Stop at 0x15. Refresh
        /// at 0x16 is a separate member that takes no Level argument.
        /// </summary>
        [DispId(20)]
        void Refresh2([MarshalAs(UnmanagedType.Struct)] [Optional, In] object Level);

        [DispId(0x15)]
        void Stop();

        [DispId(0x16)]
        void Refresh();

        /// <summary>
        /// External goes across as an IDispatch pointer rather than as a VARIANT.
        /// </summary>
        [DispId(0x17)]
        void SetObjectForScripting([MarshalAs(UnmanagedType.IDispatch)] [In] object External);

        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Joins _DMonthCalendar with its .NET event interface under the same GUID. The control
    /// interfaces that follow use the same pattern.
    /// </summary>
    [ComImport, Guid("15C04D1B-711C-46C9-B980-06773DE1D99E")]
    public interface MonthCalendar : _DMonthCalendar, _DMonthCalendarEvents_Event {
    }

    [ComImport, Guid("C5E89995-B020-4907-8A6C-2861828A4AA3")]
    public interface PopupControl : _DPopupControl, _DPopupControlEvents_Event {
    }

    /// <summary>
    /// An item interface such as this one extends only its I-prefixed interface and has no event
    /// interface to join.
    /// </summary>
    [ComImport, Guid("547A9CB5-FC2A-490E-912D-10CBDCA735DC")]
    public interface PopupControlItem : IPopupControlItem {
    }

    [ComImport, Guid("470D12B5-D7C6-4C26-AF12-C8252CBB1790")]
    public interface ProgressBar : _DProgressBar, _DProgressBarEvents_Event {
    }

    [ComImport, Guid("FC56D7CD-6295-4E80-AC89-2E09BF05728E")]
    public interface PushButton : _DPushButton, _DPushButtonEvents_Event {
    }

    [ComImport, Guid("A01B35D0-4187-4FCE-BA0A-D509FF918C46")]
    public interface RadioButton : _DRadioButton, _DRadioButtonEvents_Event {
    }

    [ComImport, Guid("D9F4EB3F-AA83-4018-8B29-2ABB8167DE80")]
    public interface Resizer : _DResizer, _DResizerEvents_Event {
    }

    [ComImport, Guid("049A4A93-CAFD-43BD-B035-0115A72B064F")]
    public interface ScrollBar : _DScrollBar, _DScrollBarEvents_Event {
    }

    [ComImport, Guid("AEB43FEE-57D4-4FF3-A4B7-555B252B6146")]
    public interface Slider : _DSlider, _DSliderEvents_Event {
    }

    [ComImport, Guid("AD6AADB8-451B-4D9D-83E0-CDD3B589178D")]
    public interface TabControl : _DTabControl, _DTabControlEvents_Event {
    }

    [ComImport, Guid("E0BF4241-0028-462A-906E-8FB3293148AD")]
    public interface TabControlItem : ITabControlItem {
    }

    [ComImport, Guid("34C6C5D4-C2E4-43DF-855C-0855AB5A1D7A")]
    public interface TabControlPage : _DTabControlPage, _DTabControlPageEvents_Event {
    }

    [ComImport, Guid("7B1FF6F0-12B5-4D04-ACEF-9E7B0BF80F15")]
    public interface TabManagerMargin : ITabManagerMargin {
    }

    [ComImport, Guid("AF18DAB9-DC03-4F19-97B8-A035727D356A")]
    public interface TabPaintManager : ITabPaintManager {
    }

    [ComImport, Guid("3E805BE3-FAF9-4CE9-978C-17E58F2C046D")]
    public interface TaskDialog : _DTaskDialog, _DTaskDialogEvents_Event {
    }

    [ComImport, Guid("ABBB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    public interface ToolTipContext : IToolTipContext {
    }

    [ComImport, Guid("0383B7D3-A2ED-489C-983A-A54B4C40B99F")]
    public interface TrayIcon : _DTrayIcon, _DTrayIconEvents_Event {
    }

    [ComImport, Guid("80C74F1E-03F5-4B12-B8EA-DD339F70D430")]
    public interface TreeView : _DTreeView, _DTreeViewEvents_Event {
    }

    [ComImport, Guid("E0D1C7E4-F5A2-4894-BD72-036B9AF65F2E")]
    public interface WebBrowser : _DWebBrowser, _DWebBrowserEvents_Event {
    }

    /// <summary>
    /// Events interfaces of the coclasses. The ...Class wrappers declare no events, so these are
    /// empty.
    /// </summary>
    [ComVisible(false)]
    public interface _DMonthCalendarEvents_Event {
    }

    /// <summary>
    /// ComVisible(false) keeps these event interfaces out of any type library exported from the
    /// assembly, so COM never sees them.
    /// </summary>
    [ComVisible(false)]
    public interface _DPopupControlEvents_Event {
    }

    [ComVisible(false)]
    public interface _DProgressBarEvents_Event {
    }

    [ComVisible(false)]
    public interface _DPushButtonEvents_Event {
    }

    [ComVisible(false)]
    public interface _DRadioButtonEvents_Event {
    }

    [ComVisible(false)]
    public interface _DResizerEvents_Event {
    }

    [ComVisible(false)]
    public interface _DScrollBarEvents_Event {
    }

    [ComVisible(false)]
    public interface _DSliderEvents_Event {
    }

    [ComVisible(false)]
    public interface _DTabControlEvents_Event {
    }

    [ComVisible(false)]
    public interface _DTabControlPageEvents_Event {
    }

    [ComVisible(false)]
    public interface _DTaskDialogEvents_Event {
    }

    [ComVisible(false)]
    public interface _DTrayIconEvents_Event {
    }

    [ComVisible(false)]
    public interface _DTreeViewEvents_Event {
    }

    [ComVisible(false)]
    public interface _DWebBrowserEvents_Event {
    }

    /// <summary>
    /// Source interfaces named by typeof in ComSourceInterfaces of TreeViewClass and
    /// WebBrowserClass; no event of them is handled.
    /// </summary>
    [ComImport, Guid("14188166-7576-42AD-8843-3595091612AA"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DTreeViewEvents {
    }

    /// <summary>
    /// Like the item interfaces, it carries InterfaceIsIDispatch and 4096, without the FHidden flag
    /// that the control interfaces have.
    /// </summary>
    [ComImport, Guid("F206D0F3-CDF2-467B-9DD7-EB7163851C7B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((System.Int16)4096)]
    public interface _DWebBrowserEvents {
    }
}
