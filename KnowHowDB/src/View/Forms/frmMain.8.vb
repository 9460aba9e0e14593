' Keeps the main form's history of opened records, decides which menu entries are allowed for the
' current record, and exports or mails the current record's text. AddRecordToOpenedList,
' PreviousRecord and NextRecord share m_OpenedRecordList and m_iActiveRecordListIndex, so the
' index always points into that capped list. The visibility helpers combine a fixed table per
' record type, the record's closed state and the user's maximum authorization read through
' m_IDBData. SendTo copies the editor's content into a hidden text control and saves it from
' there, so the visible editor is never changed by an export. Every method catches its own
' exceptions, logs them and returns False where it has a result.
Imports ch.daltador.utils

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements KnowHowDB.View.Interface.I_frmMain_MenueClicks
    Implements KnowHowDB.View.Interface.I_frmMain_MenueVisibility
    Implements KnowHowDB.View.Interface.I_frmMain

#Region "Member"

    'Interfaces Forms

    'Here save the last selection for record functions (remove record, ...)

    'Here will save the last ecords (Max <-> 100)


#End Region

#Region "Opened Files"

    ''' <summary>
    ''' Appends a record to the navigation history unless it is the same record as the last one
    ''' added, so repeated clicks on one record add a single entry. Only consecutive repeats are
    ''' skipped: opening A, B, A stores three entries. If the list is Nothing, it exits before
    ''' m_guidPreviousRecord is changed.
    ''' </summary>
    Private Sub AddRecordToOpenedList(ByVal OpenedItem As modOpenedListItem)
        Try

            ' An empty m_guidPreviousRecord means nothing has been added yet, so the first record
            ' is always taken.
            If m_guidPreviousRecord = Guid.Empty Then
                'Write only open record not each record
                If m_OpenedRecordList Is Nothing Then
                    Exit Sub
                End If
                m_OpenedRecordList.Add(OpenedItem)
                m_guidPreviousRecord = OpenedItem.RecordID
            ElseIf m_guidPreviousRecord <> OpenedItem.RecordID Then
                'Add only in opened record is not selected (Click only once and not many a time)
                If m_OpenedRecordList Is Nothing Then
                    Exit Sub
                End If
                m_OpenedRecordList.Add(OpenedItem)
                m_guidPreviousRecord = OpenedItem.RecordID
            Else
                ' Same record as the last added entry: nothing is added and the active index is
                ' left where it is.
                Exit Sub
            End If

            'Show only the last 100 records and remove the old
            If m_OpenedRecordList.Count - 1 >= 100 Then
                ' Removal starts once Count reaches 101, so the list settles at 100 entries.
                ' Example: adding the 101st record makes Count 101, 100 >= 100 removes the oldest,
                ' Count is 100 again and the active index becomes 99.
                m_OpenedRecordList.RemoveAt(0)
            End If
            ' Any new entry moves the active position to the newest record, so a later
            ' PreviousRecord steps back from the end.
            m_iActiveRecordListIndex = m_OpenedRecordList.Count - 1

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "AddRecordToOpenedList", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one step back in the history and reopens that record, then expands its parent in the
    ''' tree. At index 0 the index stays at 0, so the first record is simply reopened. An empty list
    ''' leaves the index unchanged and opens nothing.
    ''' </summary>
    Private Sub PreviousRecord()
        Try
            If m_iActiveRecordListIndex > 0 Then
                m_iActiveRecordListIndex = m_iActiveRecordListIndex - 1
            End If
            If m_OpenedRecordList.Count > 0 Then
                OpenSelectedRecord(m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordID, m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordType, "", False, True, True)
                m_IfrmTreeView.ExpandParentNode(m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordID)
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "PreviousRecord", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of PreviousRecord: steps forward unless already at the last entry, in which case the
    ''' last record is reopened. With an empty list the bound is -1, so the index is not moved and
    ''' nothing is opened.
    ''' </summary>
    Private Sub NextRecord()
        Try
            If m_iActiveRecordListIndex < m_OpenedRecordList.Count - 1 Then
                m_iActiveRecordListIndex = m_iActiveRecordListIndex + 1
            End If
            If m_OpenedRecordList.Count > 0 Then
                OpenSelectedRecord(m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordID, m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordType, "", False, True, True)
                m_IfrmTreeView.ExpandParentNode(m_OpenedRecordList.Item(m_iActiveRecordListIndex).RecordID)
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "NextRecord", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "File"

