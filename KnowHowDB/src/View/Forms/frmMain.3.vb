' Coordinates the main window's interface methods: opening records by type, creating a record from
' a template, stepwise text search, docking and status bar settings, formatting toolbar actions
' and hyperlink menu states. OpenSelectedRecord is the central entry point. It confirms the record
' still exists, saves any pending edits, then chooses how to display the record and which side
' panes to enable. The form-level fields m_bOpenRecordChanged, m_sPreviousSearchText and
' m_iFindText_Start carry state between calls. Every public member catches its own exceptions and
' sends them to the shared error logger, so callers only get a return value.
Imports ch.daltador.utils
Imports TXTextControl
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface


Namespace View.Forms
#Region "Partial Class - version 5 - frmMain.vb"

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain_MenueClicks, I_frmMain_MenueVisibility, I_frmMain

#Region "Declarations"


    'For Textcontrol search

#End Region



#Region "Implementations interface I_frmMain"


    ''' <summary>
    ''' Returns False when the record is missing, when saving pending changes fails, or when an
    ''' exception occurs; otherwise it returns True. The record type letter picks the branch: "c"
    ''' and "d" open a category in the list view, "k", "l" and "t" open a single record, and "r"
    ''' shows deleted items. Any other letter skips every branch and still returns True.
    ''' </summary>
    Public Function OpenSelectedRecord(ByVal guidSelectedRecordID As Guid, _
                                       ByVal sRecordType As String, _
                                       ByVal sTitle As String, _
                                       ByVal bAddInOpenedList As Boolean, _
                                       ByVal bFillNodesUnderCategoryInTreeView As Boolean, _
                                       ByVal bCheckIfRecordExist As Boolean) As Boolean Implements I_frmMain.OpenSelectedRecord
        Dim oNewOpenedListItem As modOpenedListItem
        Dim oNewOpenedListItemTemp As modOpenedListItem

        Try

            ' Every exit path restores the default cursor through the Finally block, including the
            ' early returns below.
            Me.Cursor = Cursors.WaitCursor

            'Check if record really exist. When open from History, modifications on records could have occured

            If bCheckIfRecordExist Then
                ' Only checked when the caller asks for it. A record picked from history may have
                ' been deleted since it was listed, so the user is told and nothing is opened.
                If Not m_IDBData.CheckIfRecordExist(guidSelectedRecordID) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 56), MsgBoxStyle.Information, "KnowHowDB")
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            End If

            'Before changing selected item, check if current record have changes

            If m_bOpenRecordChanged Then
                ' SaveRecord must succeed before the view switches away, otherwise the pending
                ' edits of the current record would be lost. If it fails, the method aborts and
                ' the current record stays open.
                If SaveRecord(False) = False Then
                    Return False
                End If
            End If


            'Category and domains 
            Select Case sRecordType
                Case "c", "d"

                    ' Filling the tree view under the category is optional, so callers that
                    ' navigate from the tree itself can skip rebuilding it.
                    If bFillNodesUnderCategoryInTreeView Then
                        m_IfrmTreeView.FillNodesUnderCategoryID(guidSelectedRecordID)
                    End If

                    OpenCategory(guidSelectedRecordID, sRecordType, sTitle) 'Fill the listview window with all records in this category

                    'Show or hide forms
                    m_IfrmLinks.SetFormInactive()
                    m_IfrmHistory.SetFormInactive()
                    m_IfrmPicturePreview.SetFormInactive()

                    'Add record to list of opened items
                    If bAddInOpenedList Then
                        oNewOpenedListItem = New modOpenedListItem
                        oNewOpenedListItem.RecordID = guidSelectedRecordID
                        oNewOpenedListItem.RecordType = sRecordType
                        AddRecordToOpenedList(oNewOpenedListItem)
                    End If


                    'Knowhow items and templates
                Case "k", "l", "t"

                    ' Clears the header or footer reference from the previous document before
                    ' another record is loaded into the text control.
                    m_ActiveHeaderFooter = Nothing

                    'Fill the tree view window with asked record and expand it
                    If OpenRecord(guidSelectedRecordID, True) = True Then

                        'Show or hide forms
                        m_IfrmLinks.SetFormActive()
                        m_IfrmHistory.SetFormActive()
                        m_IfrmPicturePreview.SetFormInactive()

                        'Add record to list of opened items
                        If bAddInOpenedList Then
                            oNewOpenedListItemTemp = New modOpenedListItem
                            oNewOpenedListItemTemp.RecordID = guidSelectedRecordID
                            oNewOpenedListItemTemp.RecordType = sRecordType
                            ' The record is added to the opened list only when OpenRecord
                            ' succeeded. If OpenRecord returns False, the panes and the opened
                            ' list stay as they were, but the method still resets the change flag
                            ' and returns True.
                            AddRecordToOpenedList(oNewOpenedListItemTemp)
                        End If
                    End If

                    'Recorditem deleted in TreeView
                Case "r"

                    'Show or hide forms
                    ShowDeletedItems()
                    m_IfrmLinks.SetFormInactive()
                    m_IfrmHistory.SetFormInactive()
                    m_IfrmPicturePreview.SetFormInactive()

            End Select

            ' Cleared here because the record now shown has no unsaved edits; SaveRecord has
            ' already handled the previous ones.
            m_bOpenRecordChanged = False

            'Cursor
            Me.Cursor = Cursors.Default

            Return True

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "OpenSelectedRecord", "", True, m_ILogError, ex)
            Me.Cursor = Cursors.Default
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function



    ''' <summary>
    ''' Creates a new record in a user-chosen category as a copy of the template. A category dialog
    ''' runs first. The template's rich text is then loaded into a hidden TextControl, its images
    ''' are renamed under the new record's id, and the re-saved text is passed to CreateNewEntry.
    ''' Returns False on cancel, on no selection, on missing rights, if the template cannot be read,
    ''' or if the entry cannot be created.
    ''' </summary>
    Public Function NewRecordFromTemplate(ByVal guidSelectedTemplateID As Guid) As Boolean Implements I_frmMain.NewRecordFromTemplate
        Dim frmA As frmTreeviewCategories
        Dim tx As TXTextControl.TextControl
        Dim guidCopiedRecord As Guid
        Dim oTemplate As modKnowHowItem
        Dim xls As TXTextControl.LoadSettings
        Dim sss As TXTextControl.SaveSettings
        Dim i As TXTextControl.Image

        Try

            ' The dialog instance is closed on most exit paths below. The text control is disposed
            ' in Finally whether or not it was created.
            frmA = New frmTreeviewCategories(m_IDBData, 0, 0, 0, True, True)

            If frmA.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                'If no category is selected = fault
                If frmA.SelectedKnowHowItemShort.RecordID = Nothing Then
                    frmA.Close()
                    Return False
                End If

                'Check if Current user has authorization to create new records in selected category
                If CheckRecordAuthorizationNew(frmA.SelectedKnowHowItemShort.RecordID) = False Then
                    ' Language text 46 contains a "%1" placeholder, which is replaced with the
                    ' chosen category's title.
                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 46), "%1", frmA.SelectedKnowHowItemShort.Title), MsgBoxStyle.Information, "KnowHowDB")
                    Return False
                End If

                'Get template
                oTemplate = New modKnowHowItem()
                If Not m_IDBData.GetRecord(guidSelectedTemplateID, False, False, oTemplate) Then
                    frmA.Close()
                    Return False
                End If

                'Select category of Template
                m_IfrmTreeView.SelectAfterExpand = False
                m_IfrmTreeView.ExpandTreeOfRecord(frmA.SelectedKnowHowItemShort.RecordID)
                m_IfrmTreeView.SelectAfterExpand = True
                System.Windows.Forms.Application.DoEvents()

                ' The new record's id is generated up front because the image export path and
                ' image file names must already contain it before the text is saved.
                guidCopiedRecord = System.Guid.NewGuid()

                tx = New TXTextControl.TextControl()
                xls = New TXTextControl.LoadSettings()

                ' The control is never shown. CreateControl forces its handle to exist so that
                ' Load and Save work without a visible window.
                tx.CreateControl()
                clsMain.SetStandardTextControlOptionsForImportExport(tx)

                'Load text into TextControl
                tx.Load(oTemplate.Divers, TXTextControl.StringStreamType.RichTextFormat, xls)
                sss = New TXTextControl.SaveSettings()
                ' Page margins and size are copied from what Load read, so the saved document
                ' keeps the template's page layout.
                sss.PageMargins = xls.PageMargins
                sss.PageSize = xls.PageSize
                ' Images of the new record go into a subfolder named after its id, under the
                ' system image path. The document base path is set to the parent folder.
                sss.ImageSavePath = m_IDBSystem.DBInformation.TS_System_ImagePath + guidCopiedRecord.ToString + "\"
                sss.DocumentBasePath = m_IDBSystem.DBInformation.TS_System_ImagePath

                'Get all images and change filename 
                If tx.Images.Count > 0 Then

                    Dim iIndex As Integer
                    Dim sExt As String
                    iIndex = 0

                    For Each i In tx.Images
                        ' File names continue after the image count rather than starting at zero.
                        ' With three images the suffixes are 3, 4 and 5, giving names like
                        ' "<id>_3.png".
                        i.ExportFileName = guidCopiedRecord.ToString + "_" + (tx.Images.Count + iIndex).ToString + ".png"
                        ' The export filter is chosen from the source file's extension, compared
                        ' in lower case. Images with any other extension keep their existing
                        ' filter index.
                        sExt = LCase(System.IO.Path.GetExtension(i.FileName))

                        If sExt = ".png" Then
                            i.ExportFilterIndex = 3
                        ElseIf sExt = ".jpg" Then
                            i.ExportFilterIndex = 4
                        ElseIf sExt = ".bmp" Then
                            i.ExportFilterIndex = 1
                        ElseIf sExt = ".wmf" Then
                            i.ExportFilterIndex = 2
                        End If

                        i.ExportMaxResolution = 300
                        i.SaveMode = CType(1, TXTextControl.ImageSaveMode)
                        iIndex += 1
                    Next

                End If

                ' Saves the document back into oTemplate.Divers, so the in-memory template text
                ' now refers to the renamed images. That text becomes the body of the new entry.
                tx.Save(oTemplate.Divers, TXTextControl.StringStreamType.RichTextFormat, sss)

                'Create new entry based on template
                If Not CreateNewEntry(guidCopiedRecord, frmA.SelectedKnowHowItemShort.RecordID, "k", m_ILanguages.GetLanguageText(Me.Name, 31) + oTemplate.Title, "", oTemplate.Divers, True) Then
                    frmA.Close()
                    Return False
                End If


            Else
                frmA.Close()
                Return False

            End If


            frmA.Close()
            Return True

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "NewRecordFromTemplate", "", True, m_ILogError, ex)
            ' Re-enables selection after expanding, in case the exception happened while it was
            ' switched off above.
            m_IfrmTreeView.SelectAfterExpand = True
            Return False
        Finally
            If tx IsNot Nothing Then tx.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Each call finds the next occurrence after the previous hit and selects it, wrapping to the
    ''' start when the end is reached. An empty search string does nothing. A new search string
    ''' restarts at position 0.
    ''' </summary>
    Public Sub SearchInTextField(ByVal sSearchText As String) Implements I_frmMain.SearchInTextField

        Dim iTextPosition As Integer

        Try


            If sSearchText <> "" Then

                'Analyse if new search start or continueing
                If sSearchText <> m_sPreviousSearchText Then
                    m_sPreviousSearchText = sSearchText
                    m_iFindText_Start = 0
                End If

                'Show window at top
                TextControl1.Focus()

                ' A return value of -1 means no match from the current start. The start then
                ' resets so the next click searches from the beginning again.
                iTextPosition = TextControl1.Find(sSearchText, m_iFindText_Start, CType(16, TXTextControl.FindOptions))
                If iTextPosition = -1 Then
                    m_iFindText_Start = 0
                Else
                    'Select text
                    TextControl1.Select(iTextPosition, sSearchText.Length)

                    'Prepare searching not again same position on next click
                    If iTextPosition + sSearchText.Length >= TextControl1.Text.Length Then
                        'no more text to search, start from beginning
                        m_iFindText_Start = 0
                    Else
                        ' The next search starts right after this hit. For example, searching "bc"
                        ' in "abcabc" finds 1, then starts at 3 and finds 4. Since 4 + 2 reaches
                        ' the length 6, the start wraps to 0.
                        m_iFindText_Start = iTextPosition + sSearchText.Length
                    End If
                End If

            End If


        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "OpenRecord", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The pane id is passed straight to the docking control. An invalid id is only logged.
    ''' </summary>
    Public Sub ActivatePane(ByVal iPaneID As Integer) Implements I_frmMain.ActivatePane

        Try
            AxDockingPane_frmMain.ShowPane(iPaneID)
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "ActivatePane", "", True, m_ILogError, ex)
        End Try

    End Sub


#End Region


#Region "Implementations interface I_frmMain_MenueClicks"

    ''' <summary>
    ''' Saves the lock choice on the logged-in user's settings object, so it can persist with the
    ''' user's design settings. The tab style is set the same way in both cases. Only the docking
    ''' context options differ between locked and unlocked. RecalcLayout applies the changes.
    ''' </summary>
    Public Sub mnu_View_Lock_Panels_clicked(ByVal bLockDocking As Boolean) Implements I_frmMain_MenueClicks.mnu_View_Lock_Panels_clicked

        Try
            m_IDBSystem.LogedInUser.TS_User_Design_LockDocking = bLockDocking

            AxDockingPane_frmMain.TabPaintManager.StaticFrame = True
            AxDockingPane_frmMain.TabPaintManager.BoldSelected = True
            AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionTop

            If bLockDocking Then
                AxDockingPane_frmMain.Options.AlphaDockingContext = False
                AxDockingPane_frmMain.Options.ShowDockingContextStickers = False
                AxDockingPane_frmMain.Options.DefaultPaneOptions = CType(8, XtremeDockingPane.PaneOptions)
            Else
                AxDockingPane_frmMain.Options.AlphaDockingContext = True
                AxDockingPane_frmMain.Options.ShowDockingContextStickers = True
                AxDockingPane_frmMain.Options.DefaultPaneOptions = CType(4, XtremeDockingPane.PaneOptions)
            End If

            AxDockingPane_frmMain.RecalcLayout()

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "mnu_View_Lock_Panels_clicked", "", True, m_ILogError, ex)
        End Try

    End Sub

    Public Sub mnu_View_Show_Statusbar_clicked(ByVal bShow As Boolean) Implements I_frmMain_MenueClicks.mnu_View_Show_Statusbar_clicked

        Try
            If bShow Then
                StatusStrip1.Visible = True
            Else
                StatusStrip1.Visible = False
            End If

            ' The docking layout is recalculated so the panes take up or give back the space the
            ' status bar uses.
            AxDockingPane_frmMain.RecalcLayout()

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "mnu_View_Show_Statusbar_clicked", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Zero is treated as 100 percent, and other values are clamped to 10–400. For example, 5
    ''' becomes 10 and 500 becomes 400. The dock resize handler is then called directly so the text
    ''' control's area is recalculated at the new zoom.
    ''' </summary>
    Private Sub tlb_Standard_cboZoom_SelectedIndexChanged(ByVal iZoomPercent As Integer) Implements I_frmMain_MenueClicks.tlb_Standard_cboZoom_SelectedIndexChanged

        Try
            If iZoomPercent = 0 Then iZoomPercent = 100
            If iZoomPercent < 10 Then iZoomPercent = 10
            If iZoomPercent > 400 Then iZoomPercent = 400

            TextControl1.ZoomFactor = iZoomPercent
            AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
            TextControl1.Refresh()

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "tlb_Standard_cboZoom_SelectedIndexChanged", "", True, m_ILogError, ex)
        End Try

    End Sub

    Public Sub tlb_Format_cboStyles_SelectedIndexChanged(ByVal sSelectedStyle As String) Implements I_frmMain_MenueClicks.tlb_Format_cboStyles_SelectedIndexChanged

        Try
            ' In Visual Basic an empty string equals Nothing, so both an empty and a missing style
            ' name lead to the message instead of formatting.
            If sSelectedStyle <> Nothing Then
                TextControl1.Selection.FormattingStyle = sSelectedStyle
            Else
                MsgBox("Please select a style!", MsgBoxStyle.Information, "No style selected")
            End If

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "tlb_Format_cboStyles_SelectedIndexChanged", "", True, m_ILogError, ex)
        End Try

    End Sub

    Public Sub tlb_Format_cboFonts_SelectedIndexChanged(ByVal sFontName As String) Implements I_frmMain_MenueClicks.tlb_Format_cboFonts_SelectedIndexChanged

        Try
            ' As with styles, an empty font name also counts as Nothing and shows the message.
            If sFontName <> Nothing Then
                TextControl1.Selection.FontName = sFontName
            Else
                MsgBox("Please select a font!", MsgBoxStyle.Information, "No style selected")
            End If

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "tlb_Format_cboFonts_SelectedIndexChanged", "", True, m_ILogError, ex)
        End Try

    End Sub

    Public Sub tlb_Format_cboFontHeight_SelectedIndexChanged(ByVal iFontSize As Integer) Implements I_frmMain_MenueClicks.tlb_Format_cboFontHeight_SelectedIndexChanged

        Try
            If iFontSize <> 0 Then
                ' The text control measures font size in twips, so the point size is multiplied by
                ' 20. For example, 12 points becomes 240. A size of 0 shows the message instead.
                TextControl1.Selection.FontSize = iFontSize * 20
            Else
                MsgBox("Please select a fontsize!", MsgBoxStyle.Information, "No style selected")
            End If

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "tlb_Format_cboFontHeight_SelectedIndexChanged", "", True, m_ILogError, ex)
        End Try

    End Sub

#End Region


#Region "Implementations interface I_frmMain_MenueVisibility"

    ''' <summary>
    ''' Insert is enabled only when neither a hypertext link nor a document link is returned at the
    ''' current position. Edit below is the exact inverse. If an exception is caught, the function
    ''' ends without Return and yields the default False.
    ''' </summary>
    Public Function mnu_Insert_Hyperlink_enabled() As Boolean Implements I_frmMain_MenueVisibility.mnu_Insert_Hyperlink_enabled

        Try
            If Not IsNothing(TextControl1) Then
                Return TextControl1.HypertextLinks.GetItem Is Nothing And TextControl1.DocumentLinks.GetItem Is Nothing
            End If
            Return False

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "mnu_Insert_Hyperlink_enabled", "", True, m_ILogError, ex)
        End Try

    End Function

    Public Function mnu_Edit_Hyperlink_enabled() As Boolean Implements I_frmMain_MenueVisibility.mnu_Edit_Hyperlink_enabled

        Try
            If Not IsNothing(TextControl1) Then
                ' Enabled when either kind of link is present, the inverse of the insert check. It
                ' also returns the default False after a caught exception.
                Return Not (TextControl1.HypertextLinks.GetItem Is Nothing And TextControl1.DocumentLinks.GetItem Is Nothing)
            End If
            Return False

        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "mnu_Edit_Hyperlink_enabled", "", True, m_ILogError, ex)
        End Try

    End Function

