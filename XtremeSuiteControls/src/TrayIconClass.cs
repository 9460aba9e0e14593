/*
 * Wraps a COM tray-icon control for .NET code. Each extern method has no managed body, so the
 * runtime forwards every call to the underlying COM object by its dispatch id. Events raised by
 * the COM object arrive through _DTrayIconEvents and surface as .NET events through
 * _DTrayIconEvents_Event. No class interface is generated, so callers reach members through the
 * interfaces the class implements.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    [ComImport]
    [Guid("CAC31DE9-DC33-42A3-BA9C-C00BD5419148")]
    [TypeLibType(((short)(0x22)))]
    [ComSourceInterfaces(typeof(_DTrayIconEvents))]
    [ClassInterface(ClassInterfaceType.None)]
    public class TrayIconClass : _DTrayIcon, TrayIcon, _DTrayIconEvents_Event {
        
        [DispId(0x2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ShowBalloonTip([In] int Timeout, [MarshalAs(UnmanagedType.BStr)] [In] string TipTitle, [MarshalAs(UnmanagedType.BStr)] 
            [In] string TipText, [In] int TipIcon);
        
        /// <summary>
        /// The window handle is passed as an int rather than an IntPtr, so callers pass the
        /// handle's integer value.
        /// </summary>
        [DispId(0x3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void MinimizeToTray([In] [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        
        [DispId(0x4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void MaximizeFromTray([In] [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
}
