' Shows the history entries of the active record in a list view and lets the user open, recover or
' delete them. It also saves and restores the user's column order and widths. The constructor
' stores the data, system and main-form interfaces and runs FormLoad, which sets the header texts
' and the column sorter. The first Paint applies the saved column layout, and FillHistory reloads
' the rows from IDBData.GetHistoryItems. The read-only flag blocks recovery, deletion and the
' popup menu, and every handler logs exceptions through clsLogError instead of rethrowing them.
Imports ch.daltador.utils
Imports ch.daltador.utils.IDs
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Divers

Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface

Namespace View.Forms
Public Class frmHistory
    Inherits System.Windows.Forms.Form
    Implements I_frmHistory

#Region " API Library "
    
    ''' <summary>
    ''' Win32 SendMessage with lParam as an Integer array, so the list view can read and write the
    ''' column display order directly through an array with one slot per column.
    ''' </summary>
    Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam() As Integer) As Integer
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' List view message that fills the array with the current display order, used by
    ''' SetHistoryColumnOptions.
    ''' </summary>
    Private Const LVM_GETCOLUMNORDERARRAY As Integer = (LVM_FIRST + 59)
    ''' <summary>
    ''' List view message that applies a display order from the array, used by SetColumnOrder.
    ''' </summary>
    Private Const LVM_SETCOLUMNORDERARRAY As Integer = (LVM_FIRST + 58)

#End Region

#Region " Member Variables "

    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    Private m_IDBData As IDBData
    Private m_IDBSystem As IDBSystem
    Private m_IfrmMain As I_frmMain

    Private m_lvwColumnSorter As clsListViewColumSorter

    Private m_KnowHowRecords As Dictionary(Of Guid, modKnowHowItem)

    ''' <summary>
    ''' Set on KeyDown of Shift and cleared on its KeyUp, so KeyUp of F10 can tell whether Shift+F10
    ''' was pressed.
    ''' </summary>
    Private m_bShiftKeyPressed As Boolean = False

    ''' <summary>
    ''' When True, RecoverSelectedItem, DeleteSelectedItems and both popup-menu paths (right click
    ''' and Shift+F10) do nothing. Toggled through SetListViewReadOnly and SetListViewReadAndWrite.
    ''' </summary>
    Private m_bListViewReadOnly As Boolean = False

    ''' <summary>
    ''' Makes the Paint handler apply the saved column layout only once instead of on every repaint.
    ''' </summary>
    Private m_bListViewPainted As Boolean = False

    ''' <summary>
    ''' Logical column positions. They must match the order in which FillHistory adds sub-items and
    ''' the order of the ";" width list written and read for the user.
    ''' </summary>
    Private Const COL_LISTVIEW_COLUMN_INDEX_HISTORYID As Short = 0
    Private Const COL_LISTVIEW_COLUMN_INDEX_TITLE As Short = 1
    Private Const COL_LISTVIEW_COLUMN_INDEX_USERNAME As Short = 2
    Private Const COL_LISTVIEW_COLUMN_INDEX_INSERTDATE As Short = 3
    Private Const COL_LISTVIEW_COLUMN_INDEX_MODIFIEDBY As Short = 4
    Private Const COL_LISTVIEW_COLUMN_INDEX_MODIFIEDDATE As Short = 5

    Private Const i_frm_TEXT_ID As Short = 0
    ''' <summary>
    ''' Text IDs passed with the form name to GetLanguageText to look up the localized column header
    ''' texts.
    ''' </summary>
    Private Const i_lch_HISTORYID_ID As Short = 2
    Private Const i_lch_INSERTDATE_ID As Short = 3
    Private Const i_lch_MODIFIEDBY_ID As Short = 4
    Private Const i_lch_MODIFIEDDATE_ID As Short = 5
    Private Const i_lch_TITLE_ID As Short = 6
    Private Const i_lch_USERNAME_ID As Short = 7

    ''' <summary>
    ''' Text IDs for the localized message boxes shown by recovery and deletion.
    ''' </summary>
    Private Const i_msg_RECOVER_SUCCESSFUL As Short = 8
    Private Const i_msg_RECOVER_FAILD As Short = 9
    Private Const i_msg_DELETE_ITEMS As Short = 10

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Only the interface references are kept. FormLoad runs last, so header texts and the sorter
    ''' are in place before any caller fills the list.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByRef IfrmMain As I_frmMain)
        MyBase.New()

        '// Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        '// Folgende Initialisierungen vornehmen
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_IfrmMain = IfrmMain

        ' The designer's icon stays unless the application provides one.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        '// Form Loader
        Call FormLoad()

    End Sub

