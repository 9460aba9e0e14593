Namespace View.Forms
''' <summary>
''' The main menu's buttons and popups by control id, handed to the user management to list the
''' menu rights.
''' </summary>
Public Class clsMenueImage
    ' VariableDeclarations
    Public Property ButtonList() As Dictionary(Of Integer, XtremeCommandBars.CommandBarButton) = New Dictionary(Of Integer, XtremeCommandBars.CommandBarButton)
    Public Property PopUpList() As Dictionary(Of Integer, XtremeCommandBars.CommandBarPopup) = New Dictionary(Of Integer, XtremeCommandBars.CommandBarPopup)
End Class
End Namespace
