' Picture preview panel: shows a file by path and toggles the form between active and inactive.
Namespace View.Interface
    Public Interface I_frmPicturePreview
        Function ShowPicture(ByVal sFilePath As String) As Boolean
        Function SetFormInactive() As Boolean
        Function SetFormActive() As Boolean

    End Interface
End Namespace