#End Region


#Region "MiscFunctions"

    ''' <summary>
    ''' Returns the docking panes' layout as a string for storing. An empty string signals that it
    ''' could not be read.
    ''' </summary>
    Public Function GetDockingLayout() As String Implements I_frmMain.GetDockingLayout
        Try
            Return AxDockingPane_frmMain.SaveStateToString()
        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "GetDockingLayout", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the status bar from the logged-in user and the active environment. Both dropdown
    ''' lists are cleared first, so repeated calls do not add duplicate entries.
    ''' </summary>
    Public Sub FillStatusBar() Implements I_frmMain.FillStatusBar
        Dim groups As modUserGroup
        Try
            stbUserGroupsList.DropDownItems.Clear()
            stbUserGroupsList.Text = m_ILanguages.GetLanguageText(Me.Name, 41)
            ' Each group the user belongs to becomes one dropdown entry under the group list
            ' caption.
            For Each groups In m_IDBSystem.LogedInUser.UserGroups
                stbUserGroupsList.DropDownItems.Add(groups.UserGroup)
            Next

            stbUserName.Text = m_ILanguages.GetLanguageText(Me.Name, 42) & m_IDBSystem.LogedInUser.TS_User_UserName

            ' The administrator label appears only for system administrators. Otherwise both it
            ' and ToolStripStatusLabel2 are hidden.
            If m_IDBSystem.LogedInUser.IsSystemAdministrator Then
                stbSystemAdministrator.Visible = True
                stbSystemAdministrator.Text = m_ILanguages.GetLanguageText(Me.Name, 43)
            Else
                ToolStripStatusLabel2.Visible = False
                stbSystemAdministrator.Visible = False
            End If


            stbDate.Text = Date.Today.ToShortDateString
            stbDBInfo.DropDownItems.Clear()
            If m_IConfig.EnvironmentActive.IsLocalEnvironment Then
                stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 57) & "Local")
            Else
                stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 57) & "Server")
            End If
            stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 58) & m_IConfig.EnvironmentActive.EnvironmentName)
            ' DBType 1 shows the catalog and data source directly. DBType 0 shows the data
            ' source's file name without extension as the catalog, and the full path as the
            ' source. Any other value adds only the first two lines.
            Select Case m_IConfig.EnvironmentActive.DBType
                Case 1
                    'SQL
                    stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 59) & m_IConfig.EnvironmentActive.DBInitialCatalog)
                    stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 60) & m_IConfig.EnvironmentActive.DBDataSource)
                Case 0
                    'MDB
                    stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 59) & System.IO.Path.GetFileNameWithoutExtension(m_IConfig.EnvironmentActive.DBDataSource))
                    stbDBInfo.DropDownItems.Add(m_ILanguages.GetLanguageText(Me.Name, 60) & m_IConfig.EnvironmentActive.DBDataSource)
            End Select


            ' The count comes from the list view's current search, so the label reflects the last
            ' search at the time of the call.
            stbSearchResults.Text = m_ILanguages.GetLanguageText(Me.Name, 45) & m_IfrmListView.GetAmountSearchResults


        Catch ex As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "FillStatusBar", "", True, m_ILogError, ex)
        End Try

    End Sub

#End Region

End Class

#End Region
End Namespace
