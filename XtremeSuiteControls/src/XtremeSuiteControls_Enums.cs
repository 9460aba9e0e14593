namespace XtremeSuiteControls {
    using System;
    using System.Runtime.InteropServices;


    /// <summary>
    /// Colour style asked about by ITabPaintManager.IsColorSupported; no member is named by the
    /// callers.
    /// </summary>
    [Guid("B1B469E7-457F-4BDC-8C7B-3BADC6EF19D3")]
    public enum XTPTabColorStyle {
    }
    
    /// <summary>
    /// Navigate button of a tab control, and how ShowNavigateButton shows it; no member is named
    /// by the callers.
    /// </summary>
    [Guid("5943C8E3-C9D9-43E7-AB69-0EDD9ABC39FE")]
    public enum XTPTabNavigateButton {
    }
    
    [Guid("1431B020-C5D3-4723-BE3E-5CCA5F589C49")]
    public enum XTPTabNavigateButtonFlags {
    }
    
    [Guid("1348923A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPToolTipIcon {
        
        xtpToolTipIconNone = 0,
        
        xtpToolTipIconInfo = 1,
        
        xtpToolTipIconWarning = 2,
        
        xtpToolTipIconError = 3,
    }
}
