Namespace Model.DB
''' <summary>
''' State of one file during the file import: its path, the text read from it and whether
''' reading it failed.
''' </summary>
Public Class modImportFile
    ' VariableDeclarations
    Public Property FilePath() As String
    Public Property Divers() As String
    Public Property DiversJustText() As String
    Public Property ImportFaild() As Boolean
End Class
End Namespace
