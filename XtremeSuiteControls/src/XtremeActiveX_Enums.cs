/*
 * Integer option enums shared by the controls: system theme, image state, text alignment, popup
 * animation, icon, theme and state, and tab appearance and frame. Each GUID identifies its enum in
 * the type library, and the numbers must stay as they are to match the COM side.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.InteropServices;


    /// <summary>
    /// xtpSystemThemeUnknown is 0, so a default-valued field reads as unknown; xtpSystemThemeAuto
    /// is the highest value, 6.
    /// </summary>
    [Guid("12375D54-0E11-4AE3-AD8D-AD6D22403E31")]
    public enum XTPCurrentSystemTheme {
        
        xtpSystemThemeUnknown = 0,
        
        xtpSystemThemeBlue = 1,
        
        xtpSystemThemeOlive = 2,
        
        xtpSystemThemeSilver = 3,
        
        xtpSystemThemeRoyale = 4,
        
        xtpSystemThemeAero = 5,
        
        xtpSystemThemeAuto = 6,
    }
    
    [Guid("1333223A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPImageState {
        
        xtpImageNormal = 0,
        
        xtpImageDisabled = 1,
        
        xtpImageHot = 2,
        
        xtpImageChecked = 3,
        
        xtpImagePressed = 4,
    }
    
    /// <summary>
    /// Apart from the two zeros, each value is a single bit, so values can be combined with |.
    /// DT_TOP and DT_LEFT share 0, so neither can be detected in a combination. The enum has no
    /// Flags attribute, so DT_CENTER | DT_VCENTER | DT_SINGLELINE, which is 1 | 4 | 0x20 = 0x25,
    /// prints 37 from ToString.
    /// </summary>
    [Guid("FFE3C7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPItemAlignment {
        
        DT_TOP = 0,
        
        DT_LEFT = 0,
        
        DT_CENTER = 1,
        
        DT_RIGHT = 2,
        
        DT_VCENTER = 4,
        
        DT_BOTTOM = 8,
        
        DT_WORDBREAK = 0x10,
        
        DT_SINGLELINE = 0x20,
        
        DT_END_ELLIPSIS = 0x8000,
    }
    
    [Guid("456FC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPPopupAnimation {
        
        xtpPopupAnimationNone = 0,
        
        xtpPopupAnimationFade = 1,
        
        xtpPopupAnimationSlide = 2,
        
        xtpPopupAnimationUnfold = 3,
    }
    
    /// <summary>
    /// The values are the distinct bits 1, 2 and 4, and none is 0, so a default-valued field
    /// matches no named member.
    /// </summary>
    [Guid("123FC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPPopupItemIcon {
        
        xtpPopupItemIconNormal = 1,
        
        xtpPopupItemIconSelected = 2,
        
        xtpPopupItemIconPressed = 4,
    }
    
    [Guid("1DBFC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPPopupPaintTheme {
        
        xtpPopupThemeOffice2000 = 0,
        
        xtpPopupThemeOfficeXP = 1,
        
        xtpPopupThemeOffice2003 = 2,
        
        xtpPopupThemeMSN = 3,
        
        xtpPopupThemeOffice2007 = 4,
        
        xtpPopupThemeCustom = 5,
    }
    
    /// <summary>
    /// States numbered 0 to 3, with closed at 0, so a default-valued field reads as closed.
    /// </summary>
    [Guid("789FC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPPopupState {
        
        xtpPopupStateClosed = 0,
        
        xtpPopupStateExpanding = 1,
        
        xtpPopupStateShow = 2,
        
        xtpPopupStateCollapsing = 3,
    }
    
    [Guid("DEF6C7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPTabAppearanceStyle {
        
        xtpTabAppearancePropertyPage = 0,
        
        xtpTabAppearancePropertyPageSelected = 1,
        
        xtpTabAppearancePropertyPageFlat = 2,
        
        xtpTabAppearancePropertyPage2003 = 3,
        
        xtpTabAppearanceStateButtons = 4,
        
        xtpTabAppearanceVisualStudio = 5,
        
        xtpTabAppearanceFlat = 6,
        
        xtpTabAppearanceExcel = 7,
        
        xtpTabAppearanceVisio = 8,
        
        xtpTabAppearanceVisualStudio2005 = 9,
        
        xtpTabAppearancePropertyPage2007 = 10,
    }
    
    [Guid("3333C7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPTabClientFrame {
        
        xtpTabFrameBorder = 0,
        
        xtpTabFrameSingleLine = 1,
        
        xtpTabFrameNone = 2,
    }
}
