' Contract for the main window's menus and toolbars. It fills and selects the style, font and
' font-size combo boxes, gets and sets the view percentage, zoom and view mode, checks whether a
' menu may run, and exposes the command-bar image manager.
Namespace View.Interface
    Public Interface I_mdiMain_Menue
        Sub AddStyleInCombobox(ByVal sStyleName As String, Optional ByVal sStyleIndex As Object = Nothing)
        Sub ClearStyleInCombobox()
        Sub ActivateStyle(ByVal sSelectedItem As String)
        Sub ActivateFontInToolbarCombobox(ByVal sFontName As String)
        Sub ActivateFontSizeInToolbarCombobox(ByVal iFontSize As Integer)
        ''' <summary>
        ''' Paired with PutViewPercentage, which sets the same value as a plain integer.
        ''' </summary>
        Function GetViewPercentage() As Integer
        Sub PutViewPercentage(ByVal iViewPercentage As Integer)
        ''' <summary>
        ''' Returns an ActiveX-hosted image manager, so callers depend on that interop type.
        ''' </summary>
        Function GetImageManager_MainMenue() As AxXtremeCommandBars.AxImageManager
        Function CheckExecuteMenue(ByVal iMenueID As Integer) As Boolean
        Function SetViewMode(ByVal iViewMode As Integer) As Boolean
        Function SetZoomFactor(ByVal iZoomFactor As Integer) As Boolean
    End Interface
End Namespace
