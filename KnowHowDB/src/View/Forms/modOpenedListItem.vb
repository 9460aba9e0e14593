Namespace View.Forms
''' <summary>
''' One record in the back/forward list of opened records.
''' </summary>
Public Class modOpenedListItem
    ' VariableDeclarations
    Public Property RecordID() As Guid
    Public Property RecordType() As String
End Class
End Namespace