#End Region

#Region " Forms / Controls "

    ''' <summary>
    ''' Failures are logged and swallowed, so the constructor still finishes and the form can open
    ''' with default headers or without a sorter.
    ''' </summary>
    Private Sub FormLoad()

        Try

            '// Language-Text setzen
            Call SetLanguageText()

            '// Dock setzen
            Me.lstListView.Dock = DockStyle.Fill

            '// Set up the ListView Column Sorter
            m_lvwColumnSorter = New clsListViewColumSorter("4;6")
            ' Assigning the sorter makes later Sort calls and item insertions use
            ' clsListViewColumSorter.
            Me.lstListView.ListViewItemSorter = m_lvwColumnSorter

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FormLoad", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Paint fires repeatedly. The flag below limits the column order and width restore to the
    ''' first paint.
    ''' </summary>
    Private Sub frmHistory_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try

            '// Setzt die Reihenfolge der Spalten je nach Benutzer-Setting
            If m_bListViewPainted = False Then
                Call SetColumnOrder()
                m_bListViewPainted = True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "frmHistory_Paint", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each header caption is looked up by this form's name plus its text ID, then Refresh redraws
    ''' the headers with the new captions.
    ''' </summary>
    Private Sub SetLanguageText()
        
        Try
            '// Langiage-Text setzen
            Me.lchHistoryID.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_HISTORYID_ID)
            Me.lchInsertDate.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_INSERTDATE_ID)
            Me.lchModifiedBy.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_MODIFIEDBY_ID)
            Me.lchModifiedDate.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_MODIFIEDDATE_ID)
            Me.lchTitle.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_TITLE_ID)
            Me.lchUserName.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_USERNAME_ID)
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetLanguageText", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the sorted column flips its direction, while clicking another column sorts it
    ''' ascending. For example, Title, Title, User gives Title ascending, Title descending, then
    ''' User ascending.
    ''' </summary>
    Private Sub lstListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstListView.ColumnClick
        Try

            ' Sorting only happens with event data; the sorter keeps its column and order between
            ' clicks.
            If Not e Is Nothing Then
                ' Determina si el en que columna se hizo click ya esta ordenada.
                If (e.Column = m_lvwColumnSorter.SortColumn) Then
                    ' Revierte la dirección de ordenamiento actual de esta columna.
                    If (m_lvwColumnSorter.Order = SortOrder.Ascending) Then
                        m_lvwColumnSorter.Order = SortOrder.Descending
                    Else
                        m_lvwColumnSorter.Order = SortOrder.Ascending
                    End If
                Else
                    ' Establece el número de columna que se va a ordenar; por defecto, en orden ascendente.
                    m_lvwColumnSorter.SortColumn = e.Column
                    m_lvwColumnSorter.Order = SortOrder.Ascending
                End If

                ' Realiza la ordenación con estas nuevas opciones de ordenación. 
                Me.lstListView.Sort()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_ColumnClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double click goes through OpenSelectedHistoryItem, so it only opens something when exactly
    ''' one row is selected.
    ''' </summary>
    Private Sub lstListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstListView.DoubleClick
        Try
            Call OpenSelectedHistoryItem()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_DoubleClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only Shift is tracked here; all other key actions run on KeyUp.
    ''' </summary>
    Private Sub lstListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyDown
        
        Try

            Select Case e.KeyCode

                Case Keys.ShiftKey
                    m_bShiftKeyPressed = True

            End Select


        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_KeyDown", , , m_ILogError, ex)
        End Try

    End Sub

    Private Sub lstListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyUp
        Try


            ' KeyData equals Keys.Enter only without modifiers. Unlike OpenSelectedHistoryItem,
            ' this opens the first selected row even when several rows are selected.
            If e.KeyData = Keys.Enter Then
                If lstListView.SelectedItems.Count > 0 Then

                    '// Frm
                    Dim frm As New KnowHowDB.View.Forms.frmHistoryShowItem(m_IDBSystem, m_IDBData, clsMain.StringToGuid(Me.lstListView.SelectedItems(0).SubItems(COL_LISTVIEW_COLUMN_INDEX_HISTORYID).Text))
                    frm.Show()

                End If
            End If

            Select Case e.KeyCode

                Case Keys.F5

                    ' F5 reloads the history of the record that IDBData reports as active, not of
                    ' a stored record ID.
                    Call FillHistory(m_IDBData.ActiveRecord.RecordID)

                Case Keys.Delete

                    ' Delete still asks for confirmation and honours the read-only flag inside
                    ' DeleteSelectedItems.
                    Call DeleteSelectedItems()

                Case Keys.ShiftKey

                    m_bShiftKeyPressed = False

                Case Keys.F10

                    ' F10 opens the popup only while Shift is still marked as held and the list is
                    ' writable.
                    If m_bShiftKeyPressed = True Then
                        If m_bListViewReadOnly = False Then
                            m_IfrmMain.ShowPopUpHistory()
                        End If
                    End If

            End Select

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_KeyUp", , , m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Loads the record's history into a fresh dictionary. If GetHistoryItems returns False, the
    ''' current rows stay untouched and False is returned; an exception also returns False after
    ''' logging.
    ''' </summary>
    Public Function FillHistory(ByVal guidRecordID As Guid) As Boolean Implements I_frmHistory.FillHistory
        Try

            Dim dicKnowHowRecords As New Dictionary(Of Guid, modKnowHowItem)

            If m_IDBData.GetHistoryItems(guidRecordID, dicKnowHowRecords) = True Then

                ' The sorter is detached while rows are added so the list is not re-sorted on
                ' every Add. Reattaching it afterwards sorts once with the previous column and
                ' direction.
                Dim objSortObject As Object = Me.lstListView.ListViewItemSorter
                Me.lstListView.ListViewItemSorter = Nothing

                Me.lstListView.Items.Clear()

                For Each m_KnowHowItem As modKnowHowItem In dicKnowHowRecords.Values

                    ' The item text is the history ID as a string. Open, recover and delete parse
                    ' it back with StringToGuid, so this column must stay at index 0.
                    With Me.lstListView.Items.Add(m_KnowHowItem.HistoryID.ToString)
                        ' Missing values are shown as empty sub-items so every row keeps six
                        ' cells, matching the column index constants.
                        If Not m_KnowHowItem.Title Is Nothing Then .SubItems.Add(m_KnowHowItem.Title) Else .SubItems.Add("")
                        If Not m_KnowHowItem.UserName Is Nothing Then .SubItems.Add(m_KnowHowItem.UserName) Else .SubItems.Add("")
                        ' A date equal to Nothing, the type's default value, is shown as blank
                        ' instead of a default date.
                        If Not m_KnowHowItem.InsertDate = Nothing Then .SubItems.Add(m_KnowHowItem.InsertDate) Else .SubItems.Add("")
                        If Not m_KnowHowItem.ModByUserName Is Nothing Then .SubItems.Add(m_KnowHowItem.ModByUserName) Else .SubItems.Add("")
                        If Not m_KnowHowItem.ModDate = Nothing Then .SubItems.Add(m_KnowHowItem.ModDate) Else .SubItems.Add("")
                    End With

                Next

                Me.lstListView.ListViewItemSorter = objSortObject
                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FillHistory", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hides the list view; SetFormActive shows it again.
    ''' </summary>
    Public Function SetFormInactive() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.SetFormInactive
        Try
            Me.lstListView.Visible = False
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetFormInactive", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetFormActive() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.SetFormActive
        Try
            Me.lstListView.Visible = True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetFormActive", , , m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works only when the list is writable and exactly one row is selected; otherwise it returns
    ''' without a message. The history entry is restored onto the active record's ID.
    ''' </summary>
    Public Function RecoverSelectedItem() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.RecoverSelectedItem
        Try

            If m_bListViewReadOnly = False Then
                If Me.lstListView.SelectedItems.Count = 1 Then

                    If m_IDBData.RecoverHistoryRecord(clsMain.StringToGuid(Me.lstListView.SelectedItems(0).SubItems(COL_LISTVIEW_COLUMN_INDEX_HISTORYID).Text), m_IDBData.ActiveRecord.RecordID) = True Then
                        '// Open recovered item
                        m_IfrmMain.OpenSelectedRecord(m_IDBData.ActiveRecord.RecordID, "k", m_IDBData.ActiveRecord.Title, False, True, True)
                        Return True
                    Else
                        '// Recover faild -> Mes
                        MsgBox(m_ILanguages.GetLanguageText(MyBase.Name, i_msg_RECOVER_FAILD), MsgBoxStyle.Critical, "KnowHowDB")
                        Return False
                    End If

                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "RecoverSelectedItem", , , m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' The Yes/No question comes before the selection check, so answering Yes with nothing selected
    ''' deletes nothing and does not reload.
    ''' </summary>
    Public Function DeleteSelectedItems() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.DeleteSelectedItems
        Try
            If m_bListViewReadOnly = False Then

                If MsgBox(m_ILanguages.GetLanguageText(MyBase.Name, i_msg_DELETE_ITEMS), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                    '// delete all selected items
                    Dim lstRecordIDs As New List(Of Guid)

                    ' The IDs are collected before deleting because FillHistory clears and
                    ' rebuilds the rows afterwards.
                    If Me.lstListView.SelectedItems.Count > 0 Then

                        For Each lviHistoryItem As ListViewItem In Me.lstListView.SelectedItems
                            lstRecordIDs.Add(clsMain.StringToGuid(lviHistoryItem.SubItems(COL_LISTVIEW_COLUMN_INDEX_HISTORYID).Text))
                        Next

                        '// Delete selected items
                        m_IDBData.DeleteHistorySelectedItems(lstRecordIDs)

                        '// Refresh History
                        Call FillHistory(m_IDBData.ActiveRecord.RecordID)

                    End If
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "DeleteSelectedItems", , , m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' An exception is logged and the function returns the default 0.
    ''' </summary>
    Public Function GetCountOfSelectedItems() As Integer Implements KnowHowDB.View.Interface.I_frmHistory.GetCountOfSelectedItems
        Try
            Return Me.lstListView.SelectedItems.Count
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetCountOfSelectedItems", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetListViewReadOnly() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.SetListViewReadOnly
        Try
            m_bListViewReadOnly = True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetListViewReadOnly", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetListViewReadAndWrite() As Boolean Implements KnowHowDB.View.Interface.I_frmHistory.SetListViewReadAndWrite
        Try
            m_bListViewReadOnly = False
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetListViewReadAndWrite", , , m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens a non-modal detail form for the single selected history ID; zero or several selected
    ''' rows do nothing.
    ''' </summary>
    Public Sub OpenSelectedHistoryItem() Implements KnowHowDB.View.Interface.I_frmHistory.OpenSelectedHistoryItem
        Try
            If Me.lstListView.SelectedItems.Count = 1 Then
                '// Frm
                Dim frm As New KnowHowDB.View.Forms.frmHistoryShowItem(m_IDBSystem, m_IDBData, clsMain.StringToGuid(Me.lstListView.SelectedItems(0).SubItems(COL_LISTVIEW_COLUMN_INDEX_HISTORYID).Text))
                frm.Show()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "OpenSelectedHistoryItem", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current layout into the logged-in user's settings. The display order is read from
    ''' the control into Order, and ShowOrder turns it into the order setting. Widths are joined in
    ''' logical column order, for example "80;200;100;120;100;120".
    ''' </summary>
    Public Sub SetHistoryColumnOptions() Implements KnowHowDB.View.Interface.I_frmHistory.SetHistoryColumnOptions
        Try

            Dim Count As Integer = Me.lstListView.Columns.Count
            ' Order(Count - 1) gives Count elements, one per column, as the message expects.
            Dim Order(Count - 1) As Integer

            ' After the user drags Title to the front, Order becomes {1,0,2,3,4,5}.
            SendMessage(Me.lstListView.Handle, LVM_GETCOLUMNORDERARRAY, Count, Order)
            ShowOrder(Order)

            Dim strColumnWidth As String = ""

            strColumnWidth &= Me.lchHistoryID.Width & ";"
            strColumnWidth &= Me.lchTitle.Width & ";"
            strColumnWidth &= Me.lchUserName.Width & ";"
            strColumnWidth &= Me.lchInsertDate.Width & ";"
            strColumnWidth &= Me.lchModifiedBy.Width & ";"
            strColumnWidth &= Me.lchModifiedDate.Width

            '// Set new Colum Header setting for logged in User
            m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Width = strColumnWidth

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetHistoryColumnOptions", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved order and widths. If no order is saved, the default order "0".."5" is
    ''' used, so columns stay in logical order. A non-numeric entry makes CInt throw; the error is
    ''' logged and the width step is skipped.
    ''' </summary>
    Private Sub SetColumnOrder()
        Try

            Dim str() As String = New String() {Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_HISTORYID), Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_TITLE), Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_USERNAME), Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_INSERTDATE), Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_MODIFIEDBY), Convert.ToString(COL_LISTVIEW_COLUMN_INDEX_MODIFIEDDATE)}
            
            If Not m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Order = "" Then
                str = Split(m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Order, ";")
            End If

            ' Positions missing from a shorter saved string stay 0. For example, "1;0;2" gives
            ' {1,0,2,0,0,0}.
            Dim c1, c2, c3, c4, c5, c6 As Integer

            If str.GetUpperBound(0) >= 0 Then c1 = CInt(str(0))
            If str.GetUpperBound(0) >= 1 Then c2 = CInt(str(1))
            If str.GetUpperBound(0) >= 2 Then c3 = CInt(str(2))
            If str.GetUpperBound(0) >= 3 Then c4 = CInt(str(3))
            If str.GetUpperBound(0) >= 4 Then c5 = CInt(str(4))
            If str.GetUpperBound(0) >= 5 Then c6 = CInt(str(5))

            Dim colOrder() As Integer = New Integer() {c1, c2, c3, c4, c5, c6}

            Dim Count As Integer = Me.lstListView.Columns.Count
            ' Count from the control is passed as wParam with the six-element array, so both must
            ' agree on the number of columns.
            SendMessage(Me.lstListView.Handle, LVM_SETCOLUMNORDERARRAY, Count, colOrder)
            Me.lstListView.Refresh()

            ' Widths are applied by position in logical column order. Trailing entries missing
            ' from the string leave the designer widths in place.
            If Not m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Width = "" Then
                '// Check Witdh
                Dim strColWidht() As String = Split(m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Width, ";")

                If strColWidht.GetUpperBound(0) >= 0 Then Me.lchHistoryID.Width = CInt(strColWidht(0))
                If strColWidht.GetUpperBound(0) >= 1 Then Me.lchTitle.Width = CInt(strColWidht(1))
                If strColWidht.GetUpperBound(0) >= 2 Then Me.lchUserName.Width = CInt(strColWidht(2))
                If strColWidht.GetUpperBound(0) >= 3 Then Me.lchInsertDate.Width = CInt(strColWidht(3))
                If strColWidht.GetUpperBound(0) >= 4 Then Me.lchModifiedBy.Width = CInt(strColWidht(4))
                If strColWidht.GetUpperBound(0) >= 5 Then Me.lchModifiedDate.Width = CInt(strColWidht(5))

            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetColumnOrder", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the display order array into a ";" string, with the column index at each display
    ''' position. It overwrites the user's column order setting, so SetColumnOrder restores the same
    ''' layout next time.
    ''' </summary>
    Private Sub ShowOrder(ByVal colOrder() As Integer)
        Try
            Dim i As Integer
            Dim str As String = ""

            For i = 0 To colOrder.Length - 1
                If str = "" Then
                    ' Columns(n).Index is n, so {1,0,2,3,4,5} becomes "1;0;2;3;4;5".
                    str = Me.lstListView.Columns(colOrder(i)).Index.ToString()
                Else
                    str &= ";" & Me.lstListView.Columns(colOrder(i)).Index.ToString()
                End If
            Next

            m_IDBSystem.LogedInUser.TS_User_Design_HistList_Column_Order = str

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "ShowOrder", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A right click opens the main form's history popup only when at least one row is selected and
    ''' the list is writable, the same rule as Shift+F10.
    ''' </summary>
    Private Sub lstListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstListView.MouseClick
        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then
                If lstListView.SelectedItems.Count > 0 Then
                    If m_bListViewReadOnly = False Then
                        m_IfrmMain.ShowPopUpHistory()
                    End If
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_MouseClick", , , m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
