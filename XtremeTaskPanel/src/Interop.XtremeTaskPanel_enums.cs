/*
 * Defines the integer constants that the task panel's COM members take and return, each enum
 * carrying a Guid that identifies it in the type library. Enums marshal as their integer values,
 * so renumbering a member changes what the server receives. XTPItemAlignment and
 * XTPTaskPanelItemAllowDrag are bit sets without [Flags]: they combine with bitwise OR, and
 * ToString on an unnamed combination prints a number.
 */
using System;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    /// <summary>
    /// STDCOLOR members run from 1 to 28 with 25 absent. XPCOLOR members run from 30 to 57 with 53
    /// absent, and they are not declared in numeric order: 36 and 37 come before 34 and 35. An int
    /// such as 25 or 53 still casts to this type but has no name.
    /// </summary>
    [Guid("45675D54-0E11-4AE3-AD8D-AD6D22403E31")]
    public enum XTPColorManagerColor
    {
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
        STDCOLOR_HOTLIGHT = 26,
        STDCOLOR_GRADIENTACTIVECAPTION = 27,
        STDCOLOR_GRADIENTINACTIVECAPTION = 28,
        XPCOLOR_TOOLBAR_FACE = 30,
        XPCOLOR_HIGHLIGHT = 31,
        XPCOLOR_HIGHLIGHT_BORDER = 32,
        XPCOLOR_HIGHLIGHT_PUSHED = 33,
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
        XPCOLOR_FRAME = 54,
        XPCOLOR_SPLITTER_FACE = 55,
        XPCOLOR_LABEL = 56,
        XPCOLOR_STATICFRAME = 57,
    }

    [Guid("12375D54-0E11-4AE3-AD8D-AD6D22403E31")]
    public enum XTPCurrentSystemTheme
    {
        /// <summary>
        /// Zero is Unknown, so a default-initialised value reads as unknown rather than as a theme.
        /// </summary>
        xtpSystemThemeUnknown = 0,
        xtpSystemThemeBlue = 1,
        xtpSystemThemeOlive = 2,
        xtpSystemThemeSilver = 3,
        xtpSystemThemeRoyale = 4,
        xtpSystemThemeAero = 5,
        xtpSystemThemeAuto = 6,
    }

    [Guid("1333223A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPImageState
    {
        /// <summary>
        /// Zero is Normal, so default(XTPImageState) is the normal state.
        /// </summary>
        xtpImageNormal = 0,
        xtpImageDisabled = 1,
        xtpImageHot = 2,
        xtpImageChecked = 3,
        xtpImagePressed = 4,
    }

    /// <summary>
    /// The values match the Win32 DrawText flags of the same names. DT_TOP and DT_LEFT are both 0,
    /// so 0 means top-left and ToString on it may return either name. A centred single-line format
    /// with an end ellipsis is 1 | 32 | 32768 = 32801.
    /// </summary>
    [Guid("1D1FC7D4-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPItemAlignment
    {
        DT_TOP = 0,
        DT_LEFT = 0,
        DT_CENTER = 1,
        DT_RIGHT = 2,
        DT_VCENTER = 4,
        DT_BOTTOM = 8,
        DT_WORDBREAK = 16,
        DT_SINGLELINE = 32,
        DT_END_ELLIPSIS = 32768,
    }

    [Guid("7169C101-1849-4E7F-AF8D-EDBD0BBCF323")]
    public enum XTPTaskPanelAnimation
    {
        /// <summary>
        /// Yes is 0, so default(XTPTaskPanelAnimation) means animation on.
        /// </summary>
        xtpTaskPanelAnimationYes = 0,
        xtpTaskPanelAnimationNo = 1,
        xtpTaskPanelAnimationSystem = 2,
    }

    [Guid("F269C101-1849-4E7F-AF8D-EDBD0BBCF323")]
    public enum XTPTaskPanelBehaviour
    {
        xtpTaskPanelBehaviourExplorer = 0,
        xtpTaskPanelBehaviourList = 1,
        xtpTaskPanelBehaviourToolbox = 2,
    }

    [Guid("23421234-A6AC-46F6-A791-69522EC9F482")]
    public enum XTPTaskPanelBorderStyle
    {
        xtpBorderNone = 0,
        xtpBorderFlat = 1,
        xtpBorderStaticEdge = 2,
        xtpBorderClientEdge = 3,
        xtpBorderFrame = 4,
    }

    [Guid("F169C101-1849-4E7F-AF8D-EDBD0BBCF323")]
    public enum XTPTaskPanelHotTrackStyle
    {
        xtpTaskPanelHighlightDefault = 0,
        xtpTaskPanelHighlightText = 1,
        xtpTaskPanelHighlightImage = 2,
        xtpTaskPanelHighlightItem = 3,
        xtpTaskPanelHighlightNone = 4,
    }

    /// <summary>
    /// The single bits are 2, 4 and 8 for copy and 32, 64 and 128 for move, in the order within
    /// group, within control, outside control. 1 is Default and 16 is unused.
    /// </summary>
    [Guid("CBBFC101-1849-4E7F-AF8D-EDBD0BBCF323")]
    public enum XTPTaskPanelItemAllowDrag
    {
        xtpTaskItemAllowDragNone = 0,
        xtpTaskItemAllowDragDefault = 1,
        xtpTaskItemAllowDragCopyWithinGroup = 2,
        xtpTaskItemAllowDragCopyWithinControl = 4,
        xtpTaskItemAllowDragCopyOutsideControl = 8,
        /// <summary>
        /// Copy is 4 | 8 = 12, which leaves out CopyWithinGroup (2).
        /// </summary>
        xtpTaskItemAllowDragCopy = 12,
        xtpTaskItemAllowDragMoveWithinGroup = 32,
        xtpTaskItemAllowDragMoveWithinControl = 64,
        xtpTaskItemAllowDragMoveOutsideControl = 128,
        /// <summary>
        /// Move is 64 | 128 = 192, which likewise leaves out MoveWithinGroup (32).
        /// </summary>
        xtpTaskItemAllowDragMove = 192,
        /// <summary>
        /// WithinGroup is 2 | 32 = 34, and WithinControl is 4 | 64 = 68.
        /// </summary>
        xtpTaskItemAllowDragWithinGroup = 34,
        xtpTaskItemAllowDragWithinControl = 68,
        /// <summary>
        /// Copy | Move = 12 | 192 = 204, so this value also excludes the within-group bits 2 and
        /// 32.
        /// </summary>
        xtpTaskItemAllowDrag = 204,
    }

    [Guid("FF69C101-1849-4E7F-AF8D-EDBD0BBCF323")]
    public enum XTPTaskPanelItemLayout
    {
        xtpTaskItemLayoutDefault = 0,
        xtpTaskItemLayoutImages = 1,
        xtpTaskItemLayoutImagesWithText = 2,
        xtpTaskItemLayoutImagesWithTextBelow = 3,
    }

    /// <summary>
    /// No member is 0, so default(XTPTaskPanelItemType) names no kind. This is the Type argument of
    /// Add and Insert on the group-items collection.
    /// </summary>
    [Guid("332DAA2F-4700-44D7-844A-8E77479A1EE0")]
    public enum XTPTaskPanelItemType
    {
        xtpTaskItemTypeLink = 1,
        xtpTaskItemTypeText = 2,
        xtpTaskItemTypeControl = 3,
    }

    /// <summary>
    /// Numbered 0 through 13 with no gaps, so any int in that range casts to a named theme.
    /// </summary>
    [Guid("1234566B-5DA5-48E6-AA90-854969926E69")]
    public enum XTPTaskPanelVisualTheme
    {
        xtpTaskPanelThemeOffice2000 = 0,
        xtpTaskPanelThemeOffice2003 = 1,
        xtpTaskPanelThemeNativeWinXP = 2,
        xtpTaskPanelThemeOffice2000Plain = 3,
        xtpTaskPanelThemeOfficeXPPlain = 4,
        xtpTaskPanelThemeOffice2003Plain = 5,
        xtpTaskPanelThemeNativeWinXPPlain = 6,
        xtpTaskPanelThemeToolbox = 7,
        xtpTaskPanelThemeToolboxWhidbey = 8,
        xtpTaskPanelThemeListView = 9,
        xtpTaskPanelThemeListViewOfficeXP = 10,
        xtpTaskPanelThemeListViewOffice2003 = 11,
        xtpTaskPanelThemeShortcutBarOffice2003 = 12,
        xtpTaskPanelThemeShortcutBarOffice2007 = 13,
    }

    /// <summary>
    /// Passed as the IconTitle argument of ShowTitleAndDescription on the tooltip context. Zero
    /// means no icon.
    /// </summary>
    [Guid("1348923A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPToolTipIcon
    {
        xtpToolTipIconNone = 0,
        xtpToolTipIconInfo = 1,
        xtpToolTipIconWarning = 2,
        xtpToolTipIconError = 3,
    }

    [Guid("1238923A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPToolTipStyle
    {
        xtpToolTipStandard = 0,
        xtpToolTipBalloon = 1,
        xtpToolTipOffice = 2,
        xtpToolTipRTF = 3,
        xtpToolTipLuna = 4,
        xtpToolTipOffice2007 = 5,
        xtpToolTipHTML = 6,
    }
}
