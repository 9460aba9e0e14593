' Moves knowledge records between the database and an XML file built from a DataSet. Export takes
' three calls in order: ExportBegin creates the DataSet with a Misc table that holds the version
' and the item count, ExportItem adds one record table and one link table per record, and
' ExportEnd writes the whole DataSet to the destination file. Import reads such a file back, walks
' each record table, and creates or updates each record through IDBData before restoring its links
' from the matching link table. Rich text in both directions passes through one hidden TX Text
' Control, which also writes record images into a folder per record ID.
Imports KnowHowDB.DB.Common
Imports ch.daltador

''' <summary>
''' Implements the import/export interface around one reusable hidden text control. An instance
''' keeps export state between ExportBegin, ExportItem and ExportEnd, and keeps the overwrite
''' choices between import rows.
''' </summary>
Public Class clsXmlImportExport
    Implements View.Interface.I_XmlImportExport

    Private m_ILogError As Utils.Log.Error.ILogError
    Private m_ILanguages As Utils.Xml.Languages.ILanguages
    Private m_bImport As Boolean

    ''' <summary>
    ''' Hidden text control shared by import and export. Each record's Divers text is loaded into
    ''' it, its images are given export settings, and it is saved again. It keeps the last loaded
    ''' content until the next load.
    ''' </summary>
    Private m_DummyTextControl As New TXTextControl.TextControl

    Private m_dtExportItem As DataTable

    ''' <summary>
    ''' These three paths are set by ExportBegin and read by ExportItem and ExportEnd, so
    ''' ExportBegin must run first in every export.
    ''' </summary>
    Private m_sDestinationPath As String
    Private m_sImageDocumentBasePath As String
    Private m_sImageImageSearchPath As String

