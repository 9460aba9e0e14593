/*
 * Wraps a COM web-browser control: the runtime forwards each extern call to the COM object by its
 * dispatch id, and the control's events reach .NET handlers through _DWebBrowserEvents_Event.
 * Navigation, command and refresh calls take their optional arguments as variants, which leaves
 * defaults to the COM side.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    [ComImport]
    [Guid("3B0F8657-7EF7-4012-89E5-9C62BD16B679")]
    [TypeLibType(((short)(0x22)))]
    [ComSourceInterfaces(typeof(_DWebBrowserEvents))]
    [ClassInterface(ClassInterfaceType.None)]
    public class WebBrowserClass : _DWebBrowser, WebBrowser, _DWebBrowserEvents_Event {
        
        /// <summary>
        /// Only URL is required. Flags, TargetFrameName, PostData and Headers are variants, so an
        /// omitted argument is sent as a missing-parameter value rather than as null or an empty
        /// string.
        /// </summary>
        [DispId(0xe)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Navigate([MarshalAs(UnmanagedType.BStr)] [In] string URL, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Flags, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object TargetFrameName, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object PostData, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Headers);
        
        /// <summary>
        /// CmdID and CmdExecOpt are plain ints that the managed side passes through without
        /// checking them. pvaIn and pvaOut are optional variants.
        /// </summary>
        [DispId(0xf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ExecWB([In] int CmdID, [In] int CmdExecOpt, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object pvaIn, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object pvaOut);
        
        [DispId(0x10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void GoBack();
        
        [DispId(0x11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void GoForward();
        
        [DispId(0x12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void GoHome();
        
        [DispId(0x13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void GoSearch();
        
        /// <summary>
        /// DispId 20 is 0x14 in hex, so the ids here run unbroken from 0xe to 0x17. Refresh2
        /// differs from Refresh only in taking an optional Level variant.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Refresh2([MarshalAs(UnmanagedType.Struct)] [Optional, In] object Level);
        
        [DispId(0x15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Stop();
        
        [DispId(0x16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// The object is marshaled as IDispatch, so it must be exposable to COM through that
        /// interface.
        /// </summary>
        [DispId(0x17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SetObjectForScripting([MarshalAs(UnmanagedType.IDispatch)] [In] object External);
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
}
