Namespace View.Forms
''' <summary>
''' One highlighted text range in the editor.
''' </summary>
Public Class modHighlightText
End Class
End Namespace
