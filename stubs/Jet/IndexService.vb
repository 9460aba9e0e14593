' Stand-in for the OLE DB provider of the Windows Indexing Service (Provider=MSIDXS), through
' which the search in linked files asks a catalog for the files containing the search words.
' There is no such service here: an OleDbConnection with Provider=MSIDXS opens an empty database
' in memory, and the query the program sends,
'   SELECT Rank, Characterization, Path, Filename, size FROM <catalog>..SCOPE()
'   WHERE CONTAINS('"*word*" and "*word*"') ORDER BY Rank DESC
' is answered from the text of the files under the catalog's folder (all subfolders too), searched
' with the program's FileTextSearcher, without case: the table SCOPE gets one row per file
' holding the words (joined with and / or, left to right; * at the ends of a word is dropped, a
' word matches anywhere in the text), Rank = 1000 * words found / words asked. Then the query
' runs on that table.
' A catalog name holding "\" or "/" is the path of its folder; any other name is the folder of
' that name in the folder given by the environment variable KNOWHOWDB_INDEXSERVICE_DIR (default:
' the folder IndexService beside the program). A catalog without folder fails as one the service
' does not know (0x80070002).

Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports SqliteStandIn

Namespace Global.System.Data.OleDb

#Region " OleDbConnection: Provider=MSIDXS "

    Partial Public Class OleDbConnection

        ''' <summary>The environment variable naming the folder of the catalogs.</summary>
        Public Const INDEX_SERVICE_FOLDER_VARIABLE As String = "KNOWHOWDB_INDEXSERVICE_DIR"

        Private Const INDEX_SERVICE_PROVIDER As String = "MSIDXS"
        Private Const SCOPE_TABLE As String = "SCOPE"
        ' The codes the program tells apart (clsDBBaseImpl.SearchInLinkFile): no such catalog, and
        ' a query the service could not run.
        Private Const E_CATALOG_NOT_FOUND As Integer = -2147024894
        Private Const E_QUERY_FAILED As Integer = -2147215331

        Private m_bIndexService As Boolean

        Friend ReadOnly Property IsIndexService As Boolean
            Get
                Return m_bIndexService
            End Get
        End Property

        ''' <summary>Provider=MSIDXS: sets the connection to an empty database in memory and returns True.</summary>
        Private Function ReadIndexServiceConnectionString(ByVal dicKeys As Dictionary(Of String, String)) As Boolean
            Dim sProvider As String = Nothing
            m_bIndexService = dicKeys.TryGetValue("Provider", sProvider) AndAlso String.Equals(sProvider.Trim, INDEX_SERVICE_PROVIDER, StringComparison.OrdinalIgnoreCase)
            If m_bIndexService Then Me.DatabaseFile = MEMORY_DATABASE
            Return m_bIndexService
        End Function

        ''' <summary>The folder of a catalog (see the head of this file).</summary>
        Public Shared Function CatalogFolder(ByVal sCatalog As String) As String
            If sCatalog.IndexOfAny(New Char() {"\"c, "/"c}) >= 0 Then Return clsSqlText.MapPath(sCatalog)
            Dim sFolder As String = Environment.GetEnvironmentVariable(INDEX_SERVICE_FOLDER_VARIABLE)
            If String.IsNullOrEmpty(sFolder) Then sFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IndexService")
            Return Path.Combine(sFolder, sCatalog)
        End Function

        ''' <summary>
        ''' The query on the table SCOPE filled by AnswerIndexServiceQuery: "FROM c..SCOPE()"
        ''' reads SCOPE, whose rows are the hits of CONTAINS (Rank > 0).
        ''' </summary>
        Private Shared Function RewriteIndexServiceSql(ByVal sMaskedSql As String) As String
            Dim sSql As String = Regex.Replace(sMaskedSql, "\bFROM\s+.+?\.\.SCOPE\s*\(\s*\)", "FROM " & SCOPE_TABLE, RegexOptions.IgnoreCase)
            Return Regex.Replace(sSql, "\bCONTAINS\s*\([^)]*\)", "Rank > 0", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>Fills the table SCOPE with the files of the catalog that hold the words of the query.</summary>
        Friend Sub AnswerIndexServiceQuery(ByVal sSql As String)
            Dim mCatalog As Match = Regex.Match(sSql, "\bFROM\s+(.+?)\.\.SCOPE\s*\(\s*\)", RegexOptions.IgnoreCase)
            Dim mContains As Match = Regex.Match(sSql, "\bCONTAINS\s*\(\s*'((?:[^']|'')*)'\s*\)", RegexOptions.IgnoreCase)
            If Not mCatalog.Success OrElse Not mContains.Success Then Throw CreateException("The index service cannot run the query: " & sSql, E_QUERY_FAILED, Nothing)
            Dim sFolder As String = CatalogFolder(mCatalog.Groups(1).Value.Trim)
            If Not Directory.Exists(sFolder) Then Throw CreateException("The catalog '" & mCatalog.Groups(1).Value.Trim & "' does not exist (no folder " & sFolder & ").", E_CATALOG_NOT_FOUND, Nothing)

            ' file -> number of the words found in it
            Dim dicHits As Dictionary(Of String, Integer) = Nothing
            Dim iWords As Integer = 0
            Try
                Dim lstFolders As New List(Of String)(Directory.GetDirectories(sFolder, "*", SearchOption.AllDirectories))
                lstFolders.Insert(0, sFolder)
                For Each mWord As Match In Regex.Matches(mContains.Groups(1).Value.Replace("''", "'"), "(?:\b(and|or)\s+)?""([^""]*)""", RegexOptions.IgnoreCase)
                    Dim sWord As String = mWord.Groups(2).Value.Trim("*"c, " "c)
                    If sWord = "" Then Continue For
                    iWords += 1
                    Dim lstFound As List(Of String) = FilesContaining(lstFolders, sWord)
                    If dicHits Is Nothing Then
                        dicHits = lstFound.ToDictionary(Function(s) s, Function(s) 1)
                    ElseIf String.Equals(mWord.Groups(1).Value, "or", StringComparison.OrdinalIgnoreCase) Then
                        For Each sFile As String In lstFound
                            dicHits(sFile) = If(dicHits.ContainsKey(sFile), dicHits(sFile), 0) + 1
                        Next
                    Else
                        For Each sFile As String In dicHits.Keys.ToList
                            If lstFound.Contains(sFile) Then dicHits(sFile) += 1 Else dicHits.Remove(sFile)
                        Next
                    End If
                Next
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Throw CreateException(ex.Message, E_QUERY_FAILED, ex)
            End Try
            If iWords = 0 Then Throw CreateException("The query holds no word to search: " & mContains.Value, E_QUERY_FAILED, Nothing)

            ExecuteInnerNonQuery("DROP TABLE IF EXISTS " & SCOPE_TABLE)
            ExecuteInnerNonQuery("CREATE TABLE " & SCOPE_TABLE & " (Rank INT, Characterization TEXT, Path TEXT, Filename TEXT, Size INT)")
            For Each Hit As KeyValuePair(Of String, Integer) In dicHits
                Dim HitFile As New FileInfo(Hit.Key)
                ExecuteInnerNonQuery("INSERT INTO " & SCOPE_TABLE & " VALUES (@p1, @p2, @p3, @p4, @p5)", 1000 * Hit.Value \ iWords, Characterization(HitFile), HitFile.FullName, HitFile.Name, HitFile.Length)
            Next
        End Sub

        ''' <summary>
        ''' The files in the folders holding the word, as FileTextSearcher reads them (a byte is a
        ''' character); a word with other letters than ASCII is also sought in its UTF-8 bytes.
        ''' </summary>
        Private Shared Function FilesContaining(ByVal lstFolders As List(Of String), ByVal sWord As String) As List(Of String)
            Dim lstFound As New List(Of String)
            Dim lstForms As New List(Of String) From {sWord}
            Dim sUtf8 As String = New String(Encoding.UTF8.GetBytes(sWord).Select(Function(b) ChrW(b)).ToArray)
            If sUtf8 <> sWord Then lstForms.Add(sUtf8)
            For Each sForm As String In lstForms
                Dim Searcher As New Global.KnowHowDB.FileTextSearcher("*", sForm)
                Searcher.CaseSensitive = False
                For Each sFolder As String In lstFolders
                    Searcher.SearchInDirectory(sFolder)
                    For Each FoundFile As FileInfo In Searcher.Matches
                        If Not lstFound.Contains(FoundFile.FullName) Then lstFound.Add(FoundFile.FullName)
                    Next
                Next
            Next
            Return lstFound
        End Function

        ''' <summary>The beginning of the file's text (the service's abstract of a document).</summary>
        Private Shared Function Characterization(ByVal HitFile As FileInfo) As String
            Dim arrText(255) As Char
            Using Reader As New StreamReader(HitFile.FullName, True)
                Return New String(arrText, 0, Reader.Read(arrText, 0, arrText.Length)).Trim
            End Using
        End Function

    End Class

#End Region

#Region " OleDbCommand: Provider=MSIDXS "

    Partial Public Class OleDbCommand

        ''' <summary>On a Provider=MSIDXS connection the catalog's files are searched first.</summary>
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim Connection As OleDbConnection = TryCast(Me.Connection, OleDbConnection)
            If Connection IsNot Nothing AndAlso Connection.IsIndexService AndAlso Connection.State = ConnectionState.Open Then
                Connection.AnswerIndexServiceQuery(Me.CommandText)
            End If
            Return MyBase.ExecuteDbDataReader(behavior)
        End Function

    End Class

#End Region

End Namespace
