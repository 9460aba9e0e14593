' Reads knowledge records, their categories and their links from a database in one of several
' older layouts, so they can be shown in a WinForms TreeView and imported. GetDBVersion probes the
' table list for T_Divers and TS_System to read a version string. FillNodes takes a version code
' ("V2", "V33" or "V36") to choose column names and queries. It asks DB_GetRecordsUnderNode for
' each reader and DB_GetCountSubNodes for child counts. Derived classes supply the connection
' through DBConn and the provider-specific command and parameter objects, so the connection must
' be set and opened with OpenCloseConnection before any query.
Imports KnowHowDB.Objects
Imports KnowHowDB.Settings
Imports System.Windows.Forms

Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Classes.Import

Namespace DB.Import.Common
    'Base class for database IDBDataImport implementation for version 2 and 3
    Public MustInherit Class clsDBBaseImportImpl
        Implements IDBDataImport
        ''' <summary>
        ''' Logging target passed to every clsLogError.ErrorOccured call. Each method here logs its
        ''' own failure and then returns a failure value (False, an empty string or 0) instead of
        ''' rethrowing.
        ''' </summary>
        Private m_ILogError As ILogError
        ''' <summary>
        ''' Backing store for DBConn, set by derived classes. Every command built in this class is
        ''' attached to this single connection.
        ''' </summary>
        Private m_DBConnection As System.Data.Common.DbConnection

        ''' <summary>
        ''' Indexes into the TreeView's image list. A category shows the closed image normally and
        ''' the open image when selected, while a record uses img_RECORD for both states.
        ''' </summary>
        Private Const img_CATEGORY_CLOSE As Short = 0
        Private Const img_CATEGORY_OPEN As Short = 1
        Private Const img_RECORD As Short = 2

#Region "DB-Interface"
        ''' <summary>
        ''' Open/Close DB connection
        ''' </summary>
        ''' <param name="bOpen">True=Open DB connection/False=Close DB connection</param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Public Function OpenCloseConnection(ByVal bOpen As Boolean) As Boolean Implements IDBDataImport.OpenCloseConnection


            ' ret is True and is reused below as the match value of the second Case, so that Case
            ' covers bOpen = True.
            Dim ret As Boolean = True

            Try

                Select Case bOpen
                    Case False
                        ' Only an Open connection is closed and only a Closed one is opened. Any
                        ' other state, such as Connecting or Broken, is left untouched and the
                        ' call still returns True.
                        If DBConn.State = ConnectionState.Open Then
                            DBConn.Close()
                        End If
                    Case ret
                        If DBConn.State = ConnectionState.Closed Then
                            DBConn.Open()
                        End If
                End Select

                Return True

            Catch ex As Exception
                ' An exception from Open or Close is logged and reported as False; the connection
                ' stays in whatever state the provider left it.
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "OpenCloseConnection", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get the version of the DB
        ''' </summary>
        ''' <returns>DB version or empty string in case of error</returns>
        ''' <remarks></remarks>
        Public Function GetDBVersion() As String Implements IDBDataImport.GetDBVersion

            ' Declared outside the Try so the Catch block can close a reader that a failing read
            ' left open.
            Dim DBDataReader As System.Data.Common.DbDataReader = Nothing

            Try
                Dim sDBVersion As String = ""
                Dim bTS_System As Boolean = False
                Dim bT_Divers As Boolean = False

                ' The provider's TABLES schema collection lists the tables. Only the TABLE_NAME
                ' column is checked, and the exact names T_Divers and TS_System decide which
                ' version query runs.
                Dim dtTables As DataTable = DBConn.GetSchema("TABLES")

                For Each TableRow As DataRow In dtTables.Rows
                    If TableRow.Item("TABLE_NAME").ToString() = "TS_System" Then
                        bTS_System = True
                        Exit For
                    End If
                Next

                For Each TableRow As DataRow In dtTables.Rows
                    If TableRow.Item("TABLE_NAME").ToString() = "T_Divers" Then
                        bT_Divers = True
                        Exit For
                    End If
                Next

                ' T_Divers is read first and TS_System second, so when both tables exist the
                ' TS_System value overwrites the T_Divers one. With neither table present the
                ' method returns an empty string.
                If bT_Divers Then
                    If DB_GetDBVersion_V3(DBDataReader) = True Then
                        ' Every matching row overwrites sDBVersion, so the last row with a
                        ' non-null DataValue wins. A row whose value cannot be read or converted
                        ' is skipped silently by the inner Try.
                        Do While DBDataReader.Read()
                            Try
                                If DBDataReader.Item("DataValue") Is System.DBNull.Value Then
                                Else
                                    sDBVersion = DBDataReader.Item("DataValue")
                                End If
                            Catch exV3 As Exception
                            End Try
                        Loop
                        ' Closed here because the same variable is reassigned by the TS_System
                        ' query below.
                        DBDataReader.Close()
                    Else
                    End If
                End If

                If bTS_System Then
                    ' Same loop as above, reading TS_System.SystemValue. If DB_GetDBVersion_V4
                    ' fails it has already logged, and the version found so far is kept.
                    If DB_GetDBVersion_V4(DBDataReader) = True Then
                        Do While DBDataReader.Read()
                            Try
                                If DBDataReader.Item("SystemValue") Is System.DBNull.Value Then
                                Else
                                    sDBVersion = DBDataReader.Item("SystemValue")
                                End If
                            Catch exV4 As Exception
                            End Try
                        Loop
                        DBDataReader.Close()
                    Else
                    End If
                End If

                Return sDBVersion

            Catch ex As Exception
                ' Only an assigned, still-open reader is closed, so an exception raised before any
                ' query ran does not trigger a second one here.
                If DBDataReader IsNot Nothing AndAlso DBDataReader.IsClosed = False Then
                    DBDataReader.Close()
                End If

                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "GetDBVersion", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return ""
            End Try

        End Function

        ''' <summary>
        ''' Fill TreeView with Categories or Records depending on data
        ''' </summary>
        ''' <param name="CategoryNode"></param>
        ''' <param name="iNodeLevel"></param>
        ''' <param name="TreeView"></param>
        ''' <param name="sVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function FillNodes(ByRef CategoryNode As modTreeNode, _
                                  ByVal iNodeLevel As Integer, _
                                  ByRef TreeView As System.Windows.Forms.TreeView, _
                                  ByVal sVersion As String) As Boolean Implements IDBDataImport.FillNodes

            ' One reader variable serves both the category query and the record query; each pass
            ' closes it before the next query assigns it.
            Dim DBDataReader As System.Data.Common.DbDataReader = Nothing

            Try

                ' Nothing means the top level: a new node with empty Text is created, and that
                ' empty Text later routes every new node into TreeView.Nodes instead of under it.
                ' Because the parameter is ByRef, the caller receives this new node.
                If CategoryNode Is Nothing Then
                    CategoryNode = New modTreeNode()
                    CategoryNode.Text = ""
                Else
                    ' Refilling an existing node first removes its children, including the "Temp"
                    ' child added when it was created. Expanding a node therefore replaces that
                    ' marker with real entries.
                    CategoryNode.Nodes.Clear()
                End If

                ' Only "V2", "V33" and "V36" are handled. Any other value leaves the node cleared
                ' and empty and still returns True.
                Select Case sVersion
                    Case "V2"
                        'Categories
                        If DB_GetRecordsUnderNode(CategoryNode, iNodeLevel, True, sVersion, DBDataReader) Then
                            Dim sCategoryText As String = ""
                            ' V2 has two category levels, Category and then SubCategory. At
                            ' iNodeLevel 2, DB_GetRecordsUnderNode returns False for categories,
                            ' so this block is skipped and only records are listed.
                            Select Case iNodeLevel
                                Case 0
                                    sCategoryText = "Category"
                                Case 1
                                    sCategoryText = "SubCategory"
                            End Select

                            ' Rows with a null category are skipped. The category queries already
                            ' exclude null and empty names, so this is a second guard against
                            ' reading DBNull into Text.
                            Do While DBDataReader.Read()
                                If Not DBDataReader.Item(sCategoryText) Is System.DBNull.Value Then
                                    ' Each category row becomes a node of RecordType "c" with
                                    ' iRecordID 0. It is attached to its parent before the child
                                    ' count below, because the count reads FullPath, and a
                                    ' WinForms TreeNode builds that only once it belongs to a
                                    ' TreeView.
                                    Dim CategoryNewNode As New modTreeNode()
                                    CategoryNewNode.iRecordID = 0
                                    CategoryNewNode.RecordType = "c"
                                    CategoryNewNode.Text = DBDataReader.Item(sCategoryText)
                                    CategoryNewNode.ImageIndex = img_CATEGORY_CLOSE
                                    CategoryNewNode.SelectedImageIndex = img_CATEGORY_OPEN
                                    ' An empty parent Text marks the top level, so new nodes go
                                    ' into the TreeView's root collection rather than under the
                                    ' empty parent.
                                    If CategoryNode.Text = "" Then
                                        TreeView.Nodes.Add(CategoryNewNode)
                                    Else
                                        CategoryNode.Nodes.Add(CategoryNewNode)
                                    End If

                                    'Create temp node when at least one subnode exist
                                    If DB_GetCountSubNodes(CategoryNewNode, iNodeLevel + 1, sVersion) > 0 Then
                                        ' The "Temp" child makes the TreeView draw an expand
                                        ' marker without loading the deeper level now.
                                        ' DB_GetCountSubNodes receives iNodeLevel + 1 and
                                        ' subtracts 1 again. Example: a top-level category at
                                        ' level 0 is counted with 1, which matches every row whose
                                        ' first path element equals its name.
                                        Dim TempNewNode As New modTreeNode()
                                        TempNewNode.iRecordID = 0
                                        TempNewNode.RecordType = "c"
                                        TempNewNode.Text = "Temp"
                                        CategoryNewNode.Nodes.Add(TempNewNode)
                                    End If
                                End If
                            Loop
                            ' Closed before the record query reassigns DBDataReader.
                            DBDataReader.Close()
                        End If

                        'Records
                        If DB_GetRecordsUnderNode(CategoryNode, iNodeLevel, False, sVersion, DBDataReader) Then
                            ' Records come after categories, so within a parent all subcategories
                            ' appear first, each group sorted by its query's ORDER BY. A record
                            ' node gets type "k" and its KnowHowID as iRecordID.
                            Do While DBDataReader.Read()
                                If Not DBDataReader.Item("Title") Is System.DBNull.Value Then
                                    Dim KnowHowNewNode As New modTreeNode()
                                    KnowHowNewNode.iRecordID = DBDataReader.Item("KnowHowID")
                                    KnowHowNewNode.RecordType = "k"
                                    KnowHowNewNode.Text = DBDataReader.Item("Title")
                                    KnowHowNewNode.ImageIndex = img_RECORD
                                    KnowHowNewNode.SelectedImageIndex = img_RECORD
                                    If CategoryNode.Text = "" Then
                                        TreeView.Nodes.Add(KnowHowNewNode)
                                    Else
                                        CategoryNode.Nodes.Add(KnowHowNewNode)
                                    End If
                                End If
                            Loop
                            DBDataReader.Close()
                        End If

                    ' V33 and V36 share queries with up to four category levels, Category1 to
                    ' Category4. Levels 0 to 3 list categories, and level 4 lists only records.
                    Case "V33", "V36"
                        'Categories
                        If DB_GetRecordsUnderNode(CategoryNode, iNodeLevel, True, sVersion, DBDataReader) Then
                            Dim sCategoryText As String = ""
                            ' The column follows the level: level 0 reads Category1 and level 3
                            ' reads Category4. At level 4 no column is chosen, but the category
                            ' query returns False there, so the loop below does not run.
                            Select Case iNodeLevel
                                Case 0
                                    sCategoryText = "Category1"
                                Case 1
                                    sCategoryText = "Category2"
                                Case 2
                                    sCategoryText = "Category3"
                                Case 3
                                    sCategoryText = "Category4"
                            End Select

                            Do While DBDataReader.Read()
                                ' Same category pass as V2; each new node is attached before its
                                ' child count for the same FullPath reason.
                                If Not DBDataReader.Item(sCategoryText) Is System.DBNull.Value Then
                                    Dim CategoryNewNode As New modTreeNode()
                                    CategoryNewNode.iRecordID = 0
                                    CategoryNewNode.RecordType = "c"
                                    CategoryNewNode.Text = DBDataReader.Item(sCategoryText)
                                    CategoryNewNode.ImageIndex = img_CATEGORY_CLOSE
                                    CategoryNewNode.SelectedImageIndex = img_CATEGORY_OPEN
                                    If CategoryNode.Text = "" Then
                                        TreeView.Nodes.Add(CategoryNewNode)
                                    Else
                                        CategoryNode.Nodes.Add(CategoryNewNode)
                                    End If

                                    'Create temp node when at least one subnode exist
                                    If DB_GetCountSubNodes(CategoryNewNode, iNodeLevel + 1, sVersion) > 0 Then
                                        Dim TempNewNode As New modTreeNode()
                                        TempNewNode.iRecordID = 0
                                        TempNewNode.RecordType = "c"
                                        TempNewNode.Text = "Temp"
                                        CategoryNewNode.Nodes.Add(TempNewNode)
                                    End If
                                End If
                            Loop
                            DBDataReader.Close()
                        End If

                        'Records
                        If DB_GetRecordsUnderNode(CategoryNode, iNodeLevel, False, sVersion, DBDataReader) Then
                            ' Same record pass as V2, except for where the key is stored.
                            Do While DBDataReader.Read()
                                If Not DBDataReader.Item("Title") Is System.DBNull.Value Then
                                    Dim KnowHowNewNode As New modTreeNode()
                                    ' V33 keeps KnowHowID in iRecordID while V36 keeps it in
                                    ' RecordID. This follows the split between
                                    ' GetDataReaderLinks_INTEGER, which takes an Integer key, and
                                    ' GetDataReaderLinks_GUID, which takes a Guid.
                                    If sVersion = "V33" Then
                                        KnowHowNewNode.iRecordID = DBDataReader.Item("KnowHowID")
                                    End If
                                    If sVersion = "V36" Then
                                        KnowHowNewNode.RecordID = DBDataReader.Item("KnowHowID")
                                    End If
                                    KnowHowNewNode.RecordType = "k"
                                    KnowHowNewNode.Text = DBDataReader.Item("Title")
                                    KnowHowNewNode.ImageIndex = img_RECORD
                                    KnowHowNewNode.SelectedImageIndex = img_RECORD
                                    If CategoryNode.Text = "" Then
                                        TreeView.Nodes.Add(KnowHowNewNode)
                                    Else
                                        CategoryNode.Nodes.Add(KnowHowNewNode)
                                    End If
                                End If
                            Loop
                            DBDataReader.Close()
                        End If

                End Select

                Return True

            Catch ex As Exception
                ' Nodes added before the failure stay in the tree and are not removed. Only the
                ' open reader is closed before logging.
                If DBDataReader IsNot Nothing AndAlso DBDataReader.IsClosed = False Then
                    DBDataReader.Close()
                End If

                clsLogError.ErrorOccured("clsDBBaseImpl", _
                                        "FillNodes", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get all Records
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Public Function GetDataReaderRecords(ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean Implements IDBDataImport.GetDataReaderRecords

            ' Thin wrapper: the caller receives an open reader over every T_KnowHow row sorted by
            ' Title and must close it. On False the reader argument has not been assigned by
            ' DB_GetRecords.
            Try
                If DB_GetRecords(DBDataReader) = True Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                       "GetDataReaderRecords", _
                                       "", _
                                       True, _
                                       m_ILogError, _
                                       ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get all links of a Record v3.36
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <param name="guidRecordID"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Public Function GetDataReaderLinks_GUID(ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                                ByVal guidRecordID As System.Guid) As Boolean Implements IDBDataImport.GetDataReaderLinks_GUID

            ' Returns an open reader over the T_Links rows whose KnowHowID equals the Guid; the
            ' caller owns it and must close it. Query failures are logged inside DB_GetLinks_GUID,
            ' so this Catch sees only errors outside that call.
            Try
                If DB_GetLinks_GUID(DBDataReader, guidRecordID) = True Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                       "GetDataReaderLinks_GUID", _
                                       "", _
                                       True, _
                                       m_ILogError, _
                                       ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get all links of a Record v3
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <param name="iRecordID"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Public Function GetDataReaderLinks_INTEGER(ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                                   ByVal iRecordID As Integer) As Boolean Implements IDBDataImport.GetDataReaderLinks_INTEGER

            ' Integer-keyed counterpart of GetDataReaderLinks_GUID, with the same ownership of the
            ' returned reader.
            Try
                If DB_GetLinks_INTEGER(DBDataReader, iRecordID) = True Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                       "GetDataReaderLinks_INTEGER", _
                                       "", _
                                       True, _
                                       m_ILogError, _
                                       ex)
                Return False
            End Try

        End Function
#End Region

#Region "DB-Data-Methods V3"
        ''' <summary>
        ''' Declared without an As clause, so it returns an Object holding True or False, which
        ''' GetDBVersion compares with True. It runs the T_Divers lookup for the 'DBVersion' row and
        ''' hands the open reader back through DBDataReader for GetDBVersion to read and close.
        ''' </summary>
        Private Function DB_GetDBVersion_V3(ByRef DBDataReader As System.Data.Common.DbDataReader)
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn
                DBCmd.CommandText = "SELECT * From T_Divers Where DataID = 'DBVersion' "
                DBDataReader = DBCmd.ExecuteReader()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetDBVersion_V3", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try
        End Function
