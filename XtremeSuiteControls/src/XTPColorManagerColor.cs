/*
 * Names the colour indexes the colour manager accepts, in two ranges: STDCOLOR_ members from 1 to
 * 28 and XPCOLOR_ members from 30 to 57. The numbers are fixed and must match the COM side. Gaps
 * in the ranges are values with no name here, and declaration order does not change any value.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.InteropServices;


    [Guid("45675D54-0E11-4AE3-AD8D-AD6D22403E31")]
    public enum XTPColorManagerColor {
        
        STDCOLOR_BACKGROUND = 1,
        
        STDCOLOR_ACTIVECAPTION = 2,
        
        STDCOLOR_INACTIVECAPTION = 3,
        
        STDCOLOR_MENU = 4,
        
        STDCOLOR_WINDOW = 5,
        
        STDCOLOR_WINDOWFRAME = 6,
        
        STDCOLOR_MENUTEXT = 7,
        
        STDCOLOR_WINDOWTEXT = 8,
        
        STDCOLOR_CAPTIONTEXT = 9,
        
        STDCOLOR_ACTIVEBORDER = 10,
        
        STDCOLOR_INACTIVEBORDER = 11,
        
        STDCOLOR_APPWORKSPACE = 12,
        
        STDCOLOR_HIGHLIGHT = 13,
        
        STDCOLOR_HIGHLIGHTTEXT = 14,
        
        STDCOLOR_BTNFACE = 15,
        
        STDCOLOR_BTNSHADOW = 16,
        
        STDCOLOR_GRAYTEXT = 17,
        
        STDCOLOR_BTNTEXT = 18,
        
        STDCOLOR_INACTIVECAPTIONTEXT = 19,
        
        STDCOLOR_BTNHIGHLIGHT = 20,
        
        STDCOLOR_3DDKSHADOW = 21,
        
        STDCOLOR_3DLIGHT = 22,
        
        STDCOLOR_INFOTEXT = 23,
        
        STDCOLOR_INFOBK = 24,
        
        /// <summary>
        /// The values run from 1 to 24 without a break, then skip 25 and resume at 26, so 25 has no
        /// name in this enum.
        /// </summary>
        STDCOLOR_HOTLIGHT = 26,
        
        STDCOLOR_GRADIENTACTIVECAPTION = 27,
        
        STDCOLOR_GRADIENTINACTIVECAPTION = 28,
        
        /// <summary>
        /// XPCOLOR_ values start at 30. Nothing is named 29, so casting 29 to this type gives a
        /// value whose ToString prints the number.
        /// </summary>
        XPCOLOR_TOOLBAR_FACE = 30,
        
        XPCOLOR_HIGHLIGHT = 31,
        
        XPCOLOR_HIGHLIGHT_BORDER = 32,
        
        XPCOLOR_HIGHLIGHT_PUSHED = 33,
        
        /// <summary>
        /// These two are declared out of numeric order, between 33 and 34. Enum.GetValues sorts by
        /// value, so it lists them after XPCOLOR_GRAYTEXT (35).
        /// </summary>
        XPCOLOR_HIGHLIGHT_CHECKED = 36,
        
        XPCOLOR_HIGHLIGHT_CHECKED_BORDER = 37,
        
        XPCOLOR_ICONSHADDOW = 34,
        
        XPCOLOR_GRAYTEXT = 35,
        
        XPCOLOR_TOOLBAR_GRIPPER = 38,
        
        XPCOLOR_SEPARATOR = 39,
        
        XPCOLOR_DISABLED = 40,
        
        XPCOLOR_MENUBAR_FACE = 41,
        
        XPCOLOR_MENUBAR_EXPANDED = 42,
        
        XPCOLOR_MENUBAR_BORDER = 43,
        
        XPCOLOR_MENUBAR_TEXT = 44,
        
        XPCOLOR_HIGHLIGHT_TEXT = 45,
        
        XPCOLOR_TOOLBAR_TEXT = 46,
        
        XPCOLOR_PUSHED_TEXT = 47,
        
        XPCOLOR_TAB_INACTIVE_BACK = 48,
        
        XPCOLOR_TAB_INACTIVE_TEXT = 49,
        
        XPCOLOR_HIGHLIGHT_PUSHED_BORDER = 50,
        
        XPCOLOR_3DFACE = 51,
        
        XPCOLOR_3DSHADOW = 52,
        
        /// <summary>
        /// 52 is followed by 54; no member is 53.
        /// </summary>
        XPCOLOR_FRAME = 54,
        
        XPCOLOR_SPLITTER_FACE = 55,
        
        XPCOLOR_LABEL = 56,
        
        XPCOLOR_STATICFRAME = 57,
    }
}
