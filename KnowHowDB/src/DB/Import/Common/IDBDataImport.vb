' Reads records and links from a source database for import. OpenCloseConnection(True) opens the
' source before the readers are used, and False closes it afterwards. Links are fetched per record
' by a Guid or an Integer ID, depending on the source's key type. FillNodes receives the source
' version string.
Imports KnowHowDB.Model.DB
Imports System.Windows.Forms

Namespace DB.Import.Common
    Public Interface IDBDataImport
        Function OpenCloseConnection(ByVal bOpen As Boolean) As Boolean
        Function GetDBVersion() As String
        Function GetDataReaderRecords(ByRef DBDataReader As Data.Common.DbDataReader) As Boolean
        Function GetDataReaderLinks_GUID(ByRef DBDataReader As Data.Common.DbDataReader, ByVal guidRecordID As Guid) As Boolean
        Function GetDataReaderLinks_INTEGER(ByRef DBDataReader As Data.Common.DbDataReader, ByVal iRecordID As Integer) As Boolean
        Function FillNodes(ByRef CategoryNode As modTreeNode, ByVal iNodeLevel As Integer, ByRef TreeView As TreeView, ByVal sVersion As String) As Boolean
    End Interface

End Namespace
