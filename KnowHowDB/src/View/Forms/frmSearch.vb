Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface

Namespace View.Forms
''' <summary>
''' Search pane: a task panel with the group "search" (text and start) and the collapsible group
''' "options" (the user's TS_User_Search_* settings). The hits go to the list view pane.
''' </summary>
Public Class frmSearch
    Inherits System.Windows.Forms.Form
    Implements I_frmSearch

#Region " Member Variables "

    ''' <summary>
    ''' Logger and language texts come from shared instances fetched in the constructor.
    ''' </summary>
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    ''' <summary>
    ''' The logged-in user is reached through IDBSystem, and that user object holds the TS_User_*
    ''' settings this pane reads and writes.
    ''' </summary>
    Private m_IDBData As IDBData
    Private m_IDBSystem As IDBSystem
    ''' <summary>
    ''' Given in the constructor. It runs the in-text search, activates the list pane and refreshes
    ''' the status bar.
    ''' </summary>
    Private m_IfrmMain As I_frmMain
    ''' <summary>
    ''' Set later through PutListViewInerface. Until then Search returns at once and does nothing.
    ''' </summary>
    Private m_IfrmListView As I_frmListView
    ''' <summary>
    ''' Set through PutTreeViewInerface. While it is Nothing, the "only selected category" option
    ''' has no effect.
    ''' </summary>
    Private m_IfrmTreeView As I_frmTreeView

    ''' <summary>
    ''' Criteria of the last search; the open record highlights and the links pane marks by them.
    ''' </summary>
    Private m_KnowHowSearchForItem As modKnowHowSearchForItem

    ''' <summary>
    ''' While the options are put into the controls their change handlers must not write back.
    ''' </summary>
    Private m_bFillingOptions As Boolean = False

    ''' <summary>
    ''' These are the values stored in TS_User_Search_Combine. On reading, only an upper-cased "OR"
    ''' selects Or; any other value, including an empty one, selects And.
    ''' </summary>
    Private Const sSEARCH_COMBINE_AND As String = "AND"
    Private Const sSEARCH_COMBINE_OR As String = "OR"

    ''' <summary>
    ''' Text IDs in the language file under this form's name.
    ''' </summary>
    Private Const i_frm_TITLE As Short = 0
    Private Const i_lbl_GROUPSEARCH As Short = 1
    Private Const i_cmd_SEARCH As Short = 2
    Private Const i_lbl_GROUPOPTIONS As Short = 3
    Private Const i_chk_ONLYINTITLE As Short = 4
    Private Const i_chk_ONLYRECORDS As Short = 5
    Private Const i_chk_SHOWCATEGORYPATH As Short = 6
    Private Const i_chk_ONLYSELECTEDCATEGORY As Short = 7
    Private Const i_chk_INCREMENT As Short = 8
    Private Const i_chk_MARKFOUNDWORDS As Short = 9
    Private Const i_chk_SEARCHINLINKS As Short = 10
    Private Const i_opt_AND As Short = 11
    Private Const i_opt_OR As Short = 12
    Private Const i_lbl_INSERTFROM As Short = 13
    Private Const i_lbl_MODIFIEDFROM As Short = 14
    Private Const i_cmd_SEARCHINTEXT As Short = 15

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The references are only stored. They must be assigned before FormLoad, which reads the
    ''' logged-in user through m_IDBSystem.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByRef IfrmMain As I_frmMain)
        MyBase.New()

        '// Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_IfrmMain = IfrmMain

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        Call FormLoad()
    End Sub

#End Region

