' Handlers to which the main window forwards menu and toolbar actions: panel locking, the status
' bar, and style, font, font size and zoom changes. Values arrive as plain strings, integers and
' flags.
Imports KnowHowDB.Model.DB

Namespace View.Interface
    Public Interface I_frmMain_MenueClicks
        Sub mnu_View_Lock_Panels_clicked(ByVal bLockPanel As Boolean)
        Sub mnu_View_Show_Statusbar_clicked(ByVal bShow As Boolean)
        Sub tlb_Format_cboStyles_SelectedIndexChanged(ByVal sSelectedStyle As String)
        Sub tlb_Format_cboFonts_SelectedIndexChanged(ByVal sFontName As String)
        Sub tlb_Format_cboFontHeight_SelectedIndexChanged(ByVal iFontSize As Integer)
        Sub tlb_Standard_cboZoom_SelectedIndexChanged(ByVal iZoomPercent As Integer)
    End Interface
End Namespace
