/*
 * Wraps a COM tree-view control: the runtime forwards each extern call to the COM object by its
 * dispatch id, and the control's events reach .NET handlers through _DTreeViewEvents_Event.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    [ComImport]
    [Guid("1C64EC5E-0820-47B9-985E-6FBE25DD26EB")]
    [TypeLibType(((short)(0x26)))]
    [ComSourceInterfaces(typeof(_DTreeViewEvents))]
    [ClassInterface(ClassInterfaceType.None)]
    public class TreeViewClass : _DTreeView, TreeView, _DTreeViewEvents_Event {
        
        [DispId(0x13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void StartLabelEdit();
        
        [DispId(0x14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int GetVisibleCount();
        
        /// <summary>
        /// HitTest takes float coordinates and returns the COM node as a TreeViewNode interface, so
        /// the caller reads or changes that node through further late-bound calls.
        /// </summary>
        [DispId(0x15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TreeViewNode HitTest(float x, float y);
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
}
