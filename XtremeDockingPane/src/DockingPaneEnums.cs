namespace XtremeDockingPane
{
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Where CreatePane and DockPane put a pane, relative to the neighbour given (or to the
	/// client area when there is none).
	/// </summary>
	[Guid("159E61CA-BA10-49AE-9025-CCD1EAB888F1")]
	public enum DockingDirection
	{
		DockLeftOf = 0,
		DockRightOf = 1,
		DockTopOf = 2,
		DockBottomOf = 3,
	}

	/// <summary>
	/// What a pane is about to do or has done; passed to the Action event, whose handler can
	/// cancel it.
	/// </summary>
	[Guid("CBD1D2C7-BA99-46D4-BE50-32D580AA199A")]
	public enum DockingPaneAction
	{
		xtpPaneActionFloating = 0,
		xtpPaneActionDocking = 1,
		xtpPaneActionDocked = 2,
		xtpPaneActionAttaching = 3,
		xtpPaneActionPinning = 4,
	}

	/// <summary>
	/// Flags for DockingPaneOptions.DefaultPaneOptions; they combine with OR.
	/// </summary>
	[Guid("549E6FBF-D34D-4DC5-99BA-13866EDA2B42")]
	public enum PaneOptions
	{
		PaneNoCloseable = 1,
		PaneNoHideable = 2,
		PaneNoFloatable = 4,
		PaneNoDockable = 8,
	}

	/// <summary>
	/// Look of the panes. The program's docking designs (clsMain.DockingDesignID) map onto these
	/// values in frmMain.SetDockingDesign.
	/// </summary>
	[Guid("B75BA9AA-7603-4613-818F-668DBD149383")]
	public enum VisualTheme
	{
		ThemeDefault = 0,
		ThemeOffice = 1,
		ThemeOffice2003 = 2,
		ThemeNativeWinXP = 3,
		ThemeGrippered = 4,
		ThemeVisio = 5,
		ThemeWhidbey = 6,
		ThemeShortcutBar2003 = 7,
		ThemeExplorer = 8,
	}

	/// <summary>
	/// Unit of the sizes the control takes; no member is named by the callers.
	/// </summary>
	[Guid("4B539ED4-4B45-4C2A-B71A-98D20DF021D0")]
	public enum XTPScaleMode
	{
	}

	[Guid("A7302560-6087-4713-9AD5-67934D0186AB")]
	public enum XTPTabPosition
	{
		xtpTabPositionTop = 0,
		xtpTabPositionBottom = 1,
		xtpTabPositionLeft = 2,
		xtpTabPositionRight = 3,
	}

	[Guid("3333C7D4-A6AC-46F6-A791-69522EC9F482")]
	public enum XTPTabClientFrame
	{
		xtpTabFrameBorder = 0,
		xtpTabFrameSingleLine = 1,
		xtpTabFrameNone = 2,
	}

	/// <summary>
	/// Values are fixed by the native control and passed through as is; gaps such as 25, 29 and 53
	/// have no member, so do not treat the range as continuous.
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
		/// <summary>
		/// Listed out of numeric order; the value, not the position, is what the native side reads.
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
		XPCOLOR_FRAME = 54,
		XPCOLOR_SPLITTER_FACE = 55,
		XPCOLOR_LABEL = 56,
		XPCOLOR_STATICFRAME = 57,
	}

	[Guid("12375D54-0E11-4AE3-AD8D-AD6D22403E31")]
	public enum XTPCurrentSystemTheme
	{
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
		xtpImageNormal = 0,
		xtpImageDisabled = 1,
		xtpImageHot = 2,
		xtpImageChecked = 3,
		xtpImagePressed = 4,
	}
}
