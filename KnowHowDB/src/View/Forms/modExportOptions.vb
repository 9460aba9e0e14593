Namespace View.Forms
''' <summary>
''' Export settings shared by frmExport and frmExportOptions: the destination folder, whether
''' categories are exported, and the file formats to write.
''' </summary>
Public Class modExportOptions
    ' VariableDeclarations
    Public Property DestinationPath() As String
    Public Property ExportCategories() As Boolean
    Public Property ExportFormatKnowHowDB() As Boolean
    Public Property ExportFormatDoc() As Boolean
    Public Property ExportFormatHtml() As Boolean
    Public Property ExportFormatPDF() As Boolean
    Public Property ExportFormatRtf() As Boolean
    Public Property ExportFormatTxt() As Boolean
End Class
End Namespace
