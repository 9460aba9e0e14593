' Offers XML import in a single call, and export as a sequence: ExportBegin with the record count
' and paths, then ExportItem for each record, then ExportEnd. Import returns extra results through
' a ByRef Hashtable.
Imports KnowHowDB.Model.DB
Imports KnowHowDB.DB.Common

Namespace View.Interface
    Public Interface I_XmlImportExport
        Function Import(ByVal sPath As String, ByRef IDBData As IDBData, ByVal guidUnderCategory As Guid, ByVal sImageDocumentBasePath As String, ByVal sImageImageSearchPath As String, ByRef ReturnVal As Hashtable, ByVal bImportWithCategories As Boolean) As Boolean
        Sub ExportBegin(ByVal iRecordAmount As Integer, ByVal sDestinationPath As String, ByVal sImageDocumentBasePath As String, ByVal sImageImageSearchPath As String)
        Sub ExportItem(ByRef KnowHowItem As modKnowHowItem)
        Sub ExportEnd()
    End Interface
End Namespace