#Region " Forms / Controls "

    Private Sub FormLoad()
        Try
            ' Captions come first, then the user's options go into the controls, then the colours
            ' of the user's task panel design are applied.
            Call SetLanguageText()
            Call FillSearchOptions()
            ' The design number comes from the logged-in user. SetTaskPanelDesign is also exposed
            ' through I_frmSearch, so it can be applied again later.
            Call SetTaskPanelDesign(m_IDBSystem.LogedInUser.TS_User_Design_TaskPanelDesign)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FormLoad", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' Texts are keyed by MyBase.Name, so renaming the form changes which language entries
            ' are found.
            Me.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_frm_TITLE)
            Me.lblGroupSearch.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lbl_GROUPSEARCH)
            Me.cmdSearch.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_cmd_SEARCH)
            Me.lblGroupOptions.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lbl_GROUPOPTIONS)
            Me.chkOnlyInTitle.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_ONLYINTITLE)
            Me.chkOnlyRecords.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_ONLYRECORDS)
            Me.chkShowCategoryPath.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_SHOWCATEGORYPATH)
            Me.chkOnlySelectedCategory.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_ONLYSELECTEDCATEGORY)
            Me.chkIncrement.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_INCREMENT)
            Me.chkMarkFoundWords.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_MARKFOUNDWORDS)
            Me.chkSearchInLinks.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_chk_SEARCHINLINKS)
            Me.optAnd.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_opt_AND)
            Me.optOr.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_opt_OR)
            Me.lblInsertFrom.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lbl_INSERTFROM)
            Me.lblModifiedFrom.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lbl_MODIFIEDFROM)
            Me.cmdSearchInText.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_cmd_SEARCHINTEXT)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetLanguageText", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the logged-in user's search options into the controls. The search in linked files is
    ''' offered only in the Enterprise edition, where the data layer runs it.
    ''' </summary>
    Private Sub FillSearchOptions()
        Try
            ' Each assignment below fires Option_CheckedChanged. Without the flag, the first one
            ' would call SetSearchOptions and write the still unfilled controls back over the
            ' user's other settings.
            m_bFillingOptions = True
            With m_IDBSystem.LogedInUser
                Me.chkOnlyInTitle.Checked = .TS_User_Search_OnlyInTitle
                Me.chkOnlyRecords.Checked = .TS_User_Search_OnlyRecords
                Me.chkShowCategoryPath.Checked = .TS_User_Search_ShowCategoryPath
                Me.chkIncrement.Checked = .TS_User_Search_Increment
                Me.chkMarkFoundWords.Checked = .TS_User_Mark_Found_Words
                Me.chkSearchInLinks.Checked = .TS_User_Search_In_Links
                Me.optOr.Checked = (UCase(.TS_User_Search_Combine) = sSEARCH_COMBINE_OR)
                Me.optAnd.Checked = Not Me.optOr.Checked
                ' The stored value is -1 (True) for an expanded options group.
                Me.pnlGroupOptions.Visible = CBool(.TS_User_Design_TaskPanelOnSearchExpanded)
            End With
            ' The option is hidden outside the Enterprise edition, but SetSearchOptions still
            ' saves its Checked value.
            Me.chkSearchInLinks.Visible = (clsMain.VType = clsMain.VERSION_TYPE_ENTERPRISE)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FillSearchOptions", , , m_ILogError, ex)
        Finally
            ' The flag is cleared in Finally, so a failure while filling does not leave the change
            ' handlers muted.
            m_bFillingOptions = False
        End Try
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Try
            Call Search()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "cmdSearch_Click", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the next place of the search text in the opened entry; past the last it starts again.
    ''' </summary>
    Private Sub cmdSearchInText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchInText.Click
        Try
            ' The trimmed text goes to the main window's search in the opened entry; no list
            ' search runs here.
            m_IfrmMain.SearchInTextField(Me.txtSearchText.Text.Trim)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "cmdSearchInText_Click", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is shared by the search text and both date boxes, so Enter in any of them
    ''' starts the search.
    ''' </summary>
    Private Sub txtSearchText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchText.KeyDown, txtInsertFrom.KeyDown, txtModifiedFrom.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps the Enter key from reaching the text box.
                e.SuppressKeyPress = True
                Call Search()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "txtSearchText_KeyDown", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' With "search while typing" a pause in typing starts the search.
    ''' </summary>
    Private Sub txtSearchText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchText.TextChanged
        Try
            ' Restarting the timer on every change means the search fires only after one interval
            ' passes with no further typing. A blank text does not start the timer.
            If Me.chkIncrement.Checked And Me.txtSearchText.Text.Trim <> "" Then
                Me.tmrSearch.Stop()
                Me.tmrSearch.Start()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "txtSearchText_TextChanged", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub tmrSearch_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSearch.Tick
        Try
            ' The timer is stopped first so that each pause gives a single search; Search stops it
            ' again as well.
            Me.tmrSearch.Stop()
            Call Search()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "tmrSearch_Tick", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lblGroupOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGroupOptions.Click
        Try
            ' The expanded state is written to the user at once, without waiting for
            ' SetSearchOptions.
            Me.pnlGroupOptions.Visible = Not Me.pnlGroupOptions.Visible
            ' CInt(True) is -1 and CInt(False) is 0, the form in which the expanded state is
            ' stored.
            m_IDBSystem.LogedInUser.TS_User_Design_TaskPanelOnSearchExpanded = CInt(Me.pnlGroupOptions.Visible)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lblGroupOptions_Click", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each changed option goes to the logged-in user at once, since the data layer reads some of
    ''' them (search in linked files) from there while searching.
    ''' </summary>
    Private Sub Option_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOnlyInTitle.CheckedChanged, chkOnlyRecords.CheckedChanged, chkShowCategoryPath.CheckedChanged, chkIncrement.CheckedChanged, chkMarkFoundWords.CheckedChanged, chkSearchInLinks.CheckedChanged, optAnd.CheckedChanged, optOr.CheckedChanged
        Try
            ' Skipped while FillSearchOptions or PutTreeViewInerface has set the flag.
            If m_bFillingOptions = False Then Call SetSearchOptions()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "Option_CheckedChanged", , , m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Functions "

    Public Sub PutListViewInerface(ByVal IfrmListView As I_frmListView) Implements I_frmSearch.PutListViewInerface
        Try
            ' From here on, Search can fill the list view.
            m_IfrmListView = IfrmListView
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "PutListViewInerface", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tree comes last when the main window wires its panes. A search text given on the command
    ''' line (/s) is then started once the main window runs.
    ''' </summary>
    Public Sub PutTreeViewInerface(ByVal IfrmTreeView As I_frmTreeView) Implements I_frmSearch.PutTreeViewInerface
        Try
            m_IfrmTreeView = IfrmTreeView
            ' Runs only when a command-line text exists and the box is still empty, so the text is
            ' put in once and never overwrites typed text.
            If clsMain.m_sCommandLine_SearchText <> "" And Me.txtSearchText.Text = "" Then
                m_bFillingOptions = True
                ' TextChanged does not read the flag. With search while typing on, it starts the
                ' timer itself, and the Start below restarts it either way.
                Me.txtSearchText.Text = clsMain.m_sCommandLine_SearchText
                m_bFillingOptions = False
                ' Through the timer, Search runs from a later tick instead of inside this call.
                Me.tmrSearch.Start()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "PutTreeViewInerface", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the criteria from the pane and fills the list view pane with the hits.
    ''' </summary>
    Public Sub Search() Implements I_frmSearch.Search
        Try
            ' Stops a pending typing timer so that its tick does not search the same text a second
            ' time.
            Me.tmrSearch.Stop()
            If m_IfrmListView Is Nothing Then Exit Sub
            ' Brings the user's settings up to date with the controls before the data layer runs
            ' the search.
            Call SetSearchOptions()

            ' Each search gets a new criteria object. An object handed out earlier by
            ' GetKnowHowSearchForItem therefore keeps the criteria of its own search.
            Dim Item As New modKnowHowSearchForItem
            Item.SearchText = Me.txtSearchText.Text.Trim
            Item.SearchOnlyInTitle = Me.chkOnlyInTitle.Checked
            Item.SearchOnlyInRecords = Me.chkOnlyRecords.Checked
            Item.FillCategoriesInList = Me.chkShowCategoryPath.Checked
            If Me.optOr.Checked Then
                Item.AttachWordsWith = clsMain.ATTACH_WORDS_WITH_OR
            Else
                Item.AttachWordsWith = clsMain.ATTACH_WORDS_WITH_AND
            End If
            ' If the checkbox is off or no tree is wired, SearchCategory stays as the new object
            ' has it. Otherwise it takes the record ID of the selected tree node.
            If Me.chkOnlySelectedCategory.Checked And Not m_IfrmTreeView Is Nothing Then
                Item.SearchCategory = m_IfrmTreeView.GetSelectedNodeRecordID()
            End If
            ' The date texts are passed on trimmed, as typed, with no check here.
            Item.InsertFrom = Me.txtInsertFrom.Text.Trim
            Item.ModifiedFrom = Me.txtModifiedFrom.Text.Trim
            ' Stored before the list is filled, so GetSearchText and GetKnowHowSearchForItem
            ' report this search even if filling fails.
            m_KnowHowSearchForItem = Item

            Me.Cursor = Cursors.WaitCursor
            ' The list view pane is brought forward before it is filled with the hits.
            m_IfrmMain.ActivatePane(clsMain.WINDOW_ID_PANE_LISTVIEW)
            m_IfrmListView.FillListView(Item)
            ' The status bar shows the number of hits.
            m_IfrmMain.FillStatusBar()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "Search", , , m_ILogError, ex)
        Finally
            ' The Finally also runs on the early Exit Sub and on errors, so the cursor is reset on
            ' every path.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Clipboard and undo keys of the menu act on the search text box.
    ''' </summary>
    Public Sub ShortCutFunction(ByVal iShortCutFunction As Integer) Implements I_frmSearch.ShortCutFunction
        Try
            ' Undo and Redo both call the text box's Undo. Any other shortcut value does nothing
            ' here.
            Select Case iShortCutFunction
                Case clsMain.enumShortCutFunction.ShortCutFunction_Copy
                    Me.txtSearchText.Copy()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Paste
                    Me.txtSearchText.Paste()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Cut
                    Me.txtSearchText.Cut()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Undo, clsMain.enumShortCutFunction.ShortCutFunction_Redo
                    Me.txtSearchText.Undo()
                Case clsMain.enumShortCutFunction.ShortcutFunction_SelectAll
                    Me.txtSearchText.SelectAll()
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "ShortCutFunction", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours of the task panel for the designs of clsMain.TaskPanelDesign; an unknown design gets
    ''' those of Office 2003.
    ''' </summary>
    Public Sub SetTaskPanelDesign(ByVal iDesign As Integer) Implements I_frmSearch.SetTaskPanelDesign
        Try
            ' The four colours are: the panel background; the background and text of both group
            ' header labels; and the background of both group panels.
            Dim cBack As Color
            Dim cHeader As Color
            Dim cHeaderText As Color
            Dim cGroup As Color
            Select Case iDesign
                Case clsMain.TaskPanelDesign.TaskPanelThemeListView, clsMain.TaskPanelDesign.TaskPanelThemeListViewOffice2003, clsMain.TaskPanelDesign.TaskPanelThemeListViewOfficeXP
                    cBack = SystemColors.Window : cHeader = SystemColors.Control : cHeaderText = SystemColors.ControlText : cGroup = SystemColors.Window
                Case clsMain.TaskPanelDesign.TaskPanelThemeNativeWinXP, clsMain.TaskPanelDesign.TaskPanelThemeNativeWinXPPlain
                    cBack = Color.FromArgb(122, 161, 230) : cHeader = Color.White : cHeaderText = Color.FromArgb(33, 93, 198) : cGroup = Color.FromArgb(214, 223, 247)
                Case clsMain.TaskPanelDesign.TaskPanelThemeOffice2000, clsMain.TaskPanelDesign.TaskPanelThemeOffice2000Plain, clsMain.TaskPanelDesign.TaskPanelThemeOfficeXPPlain
                    cBack = SystemColors.Control : cHeader = SystemColors.ControlDark : cHeaderText = SystemColors.ControlLightLight : cGroup = SystemColors.Control
                Case clsMain.TaskPanelDesign.TaskPanelThemeToolbox, clsMain.TaskPanelDesign.TaskPanelThemeToolboxWhidbey
                    cBack = SystemColors.Control : cHeader = SystemColors.ControlLight : cHeaderText = SystemColors.ControlText : cGroup = SystemColors.Control
                Case Else
                    cBack = Color.FromArgb(221, 236, 254) : cHeader = Color.FromArgb(89, 135, 214) : cHeaderText = Color.White : cGroup = Color.FromArgb(214, 223, 247)
            End Select
            ' Both groups get the same colour set, so the two headers and the two panels always
            ' match each other.
            Me.pnlTaskPanel.BackColor = cBack
            Me.lblGroupSearch.BackColor = cHeader : Me.lblGroupSearch.ForeColor = cHeaderText
            Me.lblGroupOptions.BackColor = cHeader : Me.lblGroupOptions.ForeColor = cHeaderText
            Me.pnlGroupSearch.BackColor = cGroup
            Me.pnlGroupOptions.BackColor = cGroup
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetTaskPanelDesign", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the pane's options into the logged-in user; the main window saves them on closing.
    ''' </summary>
    Public Sub SetSearchOptions() Implements I_frmSearch.SetSearchOptions
        Try
            With m_IDBSystem.LogedInUser
                .TS_User_Search_OnlyInTitle = Me.chkOnlyInTitle.Checked
                .TS_User_Search_OnlyRecords = Me.chkOnlyRecords.Checked
                .TS_User_Search_ShowCategoryPath = Me.chkShowCategoryPath.Checked
                .TS_User_Search_Increment = Me.chkIncrement.Checked
                .TS_User_Mark_Found_Words = Me.chkMarkFoundWords.Checked
                .TS_User_Search_In_Links = Me.chkSearchInLinks.Checked
                ' The combine mode is stored as the text "OR" or "AND", which FillSearchOptions
                ' reads back.
                If Me.optOr.Checked Then
                    .TS_User_Search_Combine = sSEARCH_COMBINE_OR
                Else
                    .TS_User_Search_Combine = sSEARCH_COMBINE_AND
                End If
                ' Stored as -1 or 0, the same form lblGroupOptions_Click writes.
                .TS_User_Design_TaskPanelOnSearchExpanded = CInt(Me.pnlGroupOptions.Visible)
            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetSearchOptions", , , m_ILogError, ex)
        End Try
    End Sub

    Public Function GetSearchText() As String Implements I_frmSearch.GetSearchText
        Try
            ' Before any search, this is the current box text. Afterwards it is the text of the
            ' last search, even if the box has been edited since.
            If m_KnowHowSearchForItem Is Nothing Then Return Me.txtSearchText.Text.Trim
            Return m_KnowHowSearchForItem.SearchText
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetSearchText", , , m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Hands out the criteria of the last search; before any search only the text is set.
    ''' </summary>
    Public Function GetKnowHowSearchForItem(ByRef KnowHowSearchForItem As modKnowHowSearchForItem) As Boolean Implements I_frmSearch.GetKnowHowSearchForItem
        Try
            ' The caller's object must exist here, since only its SearchText is set. A Nothing
            ' argument throws, is logged, and the function returns False.
            If m_KnowHowSearchForItem Is Nothing Then
                KnowHowSearchForItem.SearchText = Me.txtSearchText.Text.Trim
            Else
                ' After a search, the caller's variable is replaced by the stored object itself.
                ' Changes the caller makes to it also change the criteria kept here.
                KnowHowSearchForItem = m_KnowHowSearchForItem
            End If
            ' True means the argument now holds criteria; False follows only a logged error.
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetKnowHowSearchForItem", , , m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