#Region "Authorization"


    ''' <summary>
    ''' Shows the authorization dialog modally for one record and disposes it afterwards, because a
    ''' form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub ShowAuthorization(ByVal guidRecordID As Guid, ByVal sRecordType As String, ByVal sTitle As String)
        Try
            Dim fAuthorization As New frmAuthorization(m_IDBSystem, m_IDBData, guidRecordID, sRecordType, sTitle)
            fAuthorization.ShowDialog()
            fAuthorization.Dispose()
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "ShowAuthorization", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#End Region


#Region "Send To Tools"

#Region "Menue Visibility (I_frmMain_MenueVisibility)"

    ''' <summary>
    ''' Returns False when a menu entry must be disabled for the given record type, True otherwise.
    ''' Each type has its own list of blocked menu IDs, and any type or ID not listed is allowed.
    ''' Example: "r" with 1102 gives False; "t" with 1114 gives True, while "c" with 1114 gives
    ''' False. The comparison is on the exact type string, so any other type string falls to Case
    ''' Else and allows everything.
    ''' </summary>
    Private Function CheckAuthDependsOnRecordType(ByVal sRecordType As String, ByVal iMenueID As Integer) As Boolean
        Try
            Select Case sRecordType
                Case "c"
                    'Disable all options for calculation
                    Select Case iMenueID
                        Case 1114
                            Return False
                        Case 1103
                            Return False
                        Case 1109
                            Return False
                        Case Else
                            Return True
                    End Select
                ' Despite the copied comment, "k" and "l" block a different set from "c": 1335 and
                ' 1336 instead of 1103 and 1109.
                Case "k", "l"
                    'Disable all options for calculation
                    Select Case iMenueID
                        Case 1114
                            Return False
                        Case 1335
                            Return False
                        Case 1336
                            Return False
                        Case Else
                            Return True
                    End Select

                Case "t"
                    Select Case iMenueID
                        Case 1335
                            Return False
                        Case 1336
                            Return False
                        Case Else
                            Return True
                    End Select
                Case "d"
                    'Disable all options for directory
                    Select Case iMenueID
                        Case 1114
                            Return False
                        Case 1103
                            Return False
                        Case 1104
                            Return False
                        Case 1113
                            Return False
                        Case 1109
                            Return False
                        Case 1228
                            Return False
                        Case Else
                            Return True
                    End Select
                Case "r"
                    'Disable all options for resources
                    Select Case iMenueID
                        Case 1102
                            Return False
                        Case 1101
                            Return False
                        Case 1114
                            Return False
                        Case 1112
                            Return False
                        Case 1103
                            Return False
                        Case 1104
                            Return False
                        Case 1113
                            Return False
                        Case 1109
                            Return False
                        Case 1228
                            Return False
                        Case 1335
                            Return False
                        Case 1336
                            Return False
                        Case 1313
                            Return False
                        Case 1226
                            Return False
                        Case 1233
                            Return False
                        Case Else
                            Return True
                    End Select
                Case Else
                    Return True
            End Select

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckAuthDependsOnRecordType", "", True, m_ILogError, ex)
            ' On an unexpected error the entry is treated as not allowed.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a menu entry is allowed based on RecordIsClosed. An open record always
    ''' allows it. For a closed record: bAuthWhenClosed False gives False; with several items
    ''' selected the result is bShowWhenMoreThanOneSelected; otherwise, if bCheckIfRecordIDFound is
    ''' set, only a non-empty guidRecordID is allowed; otherwise bAuthWhenClosed, which is True at
    ''' that point. guidRecordID is consulted only in the bCheckIfRecordIDFound branch.
    ''' </summary>
    Private Function CheckAuthDependsRecordClosed(ByVal guidRecordID As Guid, ByVal bAuthWhenClosed As Boolean, ByVal bCheckIfRecordIDFound As Boolean, ByVal bMoreThanOneSelected As Boolean, ByVal bShowWhenMoreThanOneSelected As Boolean) As Boolean
        Try
            If RecordIsClosed = True Then
                'Depend on Closed
                If bAuthWhenClosed = True Then
                    'Show when closed = MoreThanOneSelected
                    If bMoreThanOneSelected = True Then
                        If bShowWhenMoreThanOneSelected = True Then
                            Return True
                            'Show when closed = checkifrecordidfound
                        Else
                            Return False
                        End If
                    ElseIf bCheckIfRecordIDFound = True Then
                        If Guid.Empty = guidRecordID Then
                            Return False
                        Else
                            Return True
                        End If
                    Else
                        Return bAuthWhenClosed
                    End If
                Else
                    Return False
                End If
            Else
                'Depend on open = reverse of close
                Return True
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckAuthDependsRecordClosed", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only if the user's highest authorization on the record includes "new". An empty ID
    ''' returns False without a database call, and a failed lookup also returns False. The three
    ''' functions below follow the same pattern and differ only in the flag they read.
    ''' </summary>
    Private Function CheckRecordAuthorizationNew(ByVal guidRecordID As Guid) As Boolean
        Try
            If guidRecordID = Guid.Empty Then
                Return False
            Else
                Dim objAut As New KnowHowDB.Model.DB.modAuthorization
                ' GetMaxAuthorization is expected to fill objAut; its flags are read only when it
                ' reports success.
                If m_IDBData.GetMaxAuthorization(guidRecordID, objAut) Then
                    If objAut.AuthorizationNew = True Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    'If user have no authorization (admin tree)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckRecordAuthorizationNew", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same checks as CheckRecordAuthorizationNew, reading the edit flag of the maximum
    ''' authorization.
    ''' </summary>
    Private Function CheckRecordAuthorizationEdit(ByVal guidRecordID As Guid) As Boolean
        Try
            If guidRecordID = Guid.Empty Then
                Return False
            Else
                Dim objAut As New KnowHowDB.Model.DB.modAuthorization
                If m_IDBData.GetMaxAuthorization(guidRecordID, objAut) Then
                    If objAut.AuthorizationEdit = True Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    'If user have no authorization (admin tree)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckRecordAuthorizationEdit", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same checks as CheckRecordAuthorizationNew, reading the delete flag of the maximum
    ''' authorization.
    ''' </summary>
    Private Function CheckRecordAuthorizationDelete(ByVal guidRecordID As Guid) As Boolean
        Try
            If guidRecordID = Guid.Empty Then
                Return False
            Else
                Dim objAut As New KnowHowDB.Model.DB.modAuthorization
                If m_IDBData.GetMaxAuthorization(guidRecordID, objAut) Then
                    If objAut.AuthorizationDelete = True Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    'If user have no authorization (admin tree)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckRecordAuthorizationDelete", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same checks as CheckRecordAuthorizationNew, reading the flag that allows changing the
    ''' record's authorizations.
    ''' </summary>
    Private Function CheckRecordAuthorizationAuthorization(ByVal guidRecordID As Guid) As Boolean
        Try
            If guidRecordID = Guid.Empty Then
                Return False
            Else
                Dim objAut As New KnowHowDB.Model.DB.modAuthorization
                If m_IDBData.GetMaxAuthorization(guidRecordID, objAut) Then
                    If objAut.AuthorizationAuthorization = True Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    'If user have no authorization (admin tree)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckRecordAuthorizationAuthorization", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

