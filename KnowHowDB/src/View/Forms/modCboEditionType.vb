Namespace View.Forms
''' <summary>
''' One edition in the edition combo box: the shown text and the edition number (clsMain.VType).
''' </summary>
Public Class modCboEditionType
    ' VariableDeclarations
    Public Property Text() As String
    Public Property Value() As Integer

    Public Sub New(ByVal sText As String, ByVal iValue As Integer)
        Me.Text = sText
        Me.Value = iValue
    End Sub

    Public Overrides Function ToString() As String
        Return Me.Text
    End Function
End Class
End Namespace
