' Loads a language XML file into a DataSet and serves texts from it in the active language,
' through one shared instance obtained with GetInstance. ReadLanguagesFromXml has to run first: it
' fills dsLanguages, sets StandardLanguage from the clsXML table, gives ActiveLanguage a default
' when its ID is empty, and rebuilds AvailableLanguageList. GetLanguageText then finds a row by ID
' in the table named after the calling class and reads the column named by the active language ID,
' while the ID/description lookups search AvailableLanguageList. Most methods catch errors, hand
' them to clsLogError.ErrorOccured and return a fallback value.
Imports System.IO

Namespace Xml.Languages

    Public Class clsXmlLanguages
        Inherits Common.clsXmlBaseImpl
        Implements ILanguages


        Private m_sXmlLanguageFilePath As String
        Private m_dsLanguages As System.Data.DataSet
        Private m_sStandardLanguage As String
        Private m_ActiveLanguage As clsLanguage
        Private m_dlAvailableLanguageList As List(Of clsLanguage)

        Private m_ILogError As Log.Error.ILogError

        Private Const sSTANDARD_LANGUAGES_XMLFILE_NAME As String = "Languages.xml"
        Private Const sSTANDARD_LANGUAGES_DATASET_NAME As String = "Languages"
        ''' <summary>
        ''' Prefix of the text GetLanguageText returns when no entry is found or the lookup throws.
        ''' </summary>
        Private Const sNO_LANGUAGE_TEXT_FOUND As String = "NoTextFound"
        ''' <summary>
        ''' Table whose column names from index 1 on are the language IDs and whose first row holds
        ''' their descriptions.
        ''' </summary>
        Private Const s_clsXML_TABLE_NAME As String = "clsXML"

        ''' <summary>
        ''' Single shared instance created on demand by GetInstance; the constructor is Private, so
        ''' code outside the class cannot make another.
        ''' </summary>
        Private Shared ThisInstance As clsXmlLanguages = Nothing

        ''' <summary>
        ''' Creates the empty AvailableLanguageList so ReadLanguagesFromXml can Clear and refill it.
        ''' </summary>
        Private Sub New()

            Try
                m_ILogError = Log.Error.clsLogError.GetInstance()
                AvailableLanguageList = New List(Of clsLanguage)
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "Sub New", "", True, m_ILogError, ex)
            End Try

        End Sub

        Public Shared Function GetInstance() As ILanguages

            ' Creates the instance on the first call only; later calls return the same object with
            ' whatever file path and DataSet it already holds.
            If ThisInstance Is Nothing Then
                ThisInstance = New clsXmlLanguages
            End If

            Return clsXmlLanguages.ThisInstance

        End Function

        Public Function ReadLanguagesFromXml() As Boolean Implements ILanguages.ReadLanguagesFromXml
            Dim i As Integer

            Try
                ' File.Exists is False for a missing file and for a Nothing or empty path, so an
                ' unset path also falls back to Languages.xml in the current working directory;
                ' the property keeps the fallback for later reads.
                If File.Exists(sXmlLanguageFilePath) = False Then
                    sXmlLanguageFilePath = sSTANDARD_LANGUAGES_XMLFILE_NAME
                    If File.Exists(sXmlLanguageFilePath) = False Then
                        Throw New Exception("File not found: " & sSTANDARD_LANGUAGES_XMLFILE_NAME)
                    End If
                End If

                ' A fresh DataSet replaces the previous one on each call, holding clsXML plus the
                ' per-class tables GetLanguageText reads.
                dsLanguages = New System.Data.DataSet(sSTANDARD_LANGUAGES_DATASET_NAME)
                dsLanguages.ReadXml(sXmlLanguageFilePath)

                ' The standard language is the name of the clsXML table's second column (index 1);
                ' with columns c0, de, en it becomes de.
                StandardLanguage = dsLanguages.Tables(s_clsXML_TABLE_NAME).Columns(1).ToString

                ' Standard language set ?
                If ActiveLanguage Is Nothing Then
                    ' No then set to first availabe language !
                    ActiveLanguage.LanguageID = StandardLanguage
                    ActiveLanguage.LanguageDescription = dsLanguages.Tables(s_clsXML_TABLE_NAME).Rows(0).Item(1).ToString
                Else
                    ' A new clsLanguage has LanguageID Nothing, which VB's string = treats as
                    ' equal to "", so a never-set active language also gets the standard ID and
                    ' the description from row 0, column 1.
                    If ActiveLanguage.LanguageID = "" Then
                        ' No then set to first availabe language !
                        ActiveLanguage.LanguageID = StandardLanguage
                        ActiveLanguage.LanguageDescription = dsLanguages.Tables(s_clsXML_TABLE_NAME).Rows(0).Item(1).ToString
                    End If
                End If

                AvailableLanguageList.Clear()
                Dim oLanguage As clsLanguage
                ' Rebuilds the list from column 1 onward, skipping column 0: with columns c0, de,
                ' en it adds de and en, each described by row 0's cell in that column; a second
                ' read replaces the entries rather than appending.
                For i = 1 To dsLanguages.Tables(s_clsXML_TABLE_NAME).Columns.Count - 1 Step 1
                    oLanguage = New clsLanguage
                    oLanguage.LanguageID = dsLanguages.Tables(s_clsXML_TABLE_NAME).Columns(i).ToString
                    oLanguage.LanguageDescription = dsLanguages.Tables(s_clsXML_TABLE_NAME).Rows(0).Item(i).ToString
                    AvailableLanguageList.Add(oLanguage)
                Next

                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "ReadLanguagesFromXml", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function

        Public Function GetLanguageText(ByVal sClass As String, ByVal iLanguageID As Integer) As String Implements ILanguages.GetLanguageText
            Dim sText As String
            Dim bFound As Boolean
            Dim oRow As DataRow

            Try
                sText = ""
                bFound = False

                ' Tables(sClass) is Nothing when no table has that name, which throws here and
                ' lands in the Catch; rows are matched on their ID column against iLanguageID's
                ' string form, and the first match wins.
                For Each oRow In dsLanguages.Tables(sClass).Rows
                    If oRow("ID") = iLanguageID.ToString Then
                        ' Language text found
                        sText = oRow.Item(ActiveLanguage.LanguageID)
                        bFound = True
                        Exit For
                    End If
                Next

                If bFound = True Then
                    Return sText
                Else
                    ' Example: class frmMain, ID 5 with no matching row gives "NoTextFound Class:
                    ' frmMain, ID: 5".
                    Return sNO_LANGUAGE_TEXT_FOUND & " " & "Class: " & sClass & ", ID: " & CStr(iLanguageID)
                End If

            Catch ex As Exception
                ' Logged with False, unlike the other ErrorOccured calls here, which pass True;
                ' the fallback text leaves out the class name.
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "GetLanguageText", "Class:" & sClass & "-LanguageID:" & iLanguageID.ToString, _
                                                   False, m_ILogError, ex)
                Return sNO_LANGUAGE_TEXT_FOUND & " " & "ID:" & CStr(iLanguageID)
            End Try

        End Function

        Public Function WriteToXml(ByRef dsDataset As System.Data.DataSet) As Boolean Implements Common.IXml.WriteToXml

            Try
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "WriteToXml", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function

        Public Function GetLanguageIDFromDescriotion(ByVal sDescription As String) As String Implements ILanguages.GetLanguageIDFromDescriotion

            Try
                Dim sLanguageID As String = ""

                ' Linear search over AvailableLanguageList: the first matching description wins,
                ' and "" is returned when none matches or the list is empty.
                For Each oLanguage As clsLanguage In AvailableLanguageList
                    If oLanguage.LanguageDescription = sDescription Then
                        sLanguageID = oLanguage.LanguageID
                        Exit For
                    End If
                Next

                Return sLanguageID

            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "GetLanguageIDFromDescriotion", "", True, m_ILogError, ex)
                Return ""
            End Try

        End Function

        Public Function GetLanguageDescriotionFromID(ByVal sLanguageID As String) As String Implements ILanguages.GetLanguageDescriotionFromID

            Try
                Dim sLanguageDescription As String = ""

                For Each oLanguage As clsLanguage In AvailableLanguageList
                    If oLanguage.LanguageID = sLanguageID Then
                        sLanguageDescription = oLanguage.LanguageDescription
                        Exit For
                    End If
                Next

                Return sLanguageDescription

            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsXmlLanguages", "GetLanguageDescriotionFromID", "", True, m_ILogError, ex)
                Return ""
            End Try

        End Function


        Public Property sXmlLanguageFilePath() As String Implements ILanguages.sXmlLanguageFilePath
            Get
                Return m_sXmlLanguageFilePath
            End Get
            Set(ByVal value As String)
                m_sXmlLanguageFilePath = value
            End Set
        End Property

        Public Property dsLanguages() As System.Data.DataSet Implements ILanguages.dsLanguages
            Get
                Return m_dsLanguages
            End Get
            Set(ByVal value As System.Data.DataSet)
                m_dsLanguages = value
            End Set
        End Property

        Public Property StandardLanguage() As String Implements ILanguages.StandardLanguage
            Get
                Return m_sStandardLanguage
            End Get
            Set(ByVal value As String)
                m_sStandardLanguage = value
            End Set
        End Property

        Public Property ActiveLanguage() As clsLanguage Implements ILanguages.ActiveLanguage
            Get
                ' Creates an empty clsLanguage on first read, so callers get an object to set
                ' properties on rather than Nothing.
                If m_ActiveLanguage Is Nothing Then
                    m_ActiveLanguage = New clsLanguage
                    Return m_ActiveLanguage
                Else
                    Return m_ActiveLanguage
                End If
            End Get
            Set(ByVal value As clsLanguage)
                m_ActiveLanguage = value
            End Set
        End Property

        Public Property AvailableLanguageList() As List(Of clsLanguage) Implements ILanguages.AvailableLanguageList
            Get
                Return m_dlAvailableLanguageList
            End Get
            Set(ByVal value As List(Of clsLanguage))
                m_dlAvailableLanguageList = value
            End Set
        End Property

    End Class

End Namespace