#End Region

#Region "Menue Clicks (I_frmMain_MenueClicks)"

    ''' <summary>
    ''' Clears the selection in all four panes and resets the remembered pane to 0, so record
    ''' functions have no pane to act on until a new selection is made.
    ''' </summary>
    Private Sub RemoveAllSelection()
        Try
            m_iLastSelectdPaneForRecordFunctions = 0

            m_IfrmTreeView.RemoveSelection()
            m_IfrmListView.RemoveSelection()
            m_IfrmFavorits.RemoveSelection()

            Me.lstList.SelectedItems.Clear()
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "RemoveAllSelection", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-entrancy guard for LastSelectionDoneIn, set while the other panes' selections are being
    ''' cleared.
    ''' </summary>
    Private m_bRemovingOtherSelections As Boolean = False

    ''' <summary>
    ''' Records which pane made the last selection and clears the selection in the other three. Pane
    ''' 4 keeps only the favorites selection, 3 keeps the list view, 9 keeps lstList and 2 keeps the
    ''' tree view. Any other ID is stored but nothing is cleared.
    ''' </summary>
    Private Sub LastSelectionDoneIn(ByVal iPaneID As Integer) Implements KnowHowDB.View.Interface.I_frmMain.LastSelectionDoneIn
        ' Clearing the other panes' selections raises their selection events, which call this
        ' again; those calls are ignored, so the pane given here keeps its selection and stays
        ' the last one.
        If m_bRemovingOtherSelections Then Exit Sub
        m_bRemovingOtherSelections = True
        Try
            m_iLastSelectdPaneForRecordFunctions = iPaneID

            Select Case iPaneID
                Case 4
                    m_IfrmTreeView.RemoveSelection()
                    m_IfrmListView.RemoveSelection()
                    Me.lstList.SelectedItems.Clear()
                Case 3
                    m_IfrmTreeView.RemoveSelection()
                    m_IfrmFavorits.RemoveSelection()
                    Me.lstList.SelectedItems.Clear()
                Case 9
                    m_IfrmTreeView.RemoveSelection()
                    m_IfrmListView.RemoveSelection()
                    m_IfrmFavorits.RemoveSelection()
                Case 2
                    m_IfrmListView.RemoveSelection()
                    m_IfrmFavorits.RemoveSelection()
                    Me.lstList.SelectedItems.Clear()
            End Select
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "RemoveAllSelection", "", True, m_ILogError, ex)
        Finally
            ' Reset in Finally, so an exception while clearing a pane cannot leave the guard set
            ' and block every later selection.
            m_bRemovingOtherSelections = False
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current record. 1116 mails the plain text as the body of a new Outlook mail.
    ''' 1117 saves the formatted text to a temporary file of the type chosen in frmSendTo and
    ''' attaches that file to a new mail. 1118 saves to a path picked in a save dialog and can copy
    ''' the linked files next to it. For any other ID the text is loaded into the hidden control but
    ''' nothing is saved. Each mail is only displayed, so the user sends it.
    ''' </summary>
    Private Sub SendTo(ByVal MenueID As Integer)
        Try
            Dim sFile As String = ""
            Dim sTitle As String = ""
            Dim sText As String = ""
            Dim sTargetPath As String = ""
            Dim objTSSave As New TXTextControl.SaveSettings
            Dim sRecordText As String = ""
            sTitle = Me.txtTitle.Text
            Select Case MenueID
                Case 1116
                    'Convert Text
                    Me.TextControl1.Save(sText, TXTextControl.StringStreamType.PlainText, objTSSave)
                    ' The mail item is created and shown but not sent, leaving recipients and
                    ' sending to the user.
                    Dim olApp As New Outlook.Application
                    Dim olMailItem As Outlook.MailItem
                    olMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
                    olMailItem.Subject = Me.txtTitle.Text
                    olMailItem.Body = sText

                    ' Linked files are attached only if the links pane returns at least one path
                    ' and the user confirms the prompt.
                    Dim ilist As New List(Of String)
                    If Me.m_IfrmLinks.GetLinkPathsFromListView(ilist) Then
                        If ilist.Count > 0 Then
                            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 74), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                                For Each ipath In ilist
                                    olMailItem.Attachments.Add(ipath)
                                Next
                            End If
                        End If
                    End If

                    olMailItem.Display()
                Case Else
                    'Convert Text
                    Dim frmSendToModel As New modSendTo
                    ' frmSendTo writes the chosen file type into frmSendToModel, which is read
                    ' after its dialog closes.
                    Dim frmSendTo As New frmSendTo(frmSendToModel)
                    If Me.GetTextControlText(sRecordText, TextControl1) Then

                        ' The hidden control is rebuilt for each export, so images and settings
                        ' from an earlier export cannot carry over; the previous instance is
                        ' disposed first.
                        If Me.m_DummyTextControl IsNot Nothing Then Me.m_DummyTextControl.Dispose()
                        Me.m_DummyTextControl = New TXTextControl.TextControl
                        ' CreateControl gives the control its handle even though it is never
                        ' placed on the form, so it can load and save content.
                        Me.m_DummyTextControl.CreateControl()
                        If clsMain.SetTextControlText(sRecordText, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, m_DummyTextControl) Then

                            ' A fresh SaveSettings takes page size and margins from the loaded
                            ' document, so exported pages match the record's layout.
                            objTSSave = New TXTextControl.SaveSettings
                            objTSSave.PageMargins = m_DummyTextControl.PageMargins
                            objTSSave.PageSize = m_DummyTextControl.PageSize

                            ' Images are switched to SaveAsData so they are embedded in the
                            ' exported file, not written as references.
                            For Each m_objTSImage As TXTextControl.Image In m_DummyTextControl.Images
                                m_objTSImage.SaveMode = TXTextControl.ImageSaveMode.SaveAsData
                            Next


                            ' Empty passwords with AllowAll leave exported files, such as PDFs,
                            ' unprotected.
                            objTSSave.UserPassword = ""
                            objTSSave.MasterPassword = ""
                            objTSSave.DocumentAccessPermissions = TXTextControl.DocumentAccessPermissions.AllowAll


                            m_DummyTextControl.ViewMode = TXTextControl.ViewMode.WebPreview 'search the image and try to load from server

                            Select Case MenueID
                                ' Builds "<startup path>\Temp\<cleaned title>" and creates the
                                ' Temp folder if needed, e.g. X:\App gives X:\App\Temp\My Title
                                ' before an extension is added.
                                Case 1117
                                    'Check Title
                                    sTargetPath = Application.StartupPath
                                    ' The startup path may or may not end with a separator, so one
                                    ' is added only when missing before "Temp" is appended.
                                    If Not sTargetPath.EndsWith("\") Then
                                        sTargetPath += "\"
                                    End If
                                    sTargetPath += "Temp"
                                    If Not IO.Directory.Exists(sTargetPath) Then

                                        IO.Directory.CreateDirectory(sTargetPath)

                                    End If
                                    If Not sTargetPath.EndsWith("\") Then
                                        sTargetPath += "\"
                                    End If

                                    ' The title is cleaned of characters that are not valid in
                                    ' file names before it becomes part of the path.
                                    sTargetPath = sTargetPath + clsMain.PrepareFileNameWithoutSpectalCharacters(txtTitle.Text)
                                    'SelectFileType
                                    If frmSendTo.ShowDialog = Windows.Forms.DialogResult.OK Then
                                        'Save file temporary
                                        Select Case frmSendToModel.FileType
                                            ' FileType 1 to 5 selects PDF, Word, RTF, plain text
                                            ' or HTML, and the matching extension is appended to
                                            ' the temporary path before saving.
                                            Case 1
                                                sTargetPath += ".pdf"
                                                Me.m_DummyTextControl.Save(sTargetPath, TXTextControl.StreamType.AdobePDF, objTSSave)
                                            Case 2
                                                sTargetPath += ".doc"
                                                Me.m_DummyTextControl.Save(sTargetPath, TXTextControl.StreamType.MSWord, objTSSave)
                                            Case 3
                                                sTargetPath += ".rtf"
                                                Me.m_DummyTextControl.Save(sTargetPath, TXTextControl.StreamType.RichTextFormat, objTSSave)
                                            Case 4
                                                sTargetPath += ".txt"
                                                Me.m_DummyTextControl.Save(sTargetPath, TXTextControl.StreamType.PlainText, objTSSave)
                                            Case 5
                                                sTargetPath += ".html"
                                                Me.m_DummyTextControl.Save(sTargetPath, TXTextControl.StreamType.HTMLFormat, objTSSave)
                                        End Select

                                        ' The saved temporary file is attached by its full path;
                                        ' linked files are offered afterwards with the same prompt
                                        ' as in 1116.
                                        Dim olApp As New Outlook.Application
                                        Dim olMailItem As Outlook.MailItem
                                        olMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
                                        olMailItem.Subject = Me.txtTitle.Text
                                        olMailItem.Attachments.Add(sTargetPath)

                                        Dim ilist As New List(Of String)
                                        If Me.m_IfrmLinks.GetLinkPathsFromListView(ilist) Then
                                            If ilist.Count > 0 Then
                                                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 74), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                                                    For Each ipath In ilist
                                                        olMailItem.Attachments.Add(ipath)
                                                    Next
                                                End If
                                            End If
                                        End If

                                        olMailItem.Display()

                                    End If


                                Case 1118
                                    ' The cleaned title serves both as the default file name in
                                    ' the dialog and as the last part of the temporary path.
                                    Dim sFileName As String = clsMain.PrepareFileNameWithoutSpectalCharacters(txtTitle.Text)

                                    'Check Title
                                    sTargetPath = Application.StartupPath
                                    If Not sTargetPath.EndsWith("\") Then
                                        sTargetPath += "\"
                                    End If
                                    sTargetPath += "Temp"
                                    If Not IO.Directory.Exists(sTargetPath) Then

                                        IO.Directory.CreateDirectory(sTargetPath)

                                    End If
                                    If Not sTargetPath.EndsWith("\") Then
                                        sTargetPath += "\"
                                    End If
                                    sTargetPath = sTargetPath + sFileName

                                    'SelectFileType
                                    Dim saveFileDialog1 As New SaveFileDialog()

                                    ' Only the folder of the temporary path is used, so the dialog
                                    ' opens in the Temp folder under the startup path.
                                    saveFileDialog1.InitialDirectory = IO.Path.GetDirectoryName(sTargetPath)
                                    saveFileDialog1.FileName = sFileName
                                    saveFileDialog1.RestoreDirectory = True
                                    saveFileDialog1.AddExtension = True
                                    saveFileDialog1.DereferenceLinks = True
                                    saveFileDialog1.OverwritePrompt = True
                                    saveFileDialog1.ValidateNames = True
                                    ' The offered formats depend on clsMain.VType: 1000 or 0 allow
                                    ' only text, 2000 adds Word and RTF, 3000 and 4000 offer all
                                    ' five formats. Any other value leaves the filter unset.
                                    Select Case clsMain.VType
                                        Case 1000, 0
                                            saveFileDialog1.Filter = "(*.txt)|*.txt"
                                        Case 2000
                                            saveFileDialog1.Filter = "(*.doc)|*.doc|(*.rtf)|*.rtf|(*.txt)|*.txt"
                                        Case 3000
                                            saveFileDialog1.Filter = "(*.pdf)|*.pdf|(*.doc)|*.doc|(*.rtf)|*.rtf|(*.txt)|*.txt|(*.html)|*.html"
                                        Case 4000
                                            saveFileDialog1.Filter = "(*.pdf)|*.pdf|(*.doc)|*.doc|(*.rtf)|*.rtf|(*.txt)|*.txt|(*.html)|*.html"
                                    End Select

                                    If saveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                                        ' The format is chosen from the extension of the chosen
                                        ' file name; an extension other than the five handled ones
                                        ' saves nothing.
                                        Dim sExt As String = IO.Path.GetExtension(saveFileDialog1.FileName)
                                        If sExt = ".pdf" Then
                                            Me.m_DummyTextControl.Save(saveFileDialog1.FileName, TXTextControl.StreamType.AdobePDF, objTSSave)
                                        ElseIf sExt = ".doc" Then
                                            Me.m_DummyTextControl.Save(saveFileDialog1.FileName, TXTextControl.StreamType.MSWord, objTSSave)
                                        ElseIf sExt = ".rtf" Then
                                            Me.m_DummyTextControl.Save(saveFileDialog1.FileName, TXTextControl.StreamType.RichTextFormat, objTSSave)
                                        ElseIf sExt = ".txt" Then
                                            Me.m_DummyTextControl.Save(saveFileDialog1.FileName, TXTextControl.StreamType.PlainText, objTSSave)
                                        ElseIf sExt = ".html" Then
                                            Me.m_DummyTextControl.Save(saveFileDialog1.FileName, TXTextControl.StreamType.HTMLFormat, objTSSave)
                                        End If

                                        'Also copy the attachments to the folder
                                        Dim ilist As New List(Of String)
                                        If Me.m_IfrmLinks.GetLinkPathsFromListView(ilist) Then
                                            If ilist.Count > 0 Then
                                                ' A separator is added so each linked file is copied
                                                ' into the same folder as the saved document under
                                                ' its own file name.
                                                Dim sDir As String = IO.Path.GetDirectoryName(saveFileDialog1.FileName)
                                                If Not sDir.EndsWith("\") Then
                                                    sDir += "\"
                                                End If
                                                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 75), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                                                    For Each ipath In ilist
                                                        ' Copy overwrites files of the same name in the
                                                        ' target folder without asking.
                                                        IO.File.Copy(ipath, sDir & IO.Path.GetFileName(ipath), True)
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select
                        End If
                    End If
            End Select
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "SendTo", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Set column on top"

    ''' <summary>
    ''' Reads the list view's current column display order through the Win32 message
    ''' LVM_GETCOLUMNORDERARRAY and passes it to ShowOrder, then stores every column's width on the
    ''' logged-in user.
    ''' </summary>
    Private Sub SetMainListColumnOptions()
        Try


            ' Get the total number of columns.
            Dim colCount As Integer = Me.lstList.Columns.Count

            ' Create an array that can hold the values for the column order.
            Dim order As Integer() = New Integer(colCount - 1) {}
            ' Use the Win32 API to get the order of the columns.
            SendMessage(Me.lstList.Handle, LVM_GETCOLUMNORDERARRAY, colCount, order)

            'Change the coulmn order
            ShowOrder(order)

            ' Widths are joined with ";" in a fixed column order, not in display order, e.g.
            ' "0;0;250;80;300;90;110;90;110;40". Each value is identified only by its position, so
            ' changing the order of these lines changes how stored values map to columns.
            Dim colWidth As String = ""
            colWidth &= CStr(lchRecordID.Width) & ";"
            colWidth &= CStr(lchRecordType.Width) & ";"
            colWidth &= CStr(lchTitle.Width) & ";"
            colWidth &= CStr(lchShowRecordType.Width) & ";"
            colWidth &= CStr(lchFullPath.Width) & ";"
            colWidth &= CStr(lchUserName.Width) & ";"
            colWidth &= CStr(lchInsertDate.Width) & ";"
            colWidth &= CStr(lchModifiedBy.Width) & ";"
            colWidth &= CStr(lchModifiedDate.Width) & ";"
            colWidth &= CStr(lchRecordIsDeleted.Width)

            ' The width string is kept on the logged-in user object, so the layout is tied to the
            ' user, not the machine.
            m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Width = colWidth
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "SetMainListColumnOptions", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
