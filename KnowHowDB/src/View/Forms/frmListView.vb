' Shows knowledge-base search results in a list and lets the main form and tree view work with the
' current selection. The main form calls FillListView with a search item, and the data layer fills
' lstListView while a progress panel stands in for the list. The getter methods read the record
' id, record type and title back out of fixed sub-item columns of the selected or all rows. Column
' order and widths are stored as semicolon strings on m_IDBSystem.LogedInUser:
' SetSearchColumnOptions writes them and SetColumnOrder reads them back when the form loads. Mouse
' and keyboard handlers pass the selected record to frmMain for opening or to the tree view for
' expanding.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Divers
Imports KnowHowDB.DB.Common
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Model
Imports KnowHowDB.Model.DB
Imports KnowHowDB.Model.DB.modKnowHowItemShort
Imports KnowHowDB.View.Interface
Imports System.Threading
Imports KnowHowDB.View.Common
Imports KnowHowDB.Model.Common
Imports System.Threading.Thread

Namespace View.Forms
''' <summary>
''' Form behind I_frmListView; it needs the system and data interfaces from the constructor, and the
''' tree-view interface from a later PutTreeViewInterface call before the double-click or Enter
''' handlers can use it.
''' </summary>
Public Class frmListView : Implements I_frmListView
#Region "Deklarationen"
    '### GLOBALE DEKLARATIONEN ####################### 
    'INT_LOG_ERROR massgebend für Logging wird in Sub "Main"(Modul: clsMain) festgelegt
    Private m_ILogError As ILogError                        'Interface für ein einheitliches Fehlerlogging
    ''' <summary>
    ''' Source of all captions, looked up by form name plus one of the i_* ids below.
    ''' </summary>
    Private m_ILanguages As ILanguages
    'Interface zum Datenbank
    Private m_IDBSystem As IDBSystem
    ''' <summary>
    ''' Data layer that fills the list during a search and can be asked to abort.
    ''' </summary>
    Private m_IDBData As IDBData
    'Interface sich selbst AUFZURUFEN
    Private m_IfrmMain As I_frmMain
    ''' <summary>
    ''' Not set by the constructor; only PutTreeViewInterface assigns it.
    ''' </summary>
    Private m_IfrmTreeView As I_frmTreeView

    'Initialisierungen
    Private m_lvwColumnSorter As clsListViewColumSorter
    Private m_KnowHowRecords As Dictionary(Of Guid, modKnowHowItem)
    Private m_KnowHowSearchForItem As modKnowHowSearchForItem
    ''' <summary>
    ''' Holds the column sorter while FillListView detaches it, so it can be put back afterwards.
    ''' </summary>
    Private m_ListViewItemSorter As Object
    ''' <summary>
    ''' Guard that makes a FillListView call arriving while another search runs do nothing.
    ''' </summary>
    Private m_bIsSearchingRightNow As Boolean = False
    ''' <summary>
    ''' Set by KeyDown on Shift and cleared by KeyUp on Shift, so KeyUp can detect the Shift+F10
    ''' combination.
    ''' </summary>
    Private m_bShiftKeyPressed As Boolean = False
    '### PRIVATE CONST ####################### 
    'Festlegung der ID's für die Language-Texte für diese Form
    Private Const i_lch_RECORD As Short = 1
    Private Const i_lch_TITEL As Short = 2
    Private Const i_lch_FULLPATH As Short = 3
    Private Const i_lch_USERNAME As Short = 4
    Private Const i_lch_INSERT_DATE As Short = 5
    Private Const i_lch_MODIFIED_BY As Short = 6
    Private Const i_lch_MODIFIED_DATE As Short = 7
    Private Const i_lch_RECORD_TYPE As Short = 8
    Private Const i_lbl_SEARCHING As Short = 9
    Private Const i_cmd_CANCEL As Short = 10
    Private Const i_msg_DEMO_VERSION As Short = 11
    Private Const i_clh_VIEWRECORDTYPE As Short = 12

    ' Defines the columns to use in column sorting.
    Private Const col_LISTVIEW_COLUMN_INDEX_TITLE As Short = 0
    Private Const col_LISTVIEW_COLUMN_INDEX_VIEWRECORDTYPE As Short = 1
    Private Const col_LISTVIEW_COLUMN_INDEX_FULLPATH As Short = 2
    Private Const col_LISTVIEW_COLUMN_INDEX_USERNAME As Short = 3
    Private Const col_LISTVIEW_COLUMN_INDEX_INSERTDATE As Short = 4
    Private Const col_LISTVIEW_COLUMN_INDEX_MODBYUSERNAME As Short = 5
    Private Const col_LISTVIEW_COLUMN_INDEX_MODDATE As Short = 6
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDID As Short = 7
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDTYPE As Short = 8

    Private threadFillListView As Thread

    Private Const CtrlMask As Byte = 8

    'Spaltenreihenfolge des ListView lesen und setzen
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Standard Windows list-view messages that read and write the on-screen column order as an
    ''' array of column indexes.
    ''' </summary>
    Private Const LVM_GETCOLUMNORDERARRAY As Integer = (LVM_FIRST + 59)
    Private Const LVM_SETCOLUMNORDERARRAY As Integer = (LVM_FIRST + 58)

    ''' <summary>
    ''' The Integer array is marshalled as a pointer, so the list view reads the new order from it
    ''' or writes the current order into it.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32" (ByVal hwnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer()) As Integer

#End Region

#Region "Geerbte Methoden überschriben"
    ''' <summary>
    ''' The order inside matters: controls must exist before FormLoad touches them, and m_IDBSystem
    ''' must be assigned before FormLoad, because SetColumnOrder reads the logged-in user's stored
    ''' layout.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByRef IfrmMain As I_frmMain)
        'Diese MyBase.New() hat damit die Sub geerbt aufgerufen werden muss
        InitializeComponent()
        'INT_LOG_ERROR massgebend für Logging wird in Sub "Main"(Modul: clsMain) festgelegt
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        'Interface Übergaben
        m_IDBSystem = IDBSystem
        m_IDBData = IDBData
        m_IfrmMain = IfrmMain

        ' Keeps the default form icon when the application has none.
        If (Not clsMain.ApplicationIcon Is Nothing) Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        FormLoad()
    End Sub
#End Region

#Region "Form-Load"
    ''' <summary>
    ''' Prepares the idle state: progress panel hidden, list filling the form, column sorter
    ''' attached and the user's column layout restored. Any failure is logged and the form still
    ''' opens.
    ''' </summary>
    Private Sub FormLoad()
        Try
            'Language
            SetLanguageText()
            ' The progress panel is only shown while FillListView runs.
            TableLayoutPanel1.Visible = False
            lstListView.Dock = DockStyle.Fill

            'Implements Sorting columns by clicking the column header.
            m_lvwColumnSorter = New clsListViewColumSorter(col_LISTVIEW_COLUMN_INDEX_INSERTDATE.ToString & ";" & col_LISTVIEW_COLUMN_INDEX_MODDATE.ToString)
            ' Assign the comparer to the list view.
            Me.lstListView.ListViewItemSorter = m_lvwColumnSorter

            'Die Spaltenreihenfolge wieder herstellen.
            SetColumnOrder()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Language"
    'Description: Alle Texte entsprechend der eingestellten Sprache anzeigen
    ' Belongs to: FormLoad()
    'Used:       FormLoad()
    Private Sub SetLanguageText()
        ' Every caption is looked up by this form's name and a numeric id, so adding a column
        ' caption needs a new id and a matching language entry.
        Try
            lchRecordID.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_RECORD)
            lchTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_TITEL)
            lchFullPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_FULLPATH)
            lchUserName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_USERNAME)
            lchInsertDate.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_INSERT_DATE)
            lchModifiedBy.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_MODIFIED_BY)
            lchModifiedDate.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_MODIFIED_DATE)
            lchRecordType.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_RECORD_TYPE)
            lblSearching.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHING)

            cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)

            lchViewRecordType.Text = m_ILanguages.GetLanguageText(Me.Name, i_clh_VIEWRECORDTYPE)

            ' Repaints so the new captions show at once.
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Suche durchführen, Before to Show"
#Region "Search"
    'Description: Den Pappa =-)
    '      Calls: IDBData.FillListView
    ' Belongs to: Schnittstelle zum Formular frmMain - "Abrufen und Anzeigen der Daten"
    Public Sub FillListView(ByVal KnowHowSearchForItem As modKnowHowSearchForItem) Implements I_frmListView.FillListView
        ' Runs one search synchronously on the UI thread. It hides the list behind the progress
        ' panel, detaches the sorter, clears the old rows and lets the data layer add the new
        ' ones. It then trims the results under the demo licence check, restores the sorter and
        ' shows the list again.
        Try
            ' A second call during a running search falls through to the empty Else branch and is
            ' dropped.
            If m_bIsSearchingRightNow = False Then
                ' The flag is set before DoEvents so that any queued clicks handled by DoEvents
                ' see a search already in progress.
                m_bIsSearchingRightNow = True
                'Das Programm dazu veranlassen, die Nachrichtenwarteschleife zu verarbeiten:
                System.Windows.Forms.Application.DoEvents()

                m_KnowHowSearchForItem = New modKnowHowSearchForItem
                m_KnowHowSearchForItem = KnowHowSearchForItem

                TableLayoutPanel1.Visible = True
                lstListView.Visible = False

                'Uses to disable the sort function when you add items to the ListView. 
                m_ListViewItemSorter = lstListView.ListViewItemSorter
                ' With the sorter removed, added items are not re-sorted one by one; sorting
                ' happens once when the sorter is put back.
                lstListView.ListViewItemSorter = Nothing

                'Prior to this change, when you clicked a SearchOption e.g. UserName,
                'only these results were displayed. Now a new Search is started and 
                'the selected Option replace the previous one!
                lstListView.Items.Clear()
                ' The data layer adds rows to lstListView and updates ProgressBar1 itself; the
                ' Boolean it returns is not used here.
                If m_IDBData.FillListView(m_KnowHowSearchForItem, lstListView, ProgressBar1) = True Then
                End If

                'Gewisse Resultate bei der Demoversion verstecken
                If clsMain.LType = LicenceType.DEMO_VERSION And clsMain.VType <> VersionType.FULL_VERSION Then
                    ' Trimming only happens above 30 rows; with exactly 30 or fewer nothing is
                    ' removed and no message appears.
                    If lstListView.Items.Count > 30 Then
                        Dim li As Integer = 0
                        ' Rows are enumerated from an ArrayList copy, so removing items does not
                        ' disturb the collection being looped over.
                        For Each lstViewItem As ListViewItem In New ArrayList(lstListView.Items)
                            ' Counting from 0 keeps rows 0 to 29. With 45 results, the 15 rows at
                            ' positions 30 to 44 are removed.
                            If li >= 30 Then
                                lstViewItem.Remove()
                            End If
                            li = li + 1
                        Next
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DEMO_VERSION), MsgBoxStyle.OkOnly, "KnowHowDB")
                    End If
                End If

                ' Reattaching the sorter sorts the new rows once by the current sort column and
                ' order.
                lstListView.ListViewItemSorter = m_ListViewItemSorter

                TableLayoutPanel1.Visible = False
                lstListView.Visible = True

                ' Cleared only at the end, so the next search is accepted only after this one has
                ' finished.
                m_bIsSearchingRightNow = False
            Else
                'Sowen vor die eigentliche Suche einen weiteren Klick ausgelöst hat
            End If
        Catch ex As Exception
            ' The error path restores the same visible state as the normal path and clears the
            ' guard; otherwise one failed search would block all later searches.
            TableLayoutPanel1.Visible = False
            lstListView.Visible = True
            If m_ListViewItemSorter IsNot Nothing Then lstListView.ListViewItemSorter = m_ListViewItemSorter
            m_bIsSearchingRightNow = False
            clsLogError.ErrorOccured(Me.Name, "FillListView", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Part of I_frmListView; callable from the main form.
    ''' </summary>
    Public Sub ShowNextResults() Implements I_frmListView.ShowNextResults
        Try
            MsgBox("nextresult")
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Interfaces"
#Region "To Select Folder in TreeView"
    ''' <summary>
    ''' Must be called before the tree-related handlers fire, since they call m_IfrmTreeView without
    ''' a null check.
    ''' </summary>
    Public Sub PutTreeViewInterface(ByRef I_frmTreeView As I_frmTreeView) Implements I_frmListView.PutTreeViewInterface
        Try
            m_IfrmTreeView = I_frmTreeView
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "PutTreeViewInterface", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Amount Of Selected Rows"
    ''' <summary>
    ''' Returns 0 if reading the selection fails.
    ''' </summary>
    Public Function GetAmountOfSelectedItems() As Integer Implements I_frmListView.GetAmountOfSelectedItems
        Try
            'Return the amount of selected items
            Return lstListView.SelectedItems.Count
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetAmountOfSelectedItems", , True, m_ILogError, ex)
            Return 0
        End Try
    End Function
#End Region

#Region "Selected RecordID"
    ''' <summary>
    ''' Only returns a record id when exactly one row is selected. With no selection or several, it
    ''' returns Nothing, which for a Guid is Guid.Empty.
    ''' </summary>
    Public Function GetSelectedRecordID() As Guid Implements I_frmListView.GetSelectedRecordID
        Try
            If lstListView.SelectedItems.Count = 1 Then
                ' Converts the hidden record-id column text through clsMain.StringToGuid.
                GetSelectedRecordID = clsMain.StringToGuid(lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordID", , True, m_ILogError, ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Selected RecordType"
    ''' <summary>
    ''' Returns the record-type column text of the single selected row; an empty string means not
    ''' exactly one row is selected.
    ''' </summary>
    Public Function GetSelectedRecordType() As String Implements I_frmListView.GetSelectedRecordType
        Try
            If lstListView.SelectedItems.Count = 1 Then
                GetSelectedRecordType = lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text
            Else
                Return ""
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordType", , True, m_ILogError, ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Selected Title"
    ''' <summary>
    ''' Same single-selection rule as the other getters, reading the title column.
    ''' </summary>
    Public Function GetSelectedRecordTitle() As String Implements I_frmListView.GetSelectedRecordTitle
        Try
            If lstListView.SelectedItems.Count = 1 Then
                GetSelectedRecordTitle = lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_TITLE).Text
            Else
                Return ""
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordTitle", , True, m_ILogError, ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Get Selected Items"
    ''' <summary>
    ''' Appends one short item per selected row to the caller's list without clearing it first.
    ''' Returns True on success and False on an exception, in which case the list may already hold
    ''' some items.
    ''' </summary>
    Public Function GetSelectedItems(ByRef KnowHowItemsShortList As List(Of modKnowHowItemShort)) As Boolean Implements I_frmListView.GetSelectedItems
        Try
            Dim lvwItem As ListViewItem
            Dim modKnowHowItemShort As modKnowHowItemShort
            For Each lvwItem In lstListView.SelectedItems
                modKnowHowItemShort = New modKnowHowItemShort
                With modKnowHowItemShort
                    ' Each short item carries the id, type and title from the same columns the
                    ' single-selection getters use.
                    .RecordID = clsMain.StringToGuid(lvwItem.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text)
                    .RecordType = lvwItem.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text
                    .Title = lvwItem.SubItems(col_LISTVIEW_COLUMN_INDEX_TITLE).Text
                End With
                KnowHowItemsShortList.Add(modKnowHowItemShort)
            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedItems", , True, m_ILogError, ex)
            Return False
        End Try
    End Function
#End Region

#Region "Remove Selected Items"
    ''' <summary>
    ''' Only the displayed rows are removed here; this method calls nothing else.
    ''' </summary>
    Public Sub RemoveSelectedItems() Implements I_frmListView.RemoveSelectedItems
        Try
            Dim lvwItem As ListViewItem
            For Each lvwItem In lstListView.SelectedItems
                lvwItem.Remove()
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveSelectedItems", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Amount of Search Resulsts"
    ''' <summary>
    ''' On an exception the function result is never assigned, so it returns the Integer default 0.
    ''' </summary>
    Public Function GetAmountSearchResults() As Integer Implements I_frmListView.GetAmountSearchResults
        Try
            GetAmountSearchResults = lstListView.Items.Count
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetAmountSearchResults", , True, m_ILogError, ex)
        End Try
    End Function
#End Region

#Region "Remove Selection"
    ''' <summary>
    ''' Deselects all rows; the rows themselves stay.
    ''' </summary>
    Public Sub RemoveSelection() Implements I_frmListView.RemoveSelection
        Try
            lstListView.SelectedItems.Clear()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveSelection", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Set Column Options for Search"
    ''' <summary>
    ''' Captures the current on-screen column order and the column widths into the logged-in user's
    ''' layout strings, for SetColumnOrder to read back later.
    ''' </summary>
    Public Sub SetSearchColumnOptions() Implements I_frmListView.SetSearchColumnOptions
        Try
            'Liest die Spaltenreihenfolge des list view aus und gibt diese aus.
            Dim nrColumns As Integer = lstListView.Columns.Count
            Dim colOrder(nrColumns - 1) As Integer 'Not +1 because a col order start by 0
            ' The list view writes the display position of each column into colOrder. With 9
            ' columns and the first two swapped, colOrder becomes {1,0,2,3,4,5,6,7,8}.
            SendMessage(lstListView.Handle, LVM_GETCOLUMNORDERARRAY, nrColumns, colOrder)

            ' ShowOrder turns the array into the stored order string.
            ShowOrder(colOrder)

            ' Widths are joined in header order RecordID, RecordType, Title, ViewRecordType,
            ' FullPath, UserName, InsertDate, ModifiedBy, ModifiedDate. SetColumnOrder reads them
            ' back by position in the same order, so both lists must change together.
            Dim TS_User_Design_Search_Column_Width As String = ""
            TS_User_Design_Search_Column_Width += lchRecordID.Width & ";"
            TS_User_Design_Search_Column_Width += lchRecordType.Width & ";"
            TS_User_Design_Search_Column_Width += lchTitle.Width & ";"
            TS_User_Design_Search_Column_Width += lchViewRecordType.Width & ";"
            TS_User_Design_Search_Column_Width += lchFullPath.Width & ";"
            TS_User_Design_Search_Column_Width += lchUserName.Width & ";"
            TS_User_Design_Search_Column_Width += lchInsertDate.Width & ";"
            TS_User_Design_Search_Column_Width += lchModifiedBy.Width & ";"
            ' The last width gets no trailing separator, giving for example
            ' "0;0;200;80;250;100;120;100;120".
            TS_User_Design_Search_Column_Width &= lchModifiedDate.Width

            m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Width = TS_User_Design_Search_Column_Width
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetSearchColumnOrder", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "To Set Focus"
    ''' <summary>
    ''' Lets the main form move keyboard focus into the result list.
    ''' </summary>
    Public Sub SetFocusToListView() Implements I_frmListView.SetFocusToListView
        Try
            lstListView.Focus()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetFocusToListView", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Selected RecordIDs"
    ''' <summary>
    ''' Appends the ids of all selected rows to the caller's list. The Boolean is an abort signal:
    ''' False after a normal loop, True when an exception occurred.
    ''' </summary>
    Public Function GetSelectedRecordIDList(ByRef GuidList As List(Of Guid)) As Boolean Implements I_frmListView.GetSelectedRecordIDList
        Try
            Dim lvwItem As ListViewItem
            For Each lvwItem In lstListView.SelectedItems
                GuidList.Add(clsMain.StringToGuid(lvwItem.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))
            Next
            Return False
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordsIDList", , True, m_ILogError, ex)
            'Bei einer Exception immer Abbrechen
            Return True
        End Try
    End Function
#End Region

#Region "All RecordIDs"
    ''' <summary>
    ''' Replaces the caller's list with the ids of every row in the list, whatever is selected.
    ''' Returns True on success and False on an exception.
    ''' </summary>
    Public Function GetSearchResultsRecordIDList(ByRef GuidList As List(Of Guid)) As Boolean Implements I_frmListView.GetSearchResultsRecordIDList
        Try
            ' Clearing first means the result holds only the current rows.
            GuidList.Clear()
            Dim lvwItem As ListViewItem
            For Each lvwItem In lstListView.Items

                GuidList.Add(clsMain.StringToGuid(lvwItem.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))

            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordsIDList", , True, m_ILogError, ex)
            Return False
        End Try
    End Function
#End Region
#End Region

#Region "User-SearchColumn-Options"
    'Description: Die abgelegte Spaltenreihenfolge lesen, ausgeben und ablegen
    Private Sub SetColumnOrder()
        ' Applies the stored column order, then the stored widths. Both are read from the
        ' logged-in user, and a value that is not a number makes CInt throw. That ends the method
        ' in the Catch block, so any widths not yet set keep their designer values.
        Try
            ' Identity order used when the user has no stored order yet.
            Dim str_listview_column As String() = New String() {"0", "1", "2", _
                                                                "3", "4", "5", _
                                                                "6", "7", "8"}
            If m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Order <> "" Then
                ' A stored string such as "2;0;1;3;4;5;6;7;8" puts column 2 in the first display
                ' position.
                str_listview_column = Split(m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Order, ";")
            End If
            'First Column to view
            Dim int_listview_column0 As Integer
            ' Each position is read only if the split produced that many entries. Missing
            ' positions stay 0, so a stored "1;0" gives {1,0,0,0,0,0,0,0,0}.
            If str_listview_column.GetUpperBound(0) >= 0 Then
                int_listview_column0 = CInt(str_listview_column(0))
            End If

            'Second Column to view
            Dim int_listview_column1 As Integer
            If str_listview_column.GetUpperBound(0) >= 1 Then
                int_listview_column1 = CInt(str_listview_column(1))
            End If

            'Third Column to view
            Dim int_listview_column2 As Integer
            If str_listview_column.GetUpperBound(0) >= 2 Then
                int_listview_column2 = CInt(str_listview_column(2))
            End If

            'Fourth Column to view
            Dim int_listview_column3 As Integer
            If str_listview_column.GetUpperBound(0) >= 3 Then
                int_listview_column3 = CInt(str_listview_column(3))
            End If

            'Fifth Column to view
            Dim int_listview_column4 As Integer
            If str_listview_column.GetUpperBound(0) >= 4 Then
                int_listview_column4 = CInt(str_listview_column(4))
            End If

            'Sixth Column to view
            Dim int_listview_column5 As Integer
            If str_listview_column.GetUpperBound(0) >= 5 Then
                int_listview_column5 = CInt(str_listview_column(5))
            End If

            'Seventh Column view
            Dim int_listview_column6 As Integer
            If str_listview_column.GetUpperBound(0) >= 6 Then
                int_listview_column6 = CInt(str_listview_column(6))
            End If

            'Eighth Column view
            Dim int_listview_column7 As Integer
            If str_listview_column.GetUpperBound(0) >= 7 Then
                int_listview_column7 = CInt(str_listview_column(7))
            End If

            'Nineth Column view
            Dim int_listview_column8 As Integer
            If str_listview_column.GetUpperBound(0) >= 8 Then
                int_listview_column8 = CInt(str_listview_column(8))
            End If

            ' Always nine entries, one per display position, in the format LVM_SETCOLUMNORDERARRAY
            ' expects.
            Dim listview_new_indices As Integer() = New Integer() {int_listview_column0, int_listview_column1, int_listview_column2, _
                                                                   int_listview_column3, int_listview_column4, int_listview_column5, _
                                                                   int_listview_column6, int_listview_column7, int_listview_column8}

            Dim nrColumns As Integer = lstListView.Columns.Count
            ' The current column count is passed as the array length, so it is tied to the nine
            ' entries built above.
            SendMessage(lstListView.Handle, LVM_SETCOLUMNORDERARRAY, nrColumns, listview_new_indices)

            ' Repaints so the reordered headers show immediately.
            lstListView.Refresh()

            'Lese aus Visual Basic die Column Widht of the Search ListView
            'Wenn die Column Width noch leer ist oder es eine Version vor 1.3.0.1 ist
            If Not m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Width = "" Then
                ' Widths are applied by position in the header order that SetSearchColumnOptions
                ' writes. A stored "120;80" sets only the RecordID and RecordType widths and
                ' leaves the rest unchanged.
                Dim str_listview_width As String() = Split(m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Width, ";")
                'First Column width
                If str_listview_width.GetUpperBound(0) >= 0 Then
                    lchRecordID.Width = CInt(str_listview_width(0))
                End If

                'Second Column width
                If str_listview_width.GetUpperBound(0) >= 1 Then
                    lchRecordType.Width = CInt(str_listview_width(1))
                End If

                'Third Column width
                If str_listview_width.GetUpperBound(0) >= 2 Then
                    lchTitle.Width = CInt(str_listview_width(2))
                End If

                'Fourth Column width
                If str_listview_width.GetUpperBound(0) >= 3 Then
                    lchViewRecordType.Width = CInt(str_listview_width(3))
                End If

                'Fifth Column width
                If str_listview_width.GetUpperBound(0) >= 4 Then
                    lchFullPath.Width = CInt(str_listview_width(4))
                End If

                'Sixth Column width
                If str_listview_width.GetUpperBound(0) >= 5 Then
                    lchUserName.Width = CInt(str_listview_width(5))
                End If

                'Seventh Column width
                If str_listview_width.GetUpperBound(0) >= 6 Then
                    lchInsertDate.Width = CInt(str_listview_width(6))
                End If

                'Eighth Column width
                If str_listview_width.GetUpperBound(0) >= 7 Then
                    lchModifiedBy.Width = CInt(str_listview_width(7))
                End If

                'Nineth Column width
                If str_listview_width.GetUpperBound(0) >= 8 Then
                    lchModifiedDate.Width = CInt(str_listview_width(8))
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetColumnOrder", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the semicolon-separated order string from the array returned by the list view and
    ''' stores it on the logged-in user. For example, {2,0,1} gives "2;0;1".
    ''' </summary>
    Private Sub ShowOrder(ByVal colOrder As Integer())
        Try
            Dim i As Integer
            Dim strColumnOrder As String = ""
            For i = 0 To colOrder.Length - 1
                ' Only the first entry is written without a leading separator.
                If strColumnOrder = "" Then
                    strColumnOrder = Me.lstListView.Columns.Item(colOrder(i)).Index.ToString
                Else
                    strColumnOrder += ";" & Me.lstListView.Columns.Item(colOrder(i)).Index.ToString
                End If
            Next
            ' This is the value SetColumnOrder splits on the next form load.
            m_IDBSystem.LogedInUser.TS_User_Design_Search_Column_Order = strColumnOrder
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowOrder", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "clsListviewColumSort"
    ' Handles clicks to columns for column sorting.
    Private Sub lstListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstListView.ColumnClick
        Try
            ' Only a non-null event argument is handled.
            If Not e Is Nothing Then
                If e.Column = m_lvwColumnSorter.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If (m_lvwColumnSorter.Order = SortOrder.Ascending) Then
                        m_lvwColumnSorter.Order = SortOrder.Descending
                    Else
                        m_lvwColumnSorter.Order = SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    m_lvwColumnSorter.SortColumn = e.Column
                    m_lvwColumnSorter.Order = SortOrder.Ascending
                End If
                'Perform the sort with these new sort options.
                Me.lstListView.Sort()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_ColumnClick", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Open Selected Record"
    ''' <summary>
    ''' A left click with exactly one row selected opens that record through the main form, passing
    ''' id, type and title. A right click with at least one row selected asks the main form for the
    ''' list's popup menu.
    ''' </summary>
    Private Sub lstListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstListView.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If lstListView.SelectedItems.Count = 1 Then
                    m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)
                End If
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If lstListView.SelectedItems.Count > 0 Then
                    m_IfrmMain.ShowPopUpListview()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_MouseClick", , True, m_ILogError, ex)
            ' Resets the tree view's flag after a failure, keeping it in the same state the
            ' double-click and Enter paths leave it in.
            m_IfrmTreeView.SelectAfterExpand = True
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a single selected row expands the tree view down to that record instead of
    ''' opening it.
    ''' </summary>
    Private Sub lstListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstListView.DoubleClick
        Try
            If lstListView.SelectedItems.Count = 1 Then
                Dim lvwItem As ListViewItem = lstListView.SelectedItems(0)
                ' The flag is turned off only for the ExpandTreeOfRecord call and turned back on
                ' right after.
                m_IfrmTreeView.SelectAfterExpand = False
                m_IfrmTreeView.ExpandTreeOfRecord(clsMain.StringToGuid(lvwItem.SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))
                m_IfrmTreeView.SelectAfterExpand = True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_MouseClick", , True, m_ILogError, ex)
            ' Restores the flag even when expanding fails, so it is not left off.
            m_IfrmTreeView.SelectAfterExpand = True
        End Try
    End Sub

    ''' <summary>
    ''' Only Shift is tracked on key down; all other keys are handled in KeyUp.
    ''' </summary>
    Private Sub lstListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.ShiftKey
                    m_bShiftKeyPressed = True
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_KeyDown", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Which key acts depends on the user option TS_User_Option_ShowRecordAfterEnterPressed. With
    ''' it off, Up and Down open the newly selected record and Enter expands the tree to it. With it
    ''' on, only a plain Enter opens the record. The keys after that branch act with any selection.
    ''' </summary>
    Private Sub lstListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyUp
        Try
            If lstListView.SelectedItems.Count = 1 Then
                ' Key up is used so that the selection has already moved to the new row when Up or
                ' Down is released.
                If m_IDBSystem.LogedInUser.TS_User_Option_ShowRecordAfterEnterPressed = False Then
                    'Bei der Option OHNE Enter:
                    If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                        m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)

                    End If
                    If e.KeyCode = Keys.Enter Then
                        ' The same flag handling as the double-click path.
                        m_IfrmTreeView.SelectAfterExpand = False
                        m_IfrmTreeView.ExpandTreeOfRecord(clsMain.StringToGuid(lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))
                        m_IfrmTreeView.SelectAfterExpand = True
                    End If
                Else
                    'Bei der Option MIT Enter:
                    If e.KeyData = Keys.Enter Then
                        ' KeyData includes modifier keys, so in this mode Shift+Enter or
                        ' Ctrl+Enter do not open the record.
                        m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, lstListView.SelectedItems(0).SubItems.Item(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)
                    End If
                End If
            End If

            ' These keys are handled whatever the selection count.
            Select Case e.KeyCode
                Case Keys.Delete
                    ' Delete is passed to the main form's menu handler as command 1104.
                    m_IfrmMain.ExecuteMenue(1104)
                Case Keys.F10
                    ' Shift+F10 only counts when Shift went down while the list had focus, because
                    ' only then did KeyDown set the flag.
                    If m_bShiftKeyPressed = True Then
                        m_IfrmMain.ShowPopUpListview()
                    End If
                Case Keys.ShiftKey
                    ' Releasing Shift ends the Shift+F10 window.
                    m_bShiftKeyPressed = False
                Case Keys.Tab
                    ' Tab hands focus back to the main form instead of moving within this form.
                    m_IfrmMain.SetFocusToFrmMain()
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_KeyUp", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Drag And Drop"
    Private Sub lstListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstListView.DragEnter
        Try
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_DragEnter", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstListView.ItemDrag
        Try
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_ItemDrag", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstListView.DragDrop
    End Sub
#End Region

#Region "Selectionchanged"
    Private Sub lstListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstListView.SelectedIndexChanged
        Try
            ' Tells the main form that the most recent selection happened in this view, using the
            ' value 3.
            m_IfrmMain.LastSelectionDoneIn(3)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ListView1_SelectedIndexChanged", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Cancel Click"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Asks the data layer to stop the operation it is running, such as a search fill.
            m_IDBData.AbortFunction()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstListView_ItemDrag", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
