' Stand-in for JRO (Microsoft Jet and Replication Objects 2.6, COM): JetEngine.CompactDatabase,
' the one member the program calls. Writes a compacted copy of a Jet stand-in database (a SQLite
' file, see OleDb.vb) to a new file.

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports SqliteStandIn

Namespace Global.JRO

    Public Interface JetEngine
        Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
    End Interface

    Public Class JetEngineClass
        Implements JetEngine

        ''' <summary>
        ''' Opens the source (its password must be given) and writes it compacted to the Data
        ''' Source of the destination, which must not exist yet. The copy gets the destination's
        ''' Jet OLEDB:Database Password, or the source's password if that key is missing.
        ''' </summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String) Implements JetEngine.CompactDatabase
            Dim dicDestination As Dictionary(Of String, String) = clsSqlText.ParseConnectionString(Destconnection)
            Dim sDestination As String = Nothing
            If Not dicDestination.TryGetValue("Data Source", sDestination) OrElse sDestination = "" Then
                Throw New COMException("The destination has no Data Source.", clsSqliteConnection.E_FAIL)
            End If
            If System.IO.File.Exists(clsSqlText.MapPath(sDestination)) Then
                Throw New COMException("Database already exists.", clsSqliteConnection.E_FAIL)
            End If

            Using Source As New OleDbConnection(SourceConnection)
                Source.Open()
                Dim sPassword As String = Source.GetStoredPassword()
                Source.CompactInto(sDestination)
                Dim sDestinationPassword As String = Nothing
                If dicDestination.TryGetValue("Jet OLEDB:Database Password", sDestinationPassword) Then sPassword = sDestinationPassword
                Using Destination As New OleDbConnection("Data Source=" & sDestination & ";Jet OLEDB:Database Password=" & Source.GetStoredPassword() & ";Mode=Share Exclusive")
                    Destination.Open()
                    Destination.SetStoredPassword(sPassword)
                End Using
            End Using
        End Sub

    End Class

End Namespace
