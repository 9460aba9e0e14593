/*
 * Declares two event-handler delegate types that are hidden from COM, each taking one argument
 * marshaled as a COM interface pointer.
 */
namespace XtremePropertyGrid
{
    using System.Runtime.InteropServices;
    
    
    [ComVisibleAttribute(false)]
    public delegate void _DPropertyGridEvents_ValueChangedEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    [ComVisibleAttribute(false)]
    public delegate void _DPropertyGridEvents_VerbClickEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridVerb Verb);
}
