/*
 * Declares managed wrappers for COM classes of a control library, plus the enums their members
 * take. Each class is marked ComImport with a Guid, so creating one activates the COM class
 * registered under that Guid. Every method is an extern whose body the runtime supplies, so each
 * call goes straight to the COM object under its DispId and the wrapper keeps no state of its own.
 * The controls name their event source interfaces through ComSourceInterfaces, as a null-separated
 * list ending in a double null, and carry TypeLibType flags. The item, margin, paint manager and
 * tooltip context classes carry neither, and items reach callers as return values of AddItem,
 * InsertItem, Item and HitTest. Values cross the boundary only as marshalled arguments: strings as
 * BSTR, optional values as VARIANT, and handles and colors as 32-bit integers.
 */
namespace XtremeSuiteControls
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("54B060B4-92E8-499C-AEB8-E03AACC6B6F5")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DMonthCalendarEvents\0\0")]
    public class MonthCalendarClass : _DMonthCalendar, MonthCalendar, _DMonthCalendarEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Item")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("548BCC78-6641-493E-AE36-4026D0917D1D")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DPopupControlEvents\0\0")]
    public class PopupControlClass : _DPopupControl, PopupControl, _DPopupControlEvents_Event
    {
        // Methods
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetSize(int cx, int cy);
        
        /// <summary>
        /// Like every method here, Show has no managed body: the runtime forwards the call under
        /// dispatch id 11, and nothing is cached on the managed side between calls.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Show();
        
        /// <summary>
        /// The item's rectangle is given as four edges rather than origin and size. For example,
        /// Left 10, Top 20, Right 110, Bottom 40 describes an item 100 wide and 20 high. Caption
        /// travels as a BSTR. Both colors are optional VARIANT-marshalled objects, so callers may
        /// leave them out. The new item comes back as a COM interface pointer typed as
        /// PopupControlItem.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PopupControlItem AddItem(int Left, int Top, int Right, int Bottom, [MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object BackgroundColor, [In, Optional, MarshalAs(UnmanagedType.Struct)] object BorderColor);
        
        /// <summary>
        /// The dispatch ids in this class are not contiguous (10 to 13, 15, 16, 19, then 0). A new
        /// member's id therefore cannot be inferred from its neighbours.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveAllItems();
        
        /// <summary>
        /// Close (id 15) and Hide (id 16) are separate dispatch members. The wrapper adds no logic
        /// to tell them apart, so any difference between them lies in the COM object.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Close();
        
        /// <summary>
        /// Hide returns nothing, so the call gives no signal of whether the popup was visible
        /// beforehand.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Hide();
        
        /// <summary>
        /// Index is forwarded unchanged with no range check in the wrapper. Which number the first
        /// item has, and what happens for an index outside the list, are decided by the COM object.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveItem(int Index);
        
        /// <summary>
        /// Dispatch id 0 is the standard id of an object's default member, which matches
        /// DefaultMember("Item") on this class. Late-bound callers that index the popup directly
        /// therefore reach this method. The item is returned as an interface pointer.
        /// </summary>
        [DispId(0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PopupControlItem Item(int Index);
        
        /// <summary>
        /// Dispatch id -552 is the standard OLE id for showing an about box. The same id sits on
        /// AboutBox in each control class in this file.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("1AC5136A-B94D-4848-955C-1D0AFDD2862F")]
    public class PopupControlItemClass : IPopupControlItem, PopupControlItem
    {
        // Methods
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetIcon([ComAliasName("stdole.OLE_HANDLE")] int Handle, XTPPopupItemIcon itemIcon);
        
        /// <summary>
        /// This overload adds TransparentColor, typed as OLE_COLOR and passed as an unsigned 32-bit
        /// value. Handle is an OLE_HANDLE carried in a 32-bit int, exactly as in SetIcon.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetIcons([ComAliasName("stdole.OLE_HANDLE")] int Handle, [ComAliasName("stdole.OLE_COLOR")] uint TransparentColor, XTPPopupItemIcon itemIcon);
        
        /// <summary>
        /// CenterIcon takes no arguments and returns nothing, so it acts only on state held inside
        /// the COM item.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void CenterIcon();
        
        /// <summary>
        /// Neither CalculateHeight nor CalculateWidth returns a value or has an out parameter. Any
        /// size they work out is therefore not handed back through the call itself.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void CalculateHeight();
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void CalculateWidth();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("416CFC26-BA1D-48D2-9A1D-2F8F86811496")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DProgressBarEvents\0\0")]
    public class ProgressBarClass : _DProgressBar, ProgressBar, _DProgressBarEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("7023F966-1EF5-457D-AB0B-19DDEDF0AEE5")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DPushButtonEvents\0\0")]
    public class PushButtonClass : _DPushButton, PushButton, _DPushButtonEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("F07495B9-18B9-42DB-8500-0C5AC710BC08")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DRadioButtonEvents\0\0")]
    public class RadioButtonClass : _DRadioButton, RadioButton, _DRadioButtonEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [Guid("44CB21DD-A4B4-40E9-83C9-C2B36A580736")]
    [ComSourceInterfaces("XtremeSuiteControls._DResizerEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    public class ResizerClass : _DResizer, Resizer, _DResizerEvents_Event
    {
        // Methods
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddControl([MarshalAs(UnmanagedType.BStr)] string Name, int x, int y, int Width, int Height);
        
        /// <summary>
        /// No owner window or other argument is passed, so the about box gets nothing from managed
        /// code beyond the call.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("_Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("142A4B35-FAEA-4B73-8025-148CC0566ABD")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DScrollBarEvents\0\0")]
    public class ScrollBarClass : _DScrollBar, ScrollBar, _DScrollBarEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("7775FFF3-A24A-474F-94B7-F16BECE8869D")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DSliderEvents\0\0")]
    public class SliderClass : _DSlider, Slider, _DSliderEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [DefaultMember("Item")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5F013155-C2E9-4873-9767-1518A9154686")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("XtremeSuiteControls._DTabControlEvents\0\0")]
    public class TabControlClass : _DTabControl, TabControl, _DTabControlEvents_Event
    {
        // Methods
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TabControlItem InsertItem(int Index, [MarshalAs(UnmanagedType.BStr)] string Caption, [ComAliasName("stdole.OLE_HANDLE")] int Child, int Image);
        
        /// <summary>
        /// The image list is marshalled as an IDispatch pointer, so whatever object is passed is
        /// reached by the control through late-bound dispatch.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetImageList([MarshalAs(UnmanagedType.IDispatch)] object ImageList);
        
        /// <summary>
        /// As with the popup's RemoveItem, the index goes through unchecked, and the COM object
        /// decides how an out-of-range value is handled.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveItem(int Index);
        
        /// <summary>
        /// Dispatch id 0 makes Item the default member, in line with DefaultMember("Item") on this
        /// class. An indexed late-bound access on the tab control lands here.
        /// </summary>
        [DispId(0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TabControlItem Item(int Index);
        
        /// <summary>
        /// RemoveAll returns nothing, so a caller learns how many tabs were removed only by
        /// querying the control before the call.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveAll();
        
        /// <summary>
        /// x and y are forwarded as plain ints without any conversion between coordinate systems.
        /// The frame they are measured in is whatever the COM control expects.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TabControlItem HitTest(int x, int y);
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShowNavigateButton(XTPTabNavigateButton Button, XTPTabNavigateButtonFlags Flags);
        
        /// <summary>
        /// The four edges come back through out parameters, so the caller supplies four int
        /// variables. Width and height are differences of edges; for example, Left 2 and Right 302
        /// give a width of 300.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetClientRect(out int Left, out int Top, out int Right, out int Bottom);
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [Guid("1DC3FB95-9808-4CBF-BAC2-F2455C8C8A46")]
    [ClassInterface(ClassInterfaceType.None)]
    public class TabControlItemClass : ITabControlItem, TabControlItem
    {
        // Methods
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Move(int Index);
        
        /// <summary>
        /// GetRect uses the same edge convention as TabControlClass.GetClientRect: four out ints,
        /// with width equal to Right minus Left.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetRect(out int Left, out int Top, out int Right, out int Bottom);
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [Guid("61F34882-4EC1-4B39-B1CB-69B8AB6CEB63")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("XtremeSuiteControls._DTabControlPageEvents\0\0")]
    public class TabControlPageClass : _DTabControlPage, TabControlPage, _DTabControlPageEvents_Event
    {
        // Methods
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [Guid("E245C475-92F4-4AF7-9231-F158D1A035C3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class TabManagerMarginClass : ITabManagerMargin, TabManagerMargin
    {
        // Methods
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetRect(int Left, int Top, int Right, int Bottom);
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [Guid("79EB54C2-BDD4-4257-8CF4-A2AB1674C51E")]
    [ClassInterface(ClassInterfaceType.None)]
    public class TabPaintManagerClass : ITabPaintManager, TabPaintManager
    {
        // Methods
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool IsColorSupported(XTPTabColorStyle Color);
        
        /// <summary>
        /// Width and height go as two ints, cx first and then cy, the same order as
        /// PopupControlClass.SetSize.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetIconSize(int cx, int cy);
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [Guid("290DB1A0-C831-4391-95E1-7B3C091B6753")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("XtremeSuiteControls._DTaskDialogEvents\0\0")]
    public class TaskDialogClass : _DTaskDialog, TaskDialog, _DTaskDialogEvents_Event
    {
        // Methods
        
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int ShowDialog();
        
        /// <summary>
        /// Each button carries a caller-chosen integer Id. EnableButton and ClickButton identify
        /// buttons with an int parameter also named Id, and ShowDialog returns an int. The wrapper
        /// itself keeps no table linking these values.
        /// </summary>
        [DispId(33)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddButton([MarshalAs(UnmanagedType.BStr)] string Text, int Id);
        
        /// <summary>
        /// Radio buttons get their own Id values, which EnableRadioButton and ClickRadioButton take
        /// in the same way that the push-button methods take theirs.
        /// </summary>
        [DispId(34)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddRadioButton([MarshalAs(UnmanagedType.BStr)] string Text, int Id);
        
        /// <summary>
        /// Reset has no parameters and no result, so what it clears is determined entirely by the
        /// COM object.
        /// </summary>
        [DispId(35)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Reset();
        
        /// <summary>
        /// Enable is a single bool, so the same member both enables and disables a radio button.
        /// </summary>
        [DispId(36)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnableRadioButton(int Id, bool Enable);
        
        [DispId(37)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnableButton(int Id, bool Enable);
        
        /// <summary>
        /// ClickButton returns nothing. Any outcome of the simulated click reaches the caller only
        /// through events or the dialog's state.
        /// </summary>
        [DispId(38)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ClickButton(int Id);
        
        [DispId(39)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ClickRadioButton(int Id);
        
        /// <summary>
        /// Min and Max are forwarded as given, and the wrapper does not check that Min is below
        /// Max.
        /// </summary>
        [DispId(40)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetProgressBarRange(int Min, int Max);
        
        /// <summary>
        /// The XML is passed whole as a BSTR string, not as a path. Section and the optional
        /// VARIANT Parameters go along with it, and the bool result is whatever the COM object
        /// reports.
        /// </summary>
        [DispId(41)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool CreateFromXML([MarshalAs(UnmanagedType.BStr)] string XMLString, [MarshalAs(UnmanagedType.BStr)] string Section, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Parameters);
        
        /// <summary>
        /// The same member starts or stops the marquee depending on StartMarquee. MilliSeconds is
        /// forwarded as an int, with no check on its range in the wrapper.
        /// </summary>
        [DispId(42)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StartProgressBarMarquee(bool StartMarquee, int MilliSeconds);
        
        /// <summary>
        /// This is the same about-box dispatch id, -552, used by every control class here.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// Wrapper class for XtremeSuiteControls.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BDDDB4DB-8C00-4F05-AF87-9F05BCB55475")]
    public class ToolTipContextClass : IToolTipContext, ToolTipContext
    {
        // Methods
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShowTitleAndDescription(bool ShowTitleAndDescription, XTPToolTipIcon IconTitle);
        
        /// <summary>
        /// Nothing is cached in the wrapper, so each call asks the COM object again.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool IsBalloonStyleSupported();
        
        /// <summary>
        /// The margins are given as four edge values, in the Left, Top, Right, Bottom order used
        /// throughout this file.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetMargin(int Left, int Top, int Right, int Bottom);
        
        /// <summary>
        /// ShowImage sets a bool and an int base together in one call, so both values must be
        /// supplied even when only one changes.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShowImage(bool ShowImage, int ImageBase);
    }

    /// <summary>
    /// The Guid identifies the enum in the type library. Values cross the COM boundary as ints, so
    /// renumbering a member changes the number the COM object receives.
    /// </summary>
    [Guid("89376838-4700-44D7-844A-8E77479A2FF0")]
    public enum ProgressBarOrientation
    {
        xtpProgressBarHorizontal = 0,
        /// <summary>
        /// Horizontal is 0 and Vertical is 1 here, in ScrollBarOrientation and in SliderOrientation
        /// alike, though the three are distinct types that need a cast to convert.
        /// </summary>
        xtpProgressBarVertical = 1
    }

    [Guid("34223238-4700-44D7-844A-8E77479A2FF0")]
    public enum ProgressBarScrolling
    {
        xtpProgressBarStandard = 0,
        xtpProgressBarSmooth = 1,
        /// <summary>
        /// Marquee has value 2, the same number as xtpTaskProgressBarMarquee, but the two enums are
        /// separate types.
        /// </summary>
        xtpProgressBarMarquee = 2
    }

    /// <summary>
    /// The four styles run from 0 to 3 without gaps, with the normal style at 0.
    /// </summary>
    [Guid("33421344-A6AC-46F6-A791-69522EC9F482")]
    public enum PushButtonStyle
    {
        xtpButtonNormal = 0,
        xtpButtonDropDown = 1,
        xtpButtonDropDownRight = 2,
        xtpButtonSplitDropDown = 3
    }

    /// <summary>
    /// Values run from 0 to 4 without gaps, with the no-border style at 0.
    /// </summary>
    [Guid("333FC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum ResizerBorderStyle
    {
        xtpBorderNone = 0,
        xtpBorderFlat = 1,
        xtpBorderStaticEdge = 2,
        xtpBorderClientEdge = 3,
        xtpBorderFrame = 4
    }

    /// <summary>
    /// Horizontal is 0 and Vertical is 1.
    /// </summary>
    [Guid("45452838-4700-44D7-844A-8E77479A2FF0")]
    public enum ScrollBarOrientation
    {
        xtpScrollBarHorizontal = 0,
        xtpScrollBarVertical = 1
    }

    [Guid("87878838-4700-44D7-844A-8E77479A2FF0")]
    public enum SliderOrientation
    {
        xtpSliderHorizontal = 0,
        xtpSliderVertical = 1
    }

    /// <summary>
    /// The four tick placements run from 0 to 3, with the no-ticks value at 3 rather than 0.
    /// </summary>
    [Guid("345345D4-A6AC-46F6-A791-69522EC9F482")]
    public enum SliderTickStyle
    {
        xtpSliderBottomRight = 0,
        xtpSliderTopLeft = 1,
        xtpSliderBoth = 2,
        xtpSliderNoTicks = 3
    }

    /// <summary>
    /// Unlike the other enums here, the values are distinct powers of two starting at 1, so they
    /// can be combined with bitwise OR. For example, Yes | No gives 6, and Ok | Cancel gives 9.
    /// </summary>
    [Guid("23422966-A3F1-440B-A8BB-2C4FC8DE131A")]
    public enum TaskDialogCommonButtons
    {
        xtpTaskButtonOk = 1,
        xtpTaskButtonYes = 2,
        xtpTaskButtonNo = 4,
        xtpTaskButtonCancel = 8,
        xtpTaskButtonRetry = 16,
        /// <summary>
        /// As the highest flag, Close is 32, so OR-ing all six values gives 63.
        /// </summary>
        xtpTaskButtonClose = 32
    }

    /// <summary>
    /// Values run from 0 to 5, with None at 0 and Custom at 5.
    /// </summary>
    [Guid("45380266-A3F1-440B-A8BB-2C4FC8DE131A")]
    public enum TaskDialogIcon
    {
        xtpTaskIconNone = 0,
        xtpTaskIconWarning = 1,
        xtpTaskIconError = 2,
        xtpTaskIconInformation = 3,
        xtpTaskIconShield = 4,
        xtpTaskIconCustom = 5
    }

    /// <summary>
    /// None is 0, so a zero value means no progress bar style is chosen.
    /// </summary>
    [Guid("35345126-A3F1-440B-A8BB-2C4FC8DE131A")]
    public enum TaskDialogProgressBarStyle
    {
        xtpTaskProgressBarNone = 0,
        xtpTaskProgressBarNormal = 1,
        xtpTaskProgressBarMarquee = 2
    }

    /// <summary>
    /// Overlay is 0, and the four placements that keep image and text apart follow it as 1 to 4.
    /// </summary>
    [Guid("345223D4-A6AC-46F6-A791-69522EC9F482")]
    public enum TextImageRelationStyle
    {
        xtpOverlay = 0,
        xtpImageAboveText = 1,
        xtpTextAboveImage = 2,
        xtpImageBeforeText = 3,
        xtpTextBeforeImage = 4
    }
}
