/*
 * Scroll-bar styles for the web-browser control, numbered 0 to 2, with the standard style at 0.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.InteropServices;


    [Guid("34441838-4700-44D7-844A-8E77479A2FF0")]
    public enum WebBrowserScrollBar {
        
        xtpScrollBarStandard = 0,
        
        xtpScrollBarFlat = 1,
        
        xtpScrollBarNone = 2,
    }
}
