Namespace View.Forms
''' <summary>
''' This class lists the bookmarked records of the database. It reports the selected ones to the
''' main form and the tree view through I_frmFavorits, and every member logs its exceptions instead
''' of rethrowing them.
''' </summary>
Public Class frmFavorits
    Implements KnowHowDB.View.Interface.I_frmFavorits

    ''' <summary>
    ''' lvwColumnSorter represents a ColumSorter with which the column in the listview can be sorted.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lvwColumnSorter As ch.daltador.utils.Divers.clsListViewColumSorter

    ''' <summary>
    ''' m_ILogError represents the interface to maintain the logging
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    ''' <summary>
    ''' m_ILanguages represent the interface to maintain the languages
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

    ''' <summary>
    '''  m_IDBSystem represents the interface to maintain the database system information
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IDBSystem As KnowHowDB.DB.Common.IDBSystem

    ''' <summary>
    '''  m_IDBData represents the interface to manage the data from the database
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IDBData As KnowHowDB.DB.Common.IDBData

    ''' <summary>
    ''' m_IfrmMain represents the interface to the parent form frmMain
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IfrmMain As KnowHowDB.View.Interface.I_frmMain
    ''' <summary>
    ''' m_IfrmTreeView represents the interface to use the forms treeview
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IfrmTreeView As KnowHowDB.View.Interface.I_frmTreeView

    ''' <summary>
    ''' m_bShiftKeyPressed represents the status of the shiftkey
    ''' </summary>
    ''' <remarks></remarks>
    Private m_bShiftKeyPressed As Boolean = False
    ''' <summary>
    ''' col_LISTVIEW_COLUMN_INDEX_TITLE represents the column index of the actual column in ListView1 of the title of the record
    ''' </summary>
    ''' <remarks></remarks>
    Private Const col_LISTVIEW_COLUMN_INDEX_TITLE As Int16 = 0
    ''' <summary>
    ''' col_LISTVIEW_COLUMN_INDEX_FAVORITID represents the column index of the actual column in ListView1 of the FavoritID of the record
    ''' </summary>
    ''' <remarks></remarks>
    Private Const col_LISTVIEW_COLUMN_INDEX_FAVORITID As Int16 = 1
    ''' <summary>
    ''' col_LISTVIEW_COLUMN_INDEX_RECORDID represents the column index of the actual column in ListView1 of the RecordID of the record
    ''' </summary>
    ''' <remarks></remarks>
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDID As Int16 = 2
    ''' <summary>
    ''' col_LISTVIEW_COLUMN_INDEX_RECORDTYPE represents the column index of the actual column in ListView1 of the RecordType of the record
    ''' </summary>
    ''' <remarks></remarks>
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDTYPE As Int16 = 3


    ''' <summary>
    ''' i_frmTitle and i_lch_TITEL are the indexes of the texts to be translated
    ''' </summary>
    ''' <remarks></remarks>
    Private Const i_frmTitle As Int16 = 0
    ''' <summary>
    ''' These indices are the positions of the translated texts for this form in the language file.
    ''' </summary>
    Private Const i_lch_TITEL As Int16 = 1


    ''' <summary>
    ''' img_ constants represent the position of the image in the imagelist
    ''' </summary>
    ''' <remarks></remarks>
    Private Const img_CATEGORY As Int16 = 0
    ''' <summary>
    ''' These indices must match the image order in ImageList1, which is bound to ListView1 as its
    ''' SmallImageList.
    ''' </summary>
    Private Const img_RECORD As Int16 = 1
    Private Const img_TEMPLATE As Int16 = 2
    Private Const img_LINK_TO_OTHER_RECORD As Int16 = 3

    ''' <summary>
    ''' frmFavorits constructor
    ''' </summary>
    ''' <param name="IDBSystem">IDBSystem represents the interface to maintain the database system information</param>
    ''' <param name="IDBData">IDBData represents the interface to manage the data from the database</param>
    ''' <param name="IfrmMain">IfrmMain represents the interface to the parent form frmMain</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef IDBSystem As KnowHowDB.DB.Common.IDBSystem, _
                   ByRef IDBData As KnowHowDB.DB.Common.IDBData, _
                   ByRef IfrmMain As KnowHowDB.View.Interface.I_frmMain)


        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()
        m_IDBSystem = IDBSystem
        m_IDBData = IDBData
        m_IfrmMain = IfrmMain

        ' Give the form an Icon if an Icon is defined
        If Not (clsMain.ApplicationIcon Is Nothing) Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' FormLoad runs from the constructor rather than a Load event, so the list is filled
        ' before the form is shown. It needs m_IDBData and m_ILanguages to be assigned first.
        FormLoad()

    End Sub

    ''' <summary>
    ''' FormLoad represents the Load event of the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormLoad()
        Try

            SetLanguageText()

            Me.ListView1.Dock = DockStyle.Fill

            ' The sorter must exist before any column click, because ListView1_ColumnClick reads
            ' m_lvwColumnSorter without a check. If an exception occurs before this line, every
            ' column click fails and is logged.
            m_lvwColumnSorter = New ch.daltador.utils.Divers.clsListViewColumSorter("")
            'Assign the ListView1 to the ColumnSorter.
            Me.ListView1.ListViewItemSorter = m_lvwColumnSorter

            'Füllt das lvwFavoriten mit den Einträgen in tbFavorites
            FillFavorits()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)

        End Try
    End Sub

    ''' <summary>
    ''' SetLanguageText represents the function to set the text for the controls in the selected language
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLanguageText()
        Try
            ' The texts are looked up by the form name and the index constants i_frmTitle and
            ' i_lch_TITEL. Renaming the form changes the lookup key.
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frmTitle)
            lchTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_TITEL)
            Me.Refresh()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)

        End Try
    End Sub

    ''' <summary>
    ''' FillFavorits represents the function to clear the Listview and add the items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillFavorits() As Boolean Implements [Interface].I_frmFavorits.FillFavorits
        Dim AllFavorits As List(Of KnowHowDB.Model.DB.modFavorit)
        Try
            AllFavorits = New List(Of KnowHowDB.Model.DB.modFavorit)

            'Alle Zeilen löschen
            Me.ListView1.Items.Clear()

            ' The list is already cleared at this point. If GetFavorites reports failure, the view
            ' stays empty and the function still returns True. False comes only from an exception.
            If m_IDBData.GetFavorites(AllFavorits) Then
                For Each Favorit As KnowHowDB.Model.DB.modFavorit In AllFavorits
                    Dim itmFav As New ListViewItem(Favorit.Title)

                    ' The sub-items must be added in this order. Item text is column 0 (Title),
                    ' and the next three land at indices 1, 2 and 3, which
                    ' col_LISTVIEW_COLUMN_INDEX_FAVORITID, _RECORDID and _RECORDTYPE read back.
                    ' These constants follow the order of Columns.AddRange, not the DisplayIndex
                    ' set in the designer.
                    itmFav.SubItems.Add(Favorit.FavoritID.ToString)
                    itmFav.SubItems.Add(Favorit.RecordID.ToString)
                    itmFav.SubItems.Add(Favorit.RecordType)

                    ' A RecordType other than "c", "k", "l" or "t" leaves ImageIndex at its
                    ' default of -1, so the row is shown without an icon.
                    Select Case Favorit.RecordType
                        Case "c"
                            itmFav.ImageIndex = img_CATEGORY
                        Case "k"
                            itmFav.ImageIndex = img_RECORD
                        Case "l"
                            itmFav.ImageIndex = img_LINK_TO_OTHER_RECORD
                        Case "t"
                            itmFav.ImageIndex = img_TEMPLATE
                    End Select

                    Me.ListView1.Items.Add(itmFav)


                Next
            End If

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FillFavorits", , True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' PutTreeViewInterface represents the function to put the treeview to use in this form
    ''' </summary>
    ''' <param name="I_frmTreeView">I_frmTreeView represents the interface to use the forms treeview</param>
    ''' <remarks></remarks>
    Public Sub PutTreeViewInterface(ByRef I_frmTreeView As KnowHowDB.View.Interface.I_frmTreeView) Implements [Interface].I_frmFavorits.PutTreeViewInterface
        Try
            ' Initialize the treeview interface
            m_IfrmTreeView = I_frmTreeView

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "PutTreeViewInterface", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' GetAmountOfSelectedItems represents the function to get the amount of selected items in the listview
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAmountOfSelectedItems() As Integer Implements [Interface].I_frmFavorits.GetAmountOfSelectedItems
        Try

            Return ListView1.SelectedItems.Count

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetAmountOfSelectedItems", , True, m_ILogError, ex)
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' GetSelectedRecordID represents the function to get the ID of the selected record
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedRecordID() As System.Guid Implements [Interface].I_frmFavorits.GetSelectedRecordID
        Dim guidEmpty As New System.Guid
        Try
            ' A record ID is returned only when exactly one row is selected. With none or several
            ' selected, an empty Guid is returned.
            If ListView1.SelectedItems.Count = 1 Then
                Return clsMain.StringToGuid(ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text)
            Else
                Return guidEmpty
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordID", , True, m_ILogError, ex)
            Return guidEmpty
        End Try
    End Function

    ''' <summary>
    ''' GetSelectedRecordType represents the function to get the type of the selected record
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedRecordType() As String Implements [Interface].I_frmFavorits.GetSelectedRecordType
        Try
            ' As with GetSelectedRecordID, a type is returned only for exactly one selected row.
            ' Otherwise the result is an empty string.
            If ListView1.SelectedItems.Count = 1 Then
                Return ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text
            Else
                Return ""
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordType", , True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetSelectedRecordTitle represents the function to get the titel/title of the selected record
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedRecordTitle() As String Implements [Interface].I_frmFavorits.GetSelectedRecordTitle
        Try
            If ListView1.SelectedItems.Count = 1 Then
                Return ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_TITLE).Text
            Else
                Return ""
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetSelectedRecordTitle", , True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetSelectedItems represents the function to get the selected records and add it to the list of KnowHowItemsShort
    ''' </summary>
    ''' <param name="KnowHowItemsShortList">KnowHowItemsShortList represent the list of KnowHowItemsShort</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedItems(ByRef KnowHowItemsShortList As List(Of KnowHowDB.Model.DB.modKnowHowItemShort)) As Boolean Implements [Interface].I_frmFavorits.GetSelectedItems

        Dim SelectedItems As System.Windows.Forms.ListViewItem
        Dim KnowHowItemShort As KnowHowDB.Model.DB.modKnowHowItemShort
        Try
            ' Items are appended to the caller's list, which is not cleared first. If an exception
            ' occurs partway through, the items added so far stay in the list and the function
            ' returns False.
            For Each SelectedItems In ListView1.SelectedItems

                KnowHowItemShort = New KnowHowDB.Model.DB.modKnowHowItemShort()
                With KnowHowItemShort

                    .RecordID = clsMain.StringToGuid(SelectedItems.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text)
                    .RecordType = SelectedItems.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text

                End With

                KnowHowItemsShortList.Add(KnowHowItemShort)

            Next

            Return True

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetSelectedItems", , True, m_ILogError, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' RemoveSelectedItems represents the function to remove the selected favorits from the database and Listview
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveSelectedItems() Implements [Interface].I_frmFavorits.RemoveSelectedItems

        Dim itmSelected As System.Windows.Forms.ListViewItem
        Dim GUIDs As List(Of System.Guid)
        Try
            If Me.ListView1.SelectedItems.Count > 0 Then
                GUIDs = New List(Of System.Guid)

                For Each itmSelected In ListView1.SelectedItems

                    ' The FavoritID is collected, not the RecordID, so only the favourite row is
                    ' removed from the database and the record itself stays untouched.
                    GUIDs.Add(clsMain.StringToGuid(itmSelected.SubItems(col_LISTVIEW_COLUMN_INDEX_FAVORITID).Text))

                Next

                m_IDBData.RemoveFavorits(GUIDs)

                ' The list is rebuilt from the database instead of removing the selected items
                ' locally. The view therefore shows what RemoveFavorits actually left, and its
                ' return value is not checked here.
                FillFavorits()

            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "RemoveSelectedItems", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' RemoveSelection represents the function to remove the selection
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveSelection() Implements [Interface].I_frmFavorits.RemoveSelection
        Try
            Me.ListView1.SelectedItems.Clear()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "RemoveSelection", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' ListView1_ColumnClick represents the ColumnClick event for the ListView1
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Try
            If Not e Is Nothing Then
                ' Determine if clicked column is already the column that is 
                ' being sorted.
                If e.Column = m_lvwColumnSorter.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If m_lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                        m_lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
                    Else
                        m_lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to
                    ' ascending.
                    m_lvwColumnSorter.SortColumn = e.Column
                    m_lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
                End If

                ' Perform the sort with these new sort options.
                Me.ListView1.Sort()
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_ColumnClick", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' ListView1_KeyDown represents the KeyDown event of the listview to get all keys
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        Try
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.ShiftKey
                    ' Shift is recorded here because the KeyUp event for F10 carries no memory of
                    ' earlier keys. See the Shift+F10 handling in ListView1_KeyUp.
                    m_bShiftKeyPressed = True
            End Select
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_KeyDown", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' ListView1_KeyUp represent the KeyUp event of the listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp
        Try
            If Me.ListView1.SelectedItems.Count = 1 Then
                If Not m_IDBSystem.LogedInUser.TS_User_Option_ShowRecordAfterEnterPressed Then
                    ' If the user option is off, moving with the arrow keys opens each record as
                    ' it is reached, and Return only reveals it in the tree.
                    If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                        m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)
                    End If

                    If e.KeyCode = Keys.Return Then
                        ' The tree is expanded to the record without selecting it. The flag is set
                        ' back to True afterwards so that other callers of ExpandTreeOfRecord keep
                        ' selecting.
                        m_IfrmTreeView.SelectAfterExpand = False
                        ' m_IfrmTreeView is Nothing until PutTreeViewInterface has been called.
                        ' Before that, Return and double-click end in the Catch block and are only
                        ' logged.
                        m_IfrmTreeView.ExpandTreeOfRecord(clsMain.StringToGuid(ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))
                        m_IfrmTreeView.SelectAfterExpand = True
                    End If
                Else
                    ' This branch compares KeyData, not KeyCode, so Enter with a modifier such as
                    ' Shift or Ctrl does not open the record. Keys.Enter and Keys.Return are the
                    ' same value.
                    If e.KeyData = Keys.Enter Then
                        m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, ListView1.SelectedItems(0).SubItems(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)
                    End If
                End If

            End If

            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.F5
                    FillFavorits()

                Case System.Windows.Forms.Keys.Delete
                    ' Delete removes the selected favourites immediately, with no confirmation
                    ' step in this form.
                    RemoveSelectedItems()

                Case System.Windows.Forms.Keys.ShiftKey
                    m_bShiftKeyPressed = False

                Case System.Windows.Forms.Keys.F10
                    ' Shift+F10 opens the context menu. The flag is set in KeyDown and cleared
                    ' when Shift comes up, so F10 has to be released while Shift is still held
                    ' down.
                    If m_bShiftKeyPressed Then
                        m_IfrmMain.ShowPopUpFavorits()
                    End If

                Case System.Windows.Forms.Keys.Tab
                    ' Tab hands focus back to the main form instead of moving it within this form.
                    m_IfrmMain.SetFocusToFrmMain()

            End Select

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_KeyUp", , True, m_ILogError, ex)

        End Try
    End Sub

    ''' <summary>
    ''' ListView1_MouseClick represents the MouseClick event of the Listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Dim itm As System.Windows.Forms.ListViewItem
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' A left click opens a record only when exactly one row is selected. A click that
                ' extends a multi-selection opens nothing.
                If ListView1.SelectedItems.Count = 1 Then
                    itm = ListView1.SelectedItems(0)
                    m_IfrmMain.OpenSelectedRecord(clsMain.StringToGuid(itm.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text), itm.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDTYPE).Text, itm.SubItems(col_LISTVIEW_COLUMN_INDEX_TITLE).Text, True, True, True)
                End If
            End If

            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' A right click shows the menu only when something is selected, so clicking empty
                ' space with no selection does nothing.
                If ListView1.SelectedItems.Count > 0 Then
                    m_IfrmMain.ShowPopUpFavorits()
                End If
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_MouseClick", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' ListView1_MouseDoubleClick represents the MouseDoubleClick event of Listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Try
            If ListView1.SelectedItems.Count = 1 Then
                Dim itm As System.Windows.Forms.ListViewItem
                itm = ListView1.SelectedItems(0)
                m_IfrmTreeView.SelectAfterExpand = False
                m_IfrmTreeView.ExpandTreeOfRecord(clsMain.StringToGuid(itm.SubItems(col_LISTVIEW_COLUMN_INDEX_RECORDID).Text))
                m_IfrmTreeView.SelectAfterExpand = True
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_MouseDoubleClick", , True, m_ILogError, ex)
        End Try
    End Sub
 
    ''' <summary>
    ''' ListView1_SelectedIndexChanged represents the SelectedIndexChanged event of the listview to put the lch_recordType (last selection done in forms properties)   for the actual item in the ListView
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            ' This tells the main form that the most recent selection was made in the favourites
            ' list, so that shared commands act on this list.
            m_IfrmMain.LastSelectionDoneIn(enum_ToDo.lch_Favoriten)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_SelectedIndexChanged", , True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
