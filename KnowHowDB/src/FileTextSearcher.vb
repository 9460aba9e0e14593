Imports System.IO

''' <summary>
''' Searches all files of a given type in a directory to see if they 
''' contain a specific piece of text
''' </summary>
Public Class FileTextSearcher
    Private _Matches As ArrayList = New ArrayList
    Private _FileFilter As String
    Private _SearchText As String
    Private _CaseSensitive As Boolean = True

    ''' <summary>
    ''' List of files that contain the requested text
    ''' </summary>
    Public ReadOnly Property Matches() As ArrayList
        Get
            Return _Matches
        End Get
    End Property

    ''' <summary>
    ''' File filter to use.  Just like the "All Files(*.*)|*.*" that you
    ''' see in the open file dialog 
    ''' </summary>
    Public Property FileFilter() As String
        Get
            Return _FileFilter
        End Get
        Set(ByVal Value As String)
            _FileFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' Text to search for
    ''' </summary>
    Public Property SearchText() As String
        Get
            Return _SearchText
        End Get
        Set(ByVal Value As String)
            _SearchText = Value
        End Set
    End Property

    ''' <summary>
    ''' Was this search case sensitive?
    ''' </summary>
    Public Property CaseSensitive() As Boolean
        Get
            Return _CaseSensitive
        End Get
        Set(ByVal Value As Boolean)
            _CaseSensitive = Value
        End Set
    End Property

    Public Sub New( _
        ByVal fileFilter As String, _
        ByVal searchText As String)

        Me.FileFilter = fileFilter
        Me.SearchText = searchText
    End Sub

    ''' <summary>
    ''' Search for the Search.Text in all Search.FileFilter files found in
    ''' startingPath.  
    ''' </summary>
    Public Sub SearchInDirectory(ByVal startingPath As String)
        ' Clearing first keeps results of an earlier search out of this one.
        _Matches.Clear()
        SearchDirectory(New DirectoryInfo(startingPath))
    End Sub

    Public Function SearchInFile(ByVal FilePath As String, ByRef Cancel As Boolean) As Boolean
        ' This check never adds to Matches, so Matches stays empty afterwards.
        _Matches.Clear()
        If TestFileForMatch(New FileInfo(FilePath), Cancel) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Searches for files matching the FileFilter found in dir
    ''' </summary>
    Private Sub SearchDirectory(ByVal dir As DirectoryInfo)

        ' Only files directly in dir are checked; subfolders are not visited.
        Dim files As FileInfo() = dir.GetFiles(FileFilter)

        Dim i As Integer

        For i = 0 To files.Length - 1
            Dim file As FileInfo = files(i)
            'Add to _Matches if a hit this is a hit on the search text
            If TestFileForMatch(file) Then _Matches.Add(file)
        Next
    End Sub

    ''' <summary>
    ''' Returns true if the file contains the search text.
    ''' </summary>
    Private Function TestFileForMatch( _
            ByVal file As FileInfo, _
            Optional ByRef cancel As Boolean = False) As Boolean

        Dim index As Int32
        Dim c As String

        Dim fileInMemory As FileStream = file.OpenRead

        ' Cancel is passed by reference, so a caller setting it to True stops the scan at the next
        ' byte and the file reports no match.
        While Not fileInMemory.Position = fileInMemory.Length And _
            Not cancel
            'convert the next byte from the file into a char
            c = Convert.ToChar(fileInMemory.ReadByte)

            ' SearchText must hold at least one character, since Substring(index, 1) is read
            ' before any length check. The third argument asks for an ignore-case compare, so it
            ' is the inverse of CaseSensitive.
            If String.Compare(c, SearchText.Substring(index, 1), Not CaseSensitive) = 0 Then
                'char matches one found in text keep loking for the next match
                index += 1
            Else
                'char does not match: start again one byte after the start of the partial match
                fileInMemory.Position -= index
                index = 0
            End If
            ' Stop at the first full match; one hit is enough to mark the file.
            If index = SearchText.Length Then
                fileInMemory.Close()
                Return True
            End If

        End While

        fileInMemory.Close()
        Return False
    End Function

End Class