#End Region

#Region "DB-Data-Methods V4"
        ''' <summary>
        ''' Same pattern as DB_GetDBVersion_V3, but against TS_System with the key
        ''' 'TS_System_DBVersion'; GetDBVersion reads the SystemValue column.
        ''' </summary>
        Private Function DB_GetDBVersion_V4(ByRef DBDataReader As System.Data.Common.DbDataReader)
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn
                DBCmd.CommandText = "SELECT * From TS_System Where SystemID = 'TS_System_DBVersion' "
                DBDataReader = DBCmd.ExecuteReader()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetDBVersion_V4", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try
        End Function
#End Region

#Region "Classes"
        'Declaration of constants that define the getting data
        Public Enum GetData
            ''' <summary>
            ''' These values select the query in DB_GetRecordsV2. DB_GetCategoriesV2 compares
            ''' iCategoryLevel - 1 against the first two, so level 1 maps to OnlyCategory1 and level
            ''' 2 to Category2UnderCategory1.
            ''' </summary>
            OnlyCategory1 = 0
            Category2UnderCategory1 = 1
            RecordsUnderCategory1And2 = 2
            RecordsUnderCategory1 = 3
            RecordsWithoutCategories = 4
        End Enum
#End Region

#Region "DB-Data-Methods V2"
        ''' <summary>
        ''' Get Categories or Records under the current node depending on the parameter iNodeLevel and bCategory
        ''' </summary>
        ''' <param name="CategoryNode"></param>
        ''' <param name="iNodeLevel"></param>
        ''' <param name="bCategory">True=Get Categories from iNodeLevel/False=Get Records from iNodeLevel</param>
        ''' <param name="DBDataReader"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetRecordsUnderNode(ByRef CategoryNode As modTreeNode, _
                                                ByVal iNodeLevel As Integer, _
                                                ByVal bCategory As Boolean, _
                                                ByVal sVersion As String, _
                                                ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            ' Builds one SELECT from the version, the level and whether categories or records are
            ' wanted. It binds the ancestor category names taken from CategoryNode.FullPath as
            ' parameters and hands the open reader back to FillNodes, which must close it.
            Try

                ' Each AddTextParameter call below adds to this command's parameter collection, so
                ' placeholders are numbered @0, @1 and so on in the order they appear in the text.
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                Select Case sVersion
                    Case "V2"
                        ' V2 levels: 0 lists Category values or records with no category, 1 lists
                        ' SubCategory values or records with a Category but no SubCategory, and 2
                        ' lists the records of one Category and SubCategory pair.
                        Select Case iNodeLevel
                            Case 0
                                If bCategory Then
                                    ' GROUP BY with the HAVING filter returns each non-empty
                                    ' Category once, in name order.
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category " & _
                                                            "HAVING T_KnowHow.Category Is Not Null And T_KnowHow.Category <> '' " & _
                                                            "ORDER BY T_KnowHow.Category"
                                Else
                                    'This case only exist in V2 not in V3 and higher
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE (T_KnowHow.Category Is Null Or T_KnowHow.Category = '') AND (T_KnowHow.SubCategory Is Null Or T_KnowHow.SubCategory = '') " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                            ' Path element 0 is the parent Category. Example: for a node with
                            ' FullPath "Net", Category is compared with @0 and @0 holds "Net".
                            Case 1
                                If bCategory Then
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category, T_KnowHow.SubCategory " & _
                                                            "HAVING T_KnowHow.Category = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " " & _
                                                            "AND T_KnowHow.SubCategory Is Not Null And T_KnowHow.SubCategory <> '' " & _
                                                            "ORDER BY T_KnowHow.SubCategory"
                                Else
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE T_KnowHow.Category = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " AND (T_KnowHow.SubCategory Is Null or T_KnowHow.SubCategory = '') " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                            Case 2
                                If bCategory Then
                                    ' V2 has no third category level, so asking for categories at
                                    ' level 2 returns False without assigning the reader, and
                                    ' FillNodes skips its category loop.
                                    Return False
                                Else
                                    ' Example: FullPath "Cat\Sub" yields @0 = "Cat" for Category
                                    ' and @1 = "Sub" for SubCategory.
                                    DBCmd.CommandText = "SELECT T_KnowHow.SubCategory, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE T_KnowHow.Category = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " and T_KnowHow.SubCategory = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 1)) & " " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                        End Select

                    Case "V33", "V36"
                        ' At level n the ancestors are path elements 0 to n - 1, written as
                        ' iNodeLevel - k offsets and bound in order to Category1 up to Category n.
                        ' The category form lists distinct non-empty values of the next column,
                        ' and the record form requires every deeper column to be empty.
                        Select Case iNodeLevel
                            Case 0
                                If bCategory Then
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1 FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category1 " & _
                                                            "HAVING (T_KnowHow.Category1 Is Not Null And T_KnowHow.Category1 <> '') " & _
                                                            "ORDER BY T_KnowHow.Category1"
                                Else
                                    ' Top-level records are those with all four category columns
                                    ' null or empty.
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE (T_KnowHow.Category1 Is Null Or T_KnowHow.Category1 = '') AND (T_KnowHow.Category2 Is Null Or T_KnowHow.Category2 = '') AND (T_KnowHow.Category3 Is Null Or T_KnowHow.Category3 = '') AND (T_KnowHow.Category4 Is Null Or T_KnowHow.Category4 = '') " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                            Case 1
                                If bCategory Then
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2 FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category1, T_KnowHow.Category2 " & _
                                                            "HAVING (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category2 Is Not Null And T_KnowHow.Category2 <> '') " & _
                                                            "ORDER BY T_KnowHow.Category2"
                                Else
                                    ' Records directly under a Category1 value have Category2 to
                                    ' Category4 empty. Deeper records appear only when their own
                                    ' category node is expanded.
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category2 Is Null Or T_KnowHow.Category2 = '') AND (T_KnowHow.Category3 Is Null Or T_KnowHow.Category3 = '') AND (T_KnowHow.Category4 Is Null Or T_KnowHow.Category4 = '') " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                            Case 2
                                If bCategory Then
                                    ' Example at level 2 with FullPath "A\B": element iNodeLevel -
                                    ' 2 = 0 gives @0 = "A" for Category1, and element 1 gives @1 =
                                    ' "B" for Category2. Distinct non-empty Category3 values under
                                    ' that pair are returned.
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3 FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3 " & _
                                                             "HAVING (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 2)) & ") AND (T_KnowHow.Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category3 Is Not Null And T_KnowHow.Category3 <> '') " & _
                                                             "ORDER BY T_KnowHow.Category3"
                                Else
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                                "WHERE (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 2)) & ") AND (T_KnowHow.Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category3 Is Null Or T_KnowHow.Category3 = '') AND (T_KnowHow.Category4 Is Null Or T_KnowHow.Category4 = '') " & _
                                                                "ORDER BY T_KnowHow.Title"
                                End If
                            Case 3
                                If bCategory Then
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4 FROM T_KnowHow " & _
                                                            "GROUP BY T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4 " & _
                                                            "HAVING (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 3)) & ") AND (T_KnowHow.Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 2)) & ") AND (T_KnowHow.Category3 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category4 Is Not Null And T_KnowHow.Category4 <> '') " & _
                                                            "ORDER BY T_KnowHow.Category4"
                                Else
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                            "WHERE (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 3)) & ") AND (T_KnowHow.Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 2)) & ") AND (T_KnowHow.Category3 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") AND (T_KnowHow.Category4 Is Null Or T_KnowHow.Category4 = '') " & _
                                                            "ORDER BY T_KnowHow.Title"
                                End If
                            Case 4
                                If bCategory Then
                                    ' Category4 is the deepest column, so level 4 has no category
                                    ' list; the method returns False without assigning the reader.
                                    Return False
                                Else
                                    ' All four ancestors are bound, from element 0 for Category1
                                    ' to element 3 for Category4. No emptiness test is needed
                                    ' because every category column is fixed.
                                    DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4, T_KnowHow.Title, T_KnowHow.KnowHowID FROM T_KnowHow " & _
                                                        "WHERE (T_KnowHow.Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 4)) & ") AND (T_KnowHow.Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 3)) & ") AND (T_KnowHow.Category3 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 2)) & ") AND (T_KnowHow.Category4 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, iNodeLevel - 1)) & ") " & _
                                                        "ORDER BY T_KnowHow.Title"
                                End If
                        End Select
                End Select

                ' If sVersion or iNodeLevel matched no Case, this method has assigned no query
                ' text. Any provider exception goes to the Catch and yields False.
                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetRecordsUnderNode", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get count of sub nodes
        ''' </summary>
        ''' <param name="CategoryNode"></param>
        ''' <param name="iNodeLevel"></param>
        ''' <returns>Count of subnodes</returns>
        ''' <remarks></remarks>
        Private Function DB_GetCountSubNodes(ByRef CategoryNode As modTreeNode, _
                                             ByVal iNodeLevel As Integer, _
                                             ByVal sVersion As String) As Integer
            ' FillNodes passes iNodeLevel + 1 and the Select subtracts 1 again, so the Case number
            ' is the level of CategoryNode itself and the index of the last path element matched.
            ' The count covers every row under that path at any depth, and FillNodes uses it only
            ' to test for more than zero.
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                Select Case sVersion
                    Case "V2"
                        Select Case iNodeLevel - 1
                            Case 0
                                ' Example: a V2 top-level node "Net" runs count(*) with Category =
                                ' @0 and @0 = "Net".
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0))
                            Case 1
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " AND SubCategory = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 1))
                        End Select

                    Case "V33", "V36"
                        Select Case iNodeLevel - 1
                            Case 0
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0))
                            Case 1
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " AND Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 1))
                            Case 2
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " AND Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 1)) & " AND Category3 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 2))
                            Case 3
                                ' Case 3 matches a full four-level path, so a Category4 node
                                ' counts the records filed under it.
                                DBCmd.CommandText = "SELECT count(*) FROM T_KnowHow Where Category1 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 0)) & " AND Category2 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 1)) & " AND Category3 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 2)) & " AND Category4 = " & AddTextParameter(DBCmd, GetNodeTextFromFullPath(CategoryNode.FullPath, 3))
                        End Select
                End Select

                ' ExecuteScalar returns the count as an Object whose numeric type depends on the
                ' provider; it is converted to Integer on return.
                Return DBCmd.ExecuteScalar()

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetCountSubNodes", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)
                ' Returning 0 on error means FillNodes adds no Temp child, so the node shows
                ' without an expand marker.
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Get Categories V3 or higher
        ''' </summary>
        ''' <param name="iCategoryLevel"></param>
        ''' <param name="DBDataReader"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetCategoriesV3(ByVal iCategoryLevel As Integer, _
                                            ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean

            ' Returns every distinct combination of Category1 down to the requested level whose
            ' deepest column is non-empty, ordered by that deepest column. The result is not
            ' restricted to one parent, and iCategoryLevel runs from 1 to 4.
            Try

                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                ' A level outside 1 to 4 matches no Case, so no query text is set before
                ' ExecuteReader.
                Select Case iCategoryLevel - 1
                    Case 0
                        DBCmd.CommandText = "SELECT T_KnowHow.Category1 FROM(T_KnowHow)GROUP BY T_KnowHow.Category1 HAVING (((T_KnowHow.Category1) Is Not Null And (T_KnowHow.Category1)<>'')) ORDER BY T_KnowHow.Category1"
                    Case 1
                        DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2 FROM(T_KnowHow) GROUP BY T_KnowHow.Category1, T_KnowHow.Category2 HAVING (((T_KnowHow.Category2) Is Not Null And (T_KnowHow.Category2)<>'')) ORDER BY T_KnowHow.Category2"
                    Case 2
                        DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3 FROM(T_KnowHow) GROUP BY T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3 HAVING (((T_KnowHow.Category3) Is Not Null And (T_KnowHow.Category3)<>'')) ORDER BY T_KnowHow.Category3"
                    Case 3
                        DBCmd.CommandText = "SELECT T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4 FROM(T_KnowHow) GROUP BY T_KnowHow.Category1, T_KnowHow.Category2, T_KnowHow.Category3, T_KnowHow.Category4 HAVING (((T_KnowHow.Category4) Is Not Null And (T_KnowHow.Category4)<>'')) ORDER BY T_KnowHow.Category4"
                End Select

                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetCategoriesV3", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get Records V2
        ''' </summary>
        ''' <param name="iData"></param>
        ''' <param name="DBDataReader"></param>
        ''' <param name="sCategory1"></param>
        ''' <param name="sCategory2"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetRecordsV2(ByVal iData As Integer, _
                                         ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                         Optional ByVal sCategory1 As String = "", _
                                         Optional ByVal sCategory2 As String = "") As Boolean
            ' Picks one V2 query by a GetData value. sCategory1 and sCategory2 are bound as
            ' parameters only by the cases that use them. Unlike DB_GetRecordsUnderNode, these
            ' queries return no KnowHowID column.
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                Select Case iData
                    Case GetData.RecordsWithoutCategories
                        'This case only exist in V2 not in V3 and higher
                        DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory, T_KnowHow.Title FROM T_KnowHow " & _
                                            "WHERE T_KnowHow.Category Is Null Or T_KnowHow.Category = '' AND T_KnowHow.SubCategory Is Null Or T_KnowHow.SubCategory = '' " & _
                                            "ORDER BY T_KnowHow.Title"

                    Case GetData.OnlyCategory1
                        DBCmd.CommandText = "SELECT T_KnowHow.Category FROM(T_KnowHow)GROUP BY T_KnowHow.Category HAVING (((T_KnowHow.Category) Is Not Null And (T_KnowHow.Category)<>'')) ORDER BY T_KnowHow.Category"

                    Case GetData.Category2UnderCategory1
                        ' Grouping on both columns yields each SubCategory of sCategory1 once.
                        DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory FROM T_KnowHow " & _
                                            "GROUP BY T_KnowHow.Category, T_KnowHow.SubCategory " & _
                                            "HAVING T_KnowHow.Category = " & AddTextParameter(DBCmd, sCategory1) & " AND T_KnowHow.SubCategory Is Not Null And T_KnowHow.SubCategory <> '' " & _
                                            "ORDER BY T_KnowHow.SubCategory"

                    Case GetData.RecordsUnderCategory1
                        DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory, T_KnowHow.Title FROM T_KnowHow " & _
                                            "WHERE T_KnowHow.Category = " & AddTextParameter(DBCmd, sCategory1) & " AND (T_KnowHow.SubCategory Is Null or T_KnowHow.SubCategory = '') " & _
                                            "ORDER BY T_KnowHow.Title"

                    Case GetData.RecordsUnderCategory1And2
                        DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory, T_KnowHow.Title FROM T_KnowHow " & _
                                            "WHERE T_KnowHow.Category = " & AddTextParameter(DBCmd, sCategory1) & " And T_KnowHow.SubCategory = " & AddTextParameter(DBCmd, sCategory2) & " " & _
                                            "ORDER BY T_KnowHow.Title"
                End Select

                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetCategoriesV2", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get the data for the selected nodes V2
        ''' ****************************************
        ''' * Main categories: Category1 Or Category2
        ''' * Records under main categories
        ''' ****************************************
        ''' </summary>
        ''' <param name="iCategoryLevel"></param>
        ''' <param name="DBDataReader"></param>
        ''' <param name="sCategory"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function DB_GetCategoriesV2(ByVal iCategoryLevel As Integer, _
                                            ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                            Optional ByVal sCategory As String = "") As Boolean
            ' iCategoryLevel is one-based: 1 lists the distinct top-level Category values, and 2
            ' lists the SubCategory rows of sCategory, matched through the GetData values 0 and 1.
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                Select Case iCategoryLevel - 1
                    Case GetData.OnlyCategory1
                        DBCmd.CommandText = "SELECT T_KnowHow.Category FROM(T_KnowHow)GROUP BY T_KnowHow.Category HAVING (((T_KnowHow.Category) Is Not Null And (T_KnowHow.Category)<>'')) ORDER BY T_KnowHow.Category"

                    Case GetData.Category2UnderCategory1
                        ' This query uses WHERE without GROUP BY, so a SubCategory shared by
                        ' several records comes back once per record.
                        DBCmd.CommandText = "SELECT T_KnowHow.Category, T_KnowHow.SubCategory FROM T_KnowHow " & _
                                            "WHERE T_KnowHow.Category = " & AddTextParameter(DBCmd, sCategory) & " " & _
                                            "AND T_KnowHow.SubCategory Is Not Null And T_KnowHow.SubCategory <> '' " & _
                                            "ORDER BY T_KnowHow.SubCategory"

                End Select

                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetCategoriesV2", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function
#End Region

#Region "DB-Data-Methods V2 and V3"
        ''' <summary>
        ''' Get all Records V2 and higher
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetRecords(ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean

            ' Reads every column of every T_KnowHow row ordered by Title, whatever the schema
            ' version; GetDataReaderRecords is its public entry point.
            Try
                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn
                DBCmd.CommandText = "SELECT * From T_KnowHow ORDER BY T_KnowHow.Title"
                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetRecordsV2AndV3", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function
#End Region

#Region "Links"
        ''' <summary>
        ''' Get all links of a Record v3.36
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <param name="guidRecordID"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetLinks_GUID(ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                          ByVal guidRecordID As System.Guid) As Boolean

            ' Builds a one-element parameter array. The loops would handle more entries, but only
            ' index 0 is filled and used.
            Try

                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                'Create parameter
                Dim arrParams(0) As System.Data.Common.DbParameter
                For i As Integer = 0 To arrParams.GetUpperBound(0)
                    arrParams(i) = GetNewDBParameter()
                    ' Assigning the Integer i converts it to the name "0", so the statement's
                    ' placeholder becomes @0.
                    arrParams(i).ParameterName = i
                Next
                ' The Guid is passed as a parameter value rather than written into the SQL text,
                ' so the provider handles its conversion.
                arrParams(0).Value = guidRecordID

                'Set SQL-Statement
                DBCmd.CommandText = "SELECT * From T_Links Where KnowHowID = @" & arrParams(0).ParameterName & ""

                'Add parameter
                For i As Integer = 0 To arrParams.GetUpperBound(0)
                    DBCmd.Parameters.Add(arrParams(i))
                Next

                ' The caller receives the open reader and must close it.
                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetLinks_GUID", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Get all links of a Record v3
        ''' </summary>
        ''' <param name="DBDataReader"></param>
        ''' <param name="iRecordID"></param>
        ''' <returns>True - Case of success/False - Case of error</returns>
        ''' <remarks></remarks>
        Private Function DB_GetLinks_INTEGER(ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                             ByVal iRecordID As Integer) As Boolean

            ' Same steps as DB_GetLinks_GUID, with the Integer record key as the value of
            ' parameter @0.
            Try

                Dim DBCmd As System.Data.Common.DbCommand = GetNewDBCommand()
                DBCmd.Connection = DBConn

                'Create parameter
                Dim arrParams(0) As System.Data.Common.DbParameter
                For i As Integer = 0 To arrParams.GetUpperBound(0)
                    arrParams(i) = GetNewDBParameter()
                    arrParams(i).ParameterName = i
                Next
                arrParams(0).Value = iRecordID

                'Set SQL-Statement
                DBCmd.CommandText = "SELECT * From T_Links Where KnowHowID = @" & arrParams(0).ParameterName & ""

                'Add parameter
                For i As Integer = 0 To arrParams.GetUpperBound(0)
                    DBCmd.Parameters.Add(arrParams(i))
                Next

                DBDataReader = DBCmd.ExecuteReader()
                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetLinks_INTEGER", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return False
            End Try

        End Function
#End Region

#Region "Helper"
        ''' <summary>
        ''' Get the node text based on full node path and node level
        ''' </summary>
        ''' <param name="sFullPath"></param>
        ''' <param name="iNodeLevel"></param>
        ''' <returns>Node text</returns>
        ''' <remarks></remarks>
        Private Function GetNodeTextFromFullPath(ByVal sFullPath As String, _
                                                 ByVal iNodeLevel As Integer) As String

            ' FullPath joins node texts with the TreeView's PathSeparator, whose default is a
            ' backslash, matching the split here. Example: "A\B\C" with iNodeLevel 1 returns "B".
            Try

                Dim arritems As String() = Split(sFullPath, "\")
                ' An index past the last element throws; the exception is logged and turned into
                ' an empty string, so the calling query then compares against ''.
                Return arritems(iNodeLevel)

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImportImpl", _
                                        "DB_GetRecordsUnderNode", _
                                        "", _
                                        True, _
                                        m_ILogError, _
                                        ex)

                Return ""
            End Try

        End Function

        ''' <summary>
        ''' Add a text parameter to the command
        ''' </summary>
        ''' <param name="DBCmd">DB command</param>
        ''' <param name="sValue">Parameter value</param>
        ''' <returns>Parameter placeholder for the SQL statement</returns>
        ''' <remarks></remarks>
        Private Function AddTextParameter(ByVal DBCmd As System.Data.Common.DbCommand, _
                                          ByVal sValue As String) As String

            ' Naming the parameter after the current count gives each one a unique name. Example:
            ' the third call on a command names it "2" and returns "@2".
            Dim DBParam As System.Data.Common.DbParameter = GetNewDBParameter()
            DBParam.ParameterName = CStr(DBCmd.Parameters.Count)
            DBParam.Value = sValue
            DBCmd.Parameters.Add(DBParam)
            ' Callers concatenate the returned placeholder into the SQL while adding parameters,
            ' and VB evaluates the & operands left to right. The placeholder order in the text
            ' therefore matches the order of the parameter collection.
            Return "@" & DBParam.ParameterName

        End Function
#End Region

#Region "Abstract methods"
        ''' <summary>
        ''' Get the currently connection
        ''' </summary>
        ''' <value></value>
        ''' <returns>DB connection</returns>
        ''' <remarks></remarks>
        Protected Property DBConn() As System.Data.Common.DbConnection
            Get
                ' Protected, so only derived classes can supply or swap the connection. All
                ' queries and OpenCloseConnection read it through this property.
                Return m_DBConnection
            End Get
            Set(ByVal value As System.Data.Common.DbConnection)
                m_DBConnection = value
            End Set
        End Property

        ''' <summary>
        ''' Get new DB command
        ''' </summary>
        ''' <returns>DB command</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetNewDBCommand() As System.Data.Common.DbCommand

        ''' <summary>
        ''' Get new DB parameter
        ''' </summary>
        ''' <returns>DB parameter</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetNewDBParameter() As System.Data.Common.DbParameter

        ''' <summary>
        ''' Get new DB transaction
        ''' </summary>
        ''' <param name="Connection">DB connection</param>
        ''' <returns>DB transaction</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetNewDBTransaction(ByRef Connection As System.Data.Common.DbConnection) As System.Data.Common.DbTransaction

        ''' <summary>
        ''' Get new DB data adapter
        ''' </summary>
        ''' <param name="sQuery"></param>
        ''' <returns>DB data adapter</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetNewDbDataAdapter(ByVal sQuery As String) As System.Data.Common.DbDataAdapter

#End Region

    End Class

End Namespace