#Region "Constants"

    ''' <summary>
    ''' Written into the Misc table on export. Import skips the Misc table, so this value is not
    ''' checked when reading.
    ''' </summary>
    Private Const XMLVERSION As Integer = 1
    ''' <summary>
    ''' Name of the export DataSet, which becomes the root element of the written XML.
    ''' </summary>
    Private Const ITEM_NAME As String = "Item"
    Private Const TABLE_MISC As String = "Misc"
    Private Const COLUMN_MISC_VERSION_NAME As String = "Version"
    Private Const COLUMN_MISC_ITEMSCOUNT_NAME As String = "ItemsCount"

    ''' <summary>
    ''' Column names of each record table. CreateIODatasetItem adds them in this order and
    ''' ExportItem fills its row by position in the same order, so the three must change together.
    ''' </summary>
    Private Const COLUMN_KNOWHOW_RECORD_RECORDID_NAME As String = "RecordID"
    Private Const COLUMN_KNOWHOW_RECORD_CATEGORYID_NAME As String = "CategoryID"
    Private Const COLUMN_KNOWHOW_RECORD_LINKRECORDID_NAME As String = "LinkRecordID"
    Private Const COLUMN_KNOWHOW_RECORD_RECORDTYPE_NAME As String = "RecordType"
    Private Const COLUMN_KNOWHOW_RECORD_TITLE_NAME As String = "Title"
    Private Const COLUMN_KNOWHOW_RECORD_DIVERS_NAME As String = "Divers"
    Private Const COLUMN_KNOWHOW_RECORD_DIVERSJUSTTEXT_NAME As String = "DiversJustText"
    Private Const COLUMN_KNOWHOW_RECORD_SPECIALTEXT_NAME As String = "SpecialText"

    ''' <summary>
    ''' Column names of each link table, in the order of the link row values written by ExportItem.
    ''' ImportLinks reads them by name.
    ''' </summary>
    Private Const COLUMN_LINKS_LINKID_NAME As String = "LinkID"
    Private Const COLUMN_LINKS_RECORDTYPE_NAME As String = "RecordType"
    Private Const COLUMN_LINKS_LINKNAME_NAME As String = "LinkName"
    Private Const COLUMN_LINKS_LOCATION_NAME As String = "Location"
    Private Const COLUMN_LINKS_LINKTORECORDID_NAME As String = "LinkToRecordID"
    Private Const COLUMN_LINKS_DESCRIPTION_NAME As String = "Description"
    Private Const COLUMN_LINKS_NUMBER_NAME As String = "Number"
    Private Const COLUMN_LINKS_TYPEID_NAME As String = "TypeID"

#End Region

    Sub New()
        Try
            m_ILogError = Utils.Log.Error.clsLogError.GetInstance
            m_ILanguages = Utils.Xml.Languages.clsXmlLanguages.GetInstance

            ' CreateControl creates the hidden control before it is used for loading and saving. A
            ' failure in this constructor is only logged, and the instance keeps whatever was set
            ' up before the exception.
            m_DummyTextControl.CreateControl()
            clsMain.SetStandardTextControlOptionsForImportExport(m_DummyTextControl)
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "Sub New", "", True, m_ILogError, ex)
        End Try
    End Sub

#Region "I_XmlImportExport Members"

    ''' <summary>
    ''' m_dsExport is rebuilt by each ExportBegin. m_dsImport holds the file read by Import and is
    ''' where ImportLinks looks up link tables, so ImportLinks only works during an Import.
    ''' </summary>
    Private m_dsExport, m_dsImport As DataSet

    ''' <summary>
    ''' File is being read.
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <remarks></remarks>
    Public Function Import(ByVal sPath As String, ByRef IDBData As IDBData, ByVal guidUnderCategory As System.Guid, _
                           ByVal sImageDocumentBasePath As String, ByVal sImageImageSearchPath As String, _
                           ByRef ReturnVal As Hashtable, ByVal bImportWithCategories As Boolean) As Boolean Implements View.Interface.I_XmlImportExport.Import

        ' Returns False when the file cannot be read, at the demo limit, on abort, or when
        ' creating or updating a record fails. Returns True on completion, on a missing file, and
        ' when the user cancels in the overwrite dialog; the cancel case is marked by
        ' ReturnVal("Cancel") = True. An exception is logged and the function ends with its
        ' default False.
        Dim Progress As New View.Forms.frmProgress(True)
        Try
            'Load File == DataSet
            If System.IO.File.Exists(sPath) Then
                ' FromXml returns Nothing on any read error, including a DTD in the file. That
                ' ends the import with False before the progress form is shown.
                m_dsImport = FromXml(sPath, ITEM_NAME)
                If m_dsImport Is Nothing Then
                    Return False
                End If

                Dim iProgressbarPosition As Integer = 0
                Progress.Show()
                ' MaxValue is the table count minus one, while the position advances only once per
                ' record table. Example: a file with Misc, three record tables and three link
                ' tables moves the bar from 0 to 3 out of a maximum of 6.
                Progress.MaxValue = m_dsImport.Tables.Count - 1
                Progress.UpdateProgressbar(iProgressbarPosition)

                If m_dsImport Is Nothing = False Then
                    Dim guidNewID As New System.Guid
                    Dim guidOldID As New System.Guid
                    Dim guidNewParentID As New System.Guid
                    Dim sRecordType As String = ""
                    Dim sTitle As String = ""
                    Dim sDivers As String = ""
                    Dim sDiversJustText As String = ""
                    Dim sSpecials As String = ""

                    Dim htReturnVal As TXTextControl.SaveSettings = Nothing


                    Dim AuthorizationData As New List(Of Model.DB.modAuthorization)
                    ' The target category's authorizations are fetched once, and each new record
                    ' later receives them. The Boolean result does not change the flow.
                    If IDBData.GetAuthorization(guidUnderCategory, AuthorizationData) Then

                    End If

                    ' The tables come back under the names ExportItem gave them, because ReadXml
                    ' infers one table per element name: Misc, ID_ plus the record ID, and
                    ' LinkOf_ID_ plus the record ID.
                    For Each Table As DataTable In m_dsImport.Tables
                        ' Get the KnowHowRecord-Data 
                        If Table.ToString = TABLE_MISC Then
                            'Version-Difference to beatified
                        Else
                            ' InStr returns 0 when "LinkOf_" is absent, so only record tables are
                            ' walked here. Link tables are read later by ImportLinks, once per
                            ' record.
                            If InStr(Table.ToString, "LinkOf_") = 0 Then
                                For Each Row As DataRow In Table.Rows
                                    ' Abort is polled once per row. Returning here leaves the rows
                                    ' already imported in the database.
                                    If Progress.Abort = True Then
                                        Return False
                                    End If

                                    ' With a demo license that is not a Build version, the
                                    ' licensed record count is checked before every row. The
                                    ' import stops with a message once the count exceeds 30 and
                                    ' keeps the rows already written.
                                    If clsMain.LType = LicenseType.Demo And clsMain.VType <> LicenseVersion.Build Then
                                        If IDBData.GetAmountRecordsForLicense > 30 Then
                                            MsgBox(m_ILanguages.GetLanguageText("clsXmlImportExport", i_msg_DEMOVERSION), MsgBoxStyle.Information, "KnowHowDB")
                                            Return False
                                        End If
                                    End If

                                    'Get the KnowHowRecord-Data set in the class's member variables
                                    guidNewID = clsMain.StringToGuid(Row(COLUMN_KNOWHOW_RECORD_RECORDID_NAME))
                                    ' The record ID, parent category and link record ID arrive as
                                    ' strings and are turned into GUIDs by StringToGuid.
                                    guidNewParentID = clsMain.StringToGuid(Row(COLUMN_KNOWHOW_RECORD_CATEGORYID_NAME))
                                    guidOldID = clsMain.StringToGuid(Row(COLUMN_KNOWHOW_RECORD_LINKRECORDID_NAME))
                                    ' These columns are assigned straight to String variables, so
                                    ' each record table must carry all of them, as
                                    ' CreateIODatasetItem creates them.
                                    sRecordType = Row("RecordType")
                                    sTitle = Row(COLUMN_KNOWHOW_RECORD_TITLE_NAME)
                                    sDivers = Row(COLUMN_KNOWHOW_RECORD_DIVERS_NAME)
                                    sDiversJustText = Row(COLUMN_KNOWHOW_RECORD_DIVERSJUSTTEXT_NAME)
                                    sSpecials = Row(COLUMN_KNOWHOW_RECORD_SPECIALTEXT_NAME)

                                    ' With bImportWithCategories False, category rows ("c") are
                                    ' skipped entirely; other rows are created under the target
                                    ' category.
                                    If bImportWithCategories = False And sRecordType = "c" Then

                                    Else
                                        ' A record without an ID gets a fresh GUID. Its link table
                                        ' was written under the empty ID as LinkOf_ID_, which no
                                        ' longer matches the name ImportLinks builds from the new
                                        ' GUID, so such a record is imported without links.
                                        If guidNewID = Guid.Empty Then
                                            guidNewID = System.Guid.NewGuid()
                                        End If
                                        ' Example: importing without categories puts every
                                        ' non-category row straight under guidUnderCategory, even
                                        ' when the file names another parent. With categories,
                                        ' only rows without a parent fall back to it.
                                        If guidNewParentID = Guid.Empty Or bImportWithCategories = False Then 'Under which category are the new records to be created?
                                            guidNewParentID = guidUnderCategory
                                        End If
                                        If sDivers = "" = False Then
                                            ' The file's own folder serves as both base and search
                                            ' path. That is the folder where ExportItem wrote each
                                            ' record's images into a subfolder named after its ID.
                                            clsMain.SetTextControlText(sDivers, IO.Path.GetDirectoryName(sPath), IO.Path.GetDirectoryName(sPath), Me.m_DummyTextControl)

                                            ' The parameter is changed in place, so the trailing
                                            ' backslash added for the first row stays for all
                                            ' later rows. Example: Img becomes Img\, and a
                                            ' record's images go to Img\ plus its GUID plus \.
                                            If sImageDocumentBasePath.EndsWith("\") = False Then
                                                sImageDocumentBasePath = sImageDocumentBasePath & "\"
                                            End If

                                            ' The save settings are built only when Divers is not
                                            ' empty, and every Save call below is guarded by the
                                            ' same test. So Save always gets the settings built
                                            ' for the current row.
                                            htReturnVal = New TXTextControl.SaveSettings
                                            htReturnVal.PageMargins = Me.m_DummyTextControl.PageMargins
                                            htReturnVal.PageSize = Me.m_DummyTextControl.PageSize
                                            htReturnVal.ImageSavePath = sImageDocumentBasePath & guidNewID.ToString & "\"

                                            htReturnVal.DocumentBasePath = sImageDocumentBasePath

                                            ' Each image keeps its own file name and is marked
                                            ' ExportAndReference, so the Save below exports it
                                            ' using the ImageSavePath from these settings.
                                            If Me.m_DummyTextControl.Images.Count > 0 Then
                                                For Each Image As TXTextControl.Image In Me.m_DummyTextControl.Images
                                                    Image.ExportFileName = IO.Path.GetFileName(Image.FileName)

                                                    Dim strFileExtension As String = LCase(IO.Path.GetExtension(Image.FileName))

                                                    ' The export filter index is chosen by the
                                                    ' lower-cased extension. Any other extension, such
                                                    ' as .jpeg or .gif, leaves the index as the control
                                                    ' set it.
                                                    If strFileExtension = ".png" Then
                                                        Image.ExportFilterIndex = 3
                                                    ElseIf strFileExtension = ".jpg" Then
                                                        Image.ExportFilterIndex = 4
                                                    ElseIf strFileExtension = ".bmp" Then
                                                        Image.ExportFilterIndex = 1
                                                    ElseIf strFileExtension = ".wmf" Then
                                                        Image.ExportFilterIndex = 2
                                                    End If

                                                    Image.ExportMaxResolution = 300

                                                    Image.SaveMode = TXTextControl.ImageSaveMode.ExportAndReference
                                                Next
                                            End If
                                        End If

                                        ' An existing record is updated only with Full or Edit
                                        ' authorization and according to the overwrite flags. A
                                        ' new record is created under guidNewParentID.
                                        If IDBData.CheckIfRecordExist(guidNewID) Then
                                            Dim recKnowHowItem As New Model.DB.modKnowHowItem

                                            ' If GetRecord fails, the row is passed over with no
                                            ' message.
                                            If IDBData.GetRecord(guidNewID, False, True, recKnowHowItem) Then
                                                Dim MaxAuthorization As Model.DB.modAuthorization = recKnowHowItem.MaxAuthorization

                                                If MaxAuthorization.AuthorizationFull Or MaxAuthorization.AuthorizationEdit Then

                                                    ' Set by the Retry answer, this flag updates every
                                                    ' later existing record without asking. Both
                                                    ' overwrite flags are instance fields that Import
                                                    ' never resets, so a choice also applies to later
                                                    ' Import calls on the same object.
                                                    If m_bOverWritesYesAll Then

                                                        If sDivers = "" = False Then
                                                            ' Save replaces sDivers with the RTF the control
                                                            ' produces, whose image references point into the
                                                            ' record's image folder. That text is what
                                                            ' UpdateRecord stores.
                                                            Me.m_DummyTextControl.Save(sDivers, TXTextControl.StringStreamType.RichTextFormat, htReturnVal)
                                                        End If

                                                        ' A failed update ends the whole import with False.
                                                        ' The result of ImportLinks does not change the
                                                        ' flow.
                                                        If IDBData.UpdateRecord(guidNewID, sTitle, sDivers, sDiversJustText, sSpecials, True) Then
                                                            If ImportLinks(IDBData, guidNewID) Then

                                                            End If
                                                        Else
                                                            Return False
                                                        End If
                                                    Else
                                                        ' Once Ignore ("No to all") was chosen, every later
                                                        ' existing record is skipped and the import goes on
                                                        ' with the next row.
                                                        If Me.m_bOverWritesNoAll = True Then
                                                            Continue For
                                                        Else
                                                            ' A record that exists but is flagged deleted is
                                                            ' neither updated nor asked about, and the row is
                                                            ' passed over.
                                                            If IDBData.CheckIfRecordIsDeleted(guidNewID) = True Then

                                                            Else
                                                                ' The prompt is the language text followed by the
                                                                ' stored title and the record ID, separated by
                                                                ' spaces.
                                                                Dim arStrDialogText() As String = New String() {m_ILanguages.GetLanguageText("clsXmlImportExport", i_msg_RECORD_ALREADY_EXIST_OVERWRITES), " ", recKnowHowItem.Title, " ", recKnowHowItem.RecordID.ToString}
                                                                Dim OverWriteDialog As New View.Forms.frmMessageBox(String.Concat(arStrDialogText), True, True, True, True, True)

                                                                ' Dialog answers: Cancel stops with True and sets
                                                                ' ReturnVal("Cancel"). No skips this record. Ignore
                                                                ' skips it and all later existing ones. Yes updates
                                                                ' only this one. Retry updates this one and all
                                                                ' later ones without asking again.
                                                                Select Case OverWriteDialog.ShowDialog
                                                                    Case Windows.Forms.DialogResult.Cancel
                                                                        ' ReturnVal must be an existing Hashtable, since its
                                                                        ' indexer is set here. This key tells the caller a
                                                                        ' cancel apart from a normal finish.
                                                                        ReturnVal("Cancel") = True
                                                                        Return True
                                                                    ' No clears the skip-all flag, so the next existing
                                                                    ' record is asked about again.
                                                                    Case Windows.Forms.DialogResult.No
                                                                        Me.m_bOverWritesNoAll = False
                                                                    Case Windows.Forms.DialogResult.Ignore
                                                                        Me.m_bOverWritesNoAll = True
                                                                    ' Yes clears the update-all flag, so only this
                                                                    ' record is overwritten. The update steps match the
                                                                    ' Retry branch.
                                                                    Case Windows.Forms.DialogResult.Yes
                                                                        Me.m_bOverWritesYesAll = False

                                                                        If sDivers = "" = False Then
                                                                            Me.m_DummyTextControl.Save(sDivers, TXTextControl.StringStreamType.RichTextFormat, htReturnVal)
                                                                        End If

                                                                        If IDBData.UpdateRecord(guidNewID, sTitle, sDivers, sDiversJustText, sSpecials, True) Then
                                                                            If ImportLinks(IDBData, guidNewID) Then

                                                                            End If
                                                                        Else
                                                                            Return False
                                                                        End If
                                                                    Case Windows.Forms.DialogResult.Retry
                                                                        Me.m_bOverWritesYesAll = True

                                                                        If sDivers = "" = False Then
                                                                            Me.m_DummyTextControl.Save(sDivers, TXTextControl.StringStreamType.RichTextFormat, htReturnVal)
                                                                        End If

                                                                        If IDBData.UpdateRecord(guidNewID, sTitle, sDivers, sDiversJustText, sSpecials, True) Then
                                                                            If ImportLinks(IDBData, guidNewID) Then

                                                                            End If
                                                                        Else
                                                                            Return False
                                                                        End If
                                                                End Select
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' Without Full or Edit authorization the user is
                                                    ' told, and the import carries on with the next row.
                                                    MsgBox(m_ILanguages.GetLanguageText("clsXmlImportExport", i_msg_NO_AUTHORIZATION_FOR_IMPORT), MsgBoxStyle.Information, "KnowHowDB")
                                                End If
                                            End If
                                        Else
                                            If sDivers = "" = False Then
                                                Me.m_DummyTextControl.Save(sDivers, TXTextControl.StringStreamType.RichTextFormat, htReturnVal)
                                            End If

                                            Dim recKnowHowItem As Model.DB.modKnowHowItem = Nothing
                                            ' The empty fifth argument is passed for every
                                            ' imported record. A failed insert ends the import
                                            ' with False.
                                            If IDBData.MakeNewEntry(guidNewID, guidNewParentID, sRecordType, sTitle, "", sDivers, sDiversJustText, sSpecials, recKnowHowItem) Then
                                                If AuthorizationData Is Nothing = False Then
                                                    If AuthorizationData.Count > 0 Then
                                                        For Each Authorization As Model.DB.modAuthorization In AuthorizationData
                                                            ' The same authorization objects are reused for
                                                            ' every new record. Each time, their RecordID is
                                                            ' pointed at the new record and they get a fresh
                                                            ' AuthorizationID before AddAuthorization, whose
                                                            ' result does not change the flow.
                                                            Authorization.RecordID = guidNewID
                                                            Authorization.AuthorizationID = System.Guid.NewGuid
                                                            If IDBData.AddAuthorization(Authorization) = False Then

                                                            End If
                                                        Next
                                                    End If
                                                End If

                                                If ImportLinks(IDBData, guidNewID) Then

                                                End If
                                            Else
                                                Return False
                                            End If
                                        End If
                                    End If
                                Next

                                ' DoEvents after each record table lets the progress form repaint
                                ' and handle a click on Abort, which the row loop then polls.
                                Application.DoEvents()
                                iProgressbarPosition += 1
                                Progress.UpdateProgressbar(iProgressbarPosition)
                            End If
                        End If
                    Next
                End If
            End If

            ' Reached on success, and also when the file does not exist, since that case skips
            ' every step.
            Return True
        Catch ex As Exception
            ' Setting Progress to Nothing here keeps Finally from closing the form a second time.
            ' The function then returns its default False.
            Progress.Close()
            Progress = Nothing

            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "Import", "", True, m_ILogError, ex)
        Finally
            ' Finally also closes the progress form on every Return inside the Try.
            If Progress Is Nothing = False Then
                Progress.Close()
                Progress = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Replaces the links of one record with those in its LinkOf_ID_ table in m_dsImport. The
    ''' listed link IDs are deleted first, then every row is added again under guidRecordID, so
    ''' importing the same file twice leaves one copy of each link. A missing table counts as
    ''' success, and an exception is logged and gives False.
    ''' </summary>
    Private Function ImportLinks(ByRef IDBData As IDBData, ByVal guidRecordID As System.Guid) As Boolean
        Try
            Dim lststrOldLinkIDs As New List(Of System.Guid)

            ' DataSet.Tables returns Nothing for an unknown name. This happens, for example, for a
            ' record whose link table was written with no rows.
            If m_dsImport.Tables("LinkOf_ID_" & guidRecordID.ToString) Is Nothing Then
                Return True
            Else
                ' Alte Link-Informationen löschen
                For Each DRow As DataRow In m_dsImport.Tables("LinkOf_ID_" & guidRecordID.ToString).Rows
                    lststrOldLinkIDs.Add(clsMain.StringToGuid(DRow(COLUMN_LINKS_LINKID_NAME)))
                Next
                IDBData.DeleteLinks(lststrOldLinkIDs)

                For Each Row As DataRow In m_dsImport.Tables("LinkOf_ID_" & guidRecordID.ToString).Rows
                    ' Link-Informationen
                    Dim guidLinkToRecordID As New System.Guid
                    ' An empty target GUID is stored as Nothing, which is the Guid default, and
                    ' passed to AddLink that way.
                    If clsMain.StringToGuid(Row(COLUMN_LINKS_LINKTORECORDID_NAME)) = Guid.Empty Then
                        guidLinkToRecordID = Nothing
                    Else
                        guidLinkToRecordID = clsMain.StringToGuid(Row(COLUMN_LINKS_LINKTORECORDID_NAME))
                    End If

                    ' Columns are passed in AddLink's parameter order. The result of AddLink does
                    ' not stop the loop, so a failing link does not hold up the others.
                    If IDBData.AddLink(clsMain.StringToGuid(Row(COLUMN_LINKS_LINKID_NAME)), guidRecordID, Row(COLUMN_LINKS_LINKNAME_NAME), Row(COLUMN_LINKS_LOCATION_NAME), guidLinkToRecordID, Row(COLUMN_LINKS_DESCRIPTION_NAME), Row(COLUMN_LINKS_NUMBER_NAME), Row(COLUMN_LINKS_TYPEID_NAME), Row("RecordType"), False) Then

                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "ImportLinks", "", True, m_ILogError, ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Value of TextControl and records will be set for the export ...
    ''' </summary>
    ''' <param name="iRecordAmount"></param>
    ''' <param name="sDestinationPath">When records with children needs to be exported
    ''' images will be separated for the particularly KnowHowRecord in a subdirectory.</param>
    ''' <remarks></remarks>
    Public Sub ExportBegin(ByVal iRecordAmount As Integer, ByVal sDestinationPath As String, ByVal sImageDocumentBasePath As String, ByVal sImageImageSearchPath As String) Implements View.Interface.I_XmlImportExport.ExportBegin
        ' Must come before ExportItem and ExportEnd. It stores the paths they use and replaces any
        ' earlier export DataSet, so an unfinished earlier export is dropped.
        Try
            m_sDestinationPath = sDestinationPath
            m_sImageDocumentBasePath = sImageDocumentBasePath
            m_sImageImageSearchPath = sImageImageSearchPath

            'DataSet for export
            m_dsExport = New DataSet(ITEM_NAME)

            ' The Misc table must exist before its row is added below. If CreateIODatasetHeader
            ' fails, that Add throws and the error is logged here.
            CreateIODatasetHeader(iRecordAmount)

            ' The values follow the column order Version, ItemsCount. Example: exporting 12
            ' records writes Version 1 and ItemsCount "12".
            m_dsExport.Tables(TABLE_MISC).Rows.Add(New Object() {XMLVERSION, iRecordAmount.ToString})
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "ExportBegin", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' DataSet will be converted into XML and the Items will be saved
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ExportEnd() Implements View.Interface.I_XmlImportExport.ExportEnd
        ' Writes everything collected since ExportBegin. Errors are only logged, so the caller is
        ' not told when the file was not written.
        Try
            WriteToXml(m_sDestinationPath, m_dsExport)
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "ExportEnd", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' KnowHowRecord will be set to the target and KnowHowRecord will be enhanced by the DataRows.
    ''' </summary>
    ''' <param name="KnowHowItem"></param>
    ''' <remarks></remarks>
    Public Sub ExportItem(ByRef KnowHowItem As Model.DB.modKnowHowItem) Implements View.Interface.I_XmlImportExport.ExportItem
        ' Adds one record as a table named ID_ plus the record ID, holding one row, and a LinkOf_
        ' table holding one row per link. For record types t and k, the Divers text is also run
        ' through the hidden control to export its images.
        Try
            Dim drExportItem As DataRow = Nothing

            Dim strRecordID As String = ""
            ' Empty GUIDs become empty strings. A record without an ID therefore gets the table
            ' name ID_, and a second such record in the same export hits that name again.
            If KnowHowItem.RecordID = Guid.Empty Then
                strRecordID = ""
            Else
                strRecordID = KnowHowItem.RecordID.ToString
            End If
            Dim strCategoryID As String = ""
            If KnowHowItem.CategoryID = Guid.Empty Then
                strCategoryID = ""
            Else
                strCategoryID = KnowHowItem.CategoryID.ToString
            End If
            Dim strLinkRecordID As String = ""
            If KnowHowItem.LinkRecordID = Guid.Empty Then
                strLinkRecordID = ""
            Else
                strLinkRecordID = KnowHowItem.LinkRecordID.ToString
            End If

            ' A duplicate table name makes CreateIODatasetItem log the error and stop before
            ' creating the link table. The rows below then go into the tables already created for
            ' the earlier record with that ID.
            CreateIODatasetItem(KnowHowItem.Links.Count, "ID_" & strRecordID) 'Data-Row to export will be enhanced by specific KnowHowRecord-Data

            'Set Divers-Field
            If KnowHowItem.RecordType = "t" Or KnowHowItem.RecordType = "k" Then
                With KnowHowItem
                    Dim strTemp As String = .Divers
                    ' The Divers text is loaded with the configured base and search paths, so the
                    ' control can find the images it refers to.
                    clsMain.SetTextControlText(strTemp, m_sImageDocumentBasePath, m_sImageImageSearchPath, m_DummyTextControl)
                    .Divers = strTemp

                    Dim htReturnVal As TXTextControl.SaveSettings = New TXTextControl.SaveSettings
                    Dim strDivers As String = ""

                    htReturnVal.PageMargins = m_DummyTextControl.PageMargins
                    htReturnVal.PageSize = m_DummyTextControl.PageSize
                    ' Example: destination Out\export.xml and record ID g give the image folder
                    ' Out\g\. Import later searches that same folder through GetDirectoryName of
                    ' the file.
                    htReturnVal.ImageSavePath = System.IO.Path.GetDirectoryName(m_sDestinationPath) & "\" & strRecordID & "\"

                    htReturnVal.DocumentBasePath = m_sImageDocumentBasePath

                    If m_DummyTextControl.Images.Count > 0 Then
                        Dim iImageCounter As Integer = 0

                        For Each Image As TXTextControl.Image In m_DummyTextControl.Images
                            ' Only images already set to ExportAndReference get a new export name,
                            ' filter and resolution. The others keep their settings and are only
                            ' counted.
                            If Image.SaveMode = TXTextControl.ImageSaveMode.ExportAndReference Then
                                Image.ExportFileName = System.IO.Path.GetFileName(Image.FileName)

                                Dim strFileExtension As String = LCase(IO.Path.GetExtension(Image.FileName))

                                If strFileExtension = ".png" Then
                                    Image.ExportFilterIndex = 3
                                ElseIf strFileExtension = ".jpg" Then
                                    Image.ExportFilterIndex = 4
                                ElseIf strFileExtension = ".bmp" Then
                                    Image.ExportFilterIndex = 1
                                ElseIf strFileExtension = ".wmf" Then
                                    Image.ExportFilterIndex = 2
                                End If

                                Image.ExportMaxResolution = 300

                                Image.SaveMode = TXTextControl.ImageSaveMode.ExportAndReference
                            End If

                            iImageCounter += 1
                        Next

                        Dim strDivers2 As String = ""
                        ' The save exports the marked images into ImageSavePath using these
                        ' settings. The Divers value written to the row below is the one read back
                        ' from strTemp above.
                        m_DummyTextControl.Save(strDivers2, TXTextControl.StringStreamType.RichTextFormat, htReturnVal)
                    End If

                End With
            End If

            'DataRow will be enhanced by the KnowHowRecord-Data
            m_dsExport.Tables("ID_" & strRecordID).Rows.Add(New Object() {strRecordID, strCategoryID, strLinkRecordID, KnowHowItem.RecordType, KnowHowItem.Title, KnowHowItem.Divers, KnowHowItem.DiversJustText, KnowHowItem.SpecialText})

            ' Every link field is converted with ToString, so the link table holds only strings,
            ' filled by position like the record row above in the column order of
            ' CreateIODatasetItem.
            For Each Link As Model.DB.modLinks In KnowHowItem.Links
                m_dsExport.Tables("LinkOf_ID_" & strRecordID).Rows.Add(New Object() {Link.LinkID.ToString, Link.RecordType.ToString, Link.LinkName.ToString, Link.Location.ToString, Link.LinkToRecordID.ToString, Link.Description.ToString, Link.Number.ToString, Link.TypeID.ToString})
            Next
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "ExportItem", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Creates a DataTable containing columns only concerning miscellaneous information.
    ''' </summary>
    ''' <param name="iRecordAmount"></param>
    ''' <remarks></remarks>
    Private Sub CreateIODatasetHeader(ByVal iRecordAmount As Integer)
        Try
            ' A DataColumn created without a type holds strings, so the version and the count are
            ' stored as text.
            Dim dataTable As DataTable = New DataTable(TABLE_MISC)
            Dim column As DataColumn

            column = New DataColumn(COLUMN_MISC_VERSION_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_MISC_ITEMSCOUNT_NAME)
            dataTable.Columns.Add(column)

            m_dsExport.Tables.Add(dataTable)
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "CreateIODatasetHeader", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a DataTable to export a KnowHowRecord by the columns IDs. Each table refer to an other table. For each different KnowHowRecord must be done a new table creation.
    ''' </summary>
    ''' <param name="iLinkAmount"></param>
    ''' <param name="sTitle"></param>
    ''' <remarks></remarks>
    Private Sub CreateIODatasetItem(ByVal iLinkAmount As Integer, ByVal sTitle As String)
        Try
            ' Creates the record table named sTitle and a link table named LinkOf_ plus sTitle.
            ' ImportLinks rebuilds the second name from the record ID, so ExportItem must keep
            ' passing the ID_ prefix.
            Dim dataTable As DataTable = New DataTable(sTitle)
            Dim column As DataColumn

            ' KnowHowRecord
            column = New DataColumn(COLUMN_KNOWHOW_RECORD_RECORDID_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_CATEGORYID_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_LINKRECORDID_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_RECORDTYPE_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_TITLE_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_DIVERS_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_DIVERSJUSTTEXT_NAME)
            dataTable.Columns.Add(column)

            column = New DataColumn(COLUMN_KNOWHOW_RECORD_SPECIALTEXT_NAME)
            dataTable.Columns.Add(column)

            m_dsExport.Tables.Add(dataTable)

            ' Links
            Dim dataTableLinks As DataTable = New DataTable("LinkOf_" & sTitle)
            ' Link columns, in the order in which ExportItem fills link rows.
            Dim columnLinksLinkID As DataColumn = Nothing
            Dim columnLinksRecordType As DataColumn = Nothing
            Dim columnLinksLinkName As DataColumn = Nothing
            Dim columnLinksLocation As DataColumn = Nothing
            Dim columnLinksLinkToRecordID As DataColumn = Nothing
            Dim columnLinksDescription As DataColumn = Nothing
            Dim columnLinksNumber As DataColumn = Nothing
            Dim columnLinksTypeID As DataColumn = Nothing

            columnLinksLinkID = New DataColumn(COLUMN_LINKS_LINKID_NAME)
            dataTableLinks.Columns.Add(columnLinksLinkID)

            columnLinksRecordType = New DataColumn(COLUMN_LINKS_RECORDTYPE_NAME)
            dataTableLinks.Columns.Add(columnLinksRecordType)

            columnLinksLinkName = New DataColumn(COLUMN_LINKS_LINKNAME_NAME)
            dataTableLinks.Columns.Add(columnLinksLinkName)

            columnLinksLocation = New DataColumn(COLUMN_LINKS_LOCATION_NAME)
            dataTableLinks.Columns.Add(columnLinksLocation)

            columnLinksLinkToRecordID = New DataColumn(COLUMN_LINKS_LINKTORECORDID_NAME)
            dataTableLinks.Columns.Add(columnLinksLinkToRecordID)

            columnLinksDescription = New DataColumn(COLUMN_LINKS_DESCRIPTION_NAME)
            dataTableLinks.Columns.Add(columnLinksDescription)

            columnLinksNumber = New DataColumn(COLUMN_LINKS_NUMBER_NAME)
            dataTableLinks.Columns.Add(columnLinksNumber)

            columnLinksTypeID = New DataColumn(COLUMN_LINKS_TYPEID_NAME)
            dataTableLinks.Columns.Add(columnLinksTypeID)

            Me.m_dsExport.Tables.Add(dataTableLinks)

        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "CreateIODataset", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' DataSet will be converted into XML.
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <param name="dsExport"></param>
    ''' <remarks></remarks>
    Private Sub WriteToXml(ByVal sPath As String, ByVal dsExport As DataSet)
        Try
            ' WriteXml with only a path writes the data without a schema, so on import the tables
            ' and their string columns are inferred from the element names.
            dsExport.WriteXml(sPath)
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "WriteToXml", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a dataset so
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <param name="dsDatasetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FromXml(ByVal sPath As String, ByVal dsDatasetName As String) As DataSet
        ' Reads the whole file into a new DataSet. Any exception is logged and gives Nothing,
        ' which Import treats as failure.
        Try
            Dim dsImport As New DataSet()
            Dim ReaderSettings As New System.Xml.XmlReaderSettings
            ' DTD processing is prohibited and no XmlResolver is set. A file containing a DTD
            ' therefore fails to load, and no external resources are fetched while reading.
            ReaderSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            ReaderSettings.XmlResolver = Nothing
            Using Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sPath, ReaderSettings)
                dsImport.ReadXml(Reader)
            End Using

            Return dsImport
        Catch ex As Exception
            Utils.Log.Error.clsLogError.ErrorOccured("clsXmlImportExport", "FromXml", "", True, m_ILogError, ex)

            Return Nothing
        End Try
    End Function

#Region "Messages"

    ''' <summary>
    ''' Overwrite choices from the import dialog, kept for the lifetime of the instance. The
    ''' update-all flag is checked first, so it wins over the skip-all flag.
    ''' </summary>
    Private m_bOverWritesYesAll As Boolean = False
    Private m_bOverWritesNoAll As Boolean = False

    ''' <summary>
    ''' Keys passed, together with the class name, to GetLanguageText to fetch the localized message
    ''' texts.
    ''' </summary>
    Private Const i_msg_RECORD_ALREADY_EXIST_OVERWRITES As Short = 1
    Private Const i_msg_NO_AUTHORIZATION_FOR_IMPORT As Short = 2
    Private Const i_msg_DEMOVERSION As Short = 3

#End Region

End Class
