' Shows and drives the application's tree pane: a WinForms TreeView with a workspace root and a
' recycle-bin root, filled from an IDBData source. A node's children are loaded only when it is
' about to expand, because BeforeExpand calls FillNodes. Many methods find nodes through
' SearchNode, which writes its result into the shared field m_nodeSearchNode, so each caller
' clears that field, searches, and reads it back before another search overwrites it. FillTreeView
' rebuilds the whole tree and then replays the node IDs that AfterExpand and AfterCollapse
' recorded, so open categories and the active record come back after a reload. Clicks, keys, label
' edits and drops are mostly handed to the main form through I_frmMain, while this form keeps the
' displayed nodes in step.
Imports KnowHowDB.Model.DB
Imports KnowHowDB.DB.Common

Imports KnowHowDB.View.Interface

Imports ch.daltador.utils.Xml
Imports ch.daltador.utils.Log

Imports System.ComponentModel

Namespace View.Forms
Public Class frmTreeView
    Implements I_frmTreeView

#Region "Declarations"

    ''' <summary>
    ''' Log and language services; the constructor sets both from their GetInstance singletons
    ''' before FormLoad uses them.
    ''' </summary>
    Private m_ILogError As [Error].ILogError
    Private m_ILanguages As Languages.ILanguages

    ''' <summary>
    ''' Data sources passed in by the constructor: m_IDBSystem supplies the logged-in user's options
    ''' (read in KeyUp), and m_IDBData does every load, rename, recycle and authorization call.
    ''' </summary>
    Private m_IDBSystem As IDBSystem
    Private m_IDBData As IDBData

    ''' <summary>
    ''' Main-form interface that receives record opening, menu commands, pop-up menus and
    ''' drag-and-drop work; m_IfrmSearch is only stored by PutSearchInterface.
    ''' </summary>
    Private m_IfrmMain As I_frmMain
    Private m_IfrmSearch As I_frmSearch

    ''' <summary>
    ''' Numeric text IDs passed together with Me.Name to GetLanguageText; they select entries in the
    ''' language source and carry no other meaning here.
    ''' </summary>
    Private Const i_node_WORKSPACE As Int16 = 1
    Private Const i_node_RECYCLE_BIN As Int16 = 2

    Private Const i_msg_ERROR_DURING_FILL_TREEVIEW As Int16 = 3
    Private Const i_lbl_LOADTREEVIEW As Int16 = 4

    Private Const i_cmd_CANCEL As Int16 = 5

    Private Const i_msg_NO_AUTHORIZATION_FOR_DRAG_ID As Int16 = 6
    Private Const i_msg_RECORD_NOT_FOUND As Int16 = 7

    Private Const i_msg_FOLLOWING_DROPS_FAILD As Int16 = 8
    Private Const i_msg_XXX_DROPS_FAILD As Int16 = 9

    ''' <summary>
    ''' Root nodes kept across fills so other methods can reach them without searching; FillTreeView
    ''' replaces them on each successful GetWorkspace.
    ''' </summary>
    Private m_KnowHowRecords As Dictionary(Of Guid, modKnowHowItem)
    Private m_nodeWorkspace As modTreeNode
    Private m_nodeRecycleBin As modTreeNode
    ''' <summary>
    ''' Result slot shared by every caller of SearchNode. SearchNode only writes it on a match, so
    ''' each caller sets it to Nothing first; otherwise a result from an earlier search would look
    ''' like a hit.
    ''' </summary>
    Private m_nodeSearchNode As modTreeNode

    ''' <summary>
    ''' Record IDs of nodes that are currently expanded, in the order they were expanded.
    ''' AfterExpand adds and AfterCollapse removes them, and FillTreeView re-expands them after
    ''' rebuilding the tree.
    ''' </summary>
    Private m_ExpandedTreenodeList As List(Of Guid)

    Private m_bIsSearchingRightNow As Boolean = False
    Private m_bAbortFunction As Boolean = False
    ''' <summary>
    ''' When True, BeforeExpand reloads the expanding node's children from the database.
    ''' </summary>
    Private m_bFillBeforeExpand As Boolean = True

    ''' <summary>
    ''' Modifier state tracked by the key handlers, because KeyUp and KeyDown for other keys read
    ''' these flags instead of the event's own modifier properties.
    ''' </summary>
    Private m_bShiftKeyPressed As Boolean = False
    Private m_bControlKeyPressed As Boolean = False

    ''' <summary>
    ''' Read by AfterExpand: when True, a node that has just expanded also becomes the selected
    ''' node, which raises AfterSelect.
    ''' </summary>
    Private m_bSelectAfterExpand As Boolean = True

    ''' <summary>
    ''' Indexes into the tree's image list; categories show a different image while selected.
    ''' </summary>
    Private Const img_WORKSPACE As Int16 = 0        '//Baum image index for workspace
    Private Const img_RECYLE_BIN As Int16 = 1       '//Baum image index for trash
    Private Const img_CATEGORY_CLOSE As Int16 = 2   '//Baum image index for close category
    Private Const img_CATEGORY_OPEN As Int16 = 3    '//Baum image index for open category
    Private Const img_RECORD As Int16 = 4           '//Baum image index for record
    Private Const img_TEMPLATE As Int16 = 5         '//Baum image index for template
    Private Const img_LINK_TO_OTHER_RECORD As Int16 = 6 '//Baum image index for link

    ''' <summary>
    ''' Bit 8 of DragEventArgs.KeyState is set while the Ctrl key is held; DragEnter tests it to
    ''' choose between copying and moving.
    ''' </summary>
    Private Const CtrlMask As Byte = 8

#End Region

#Region "Constructors"

    ''' <summary>
    ''' IDBSystem and IfrmMain are kept by reference in fields; nothing is loaded here, so
    ''' FillTreeView has to be called separately before the tree shows any data.
    ''' </summary>
    Sub New(ByRef IDBSystem As IDBSystem, ByVal IDBData As IDBData, ByRef IfrmMain As I_frmMain)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Both services must be set before FormLoad runs, because SetLanguageText reads
        ' m_ILanguages.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()

        m_IDBSystem = IDBSystem
        m_IDBData = IDBData

        m_IfrmMain = IfrmMain

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' Runs last so that every field it relies on is already assigned.
        Call FormLoad()

     End Sub

#End Region

#Region "Private Functions/Subs"

    ''' <summary>
    ''' One-time setup: language texts, docking, and the expanded-ID list. Exceptions are logged,
    ''' not rethrown, so the form still opens.
    ''' </summary>
    Private Sub FormLoad()

        Try

            Call SetLanguageText()

            trvTreeView.Dock = DockStyle.Fill

            ' Must exist before any node expands, because AfterExpand, AfterCollapse and
            ' FillTreeView use this list without checking it for Nothing.
            m_ExpandedTreenodeList = New List(Of Guid)

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "FormLoad", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Texts come from the language source keyed by the form name plus the i_* constants, so
    ''' renaming the form changes which entries are found.
    ''' </summary>
    Private Sub SetLanguageText()

        Try

            lblLoadTreeView.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_LOADTREEVIEW)
            cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)

            Me.Refresh()

        Catch exp As Exception
            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SetLanguageText", "", _
                True, m_ILogError, exp)
        End Try

    End Sub

#End Region

#Region "Public Functions/Subs"

    ''' <summary>
    ''' Rebuilds the tree from scratch: both roots, the workspace children, the recycle bin, the
    ''' saved expansion state and, finally, the active record's selection. BeginUpdate suppresses
    ''' redrawing until EndUpdate, which runs on both the normal and the exception path.
    ''' </summary>
    Public Sub FillTreeView() Implements I_frmTreeView.FillTreeView

        Try

            trvTreeView.BeginUpdate()
            
            ' Turns lazy loading on, so every Expand below fills the node's children from the
            ' database.
            m_bFillBeforeExpand = True
            trvTreeView.Nodes.Clear()

            '//Fill main nodes
            Dim KnowHowItem As KnowHowDB.Model.DB.modKnowHowItem
            ' GetWorkspace fills this dictionary; only the items whose RecordType is "d" or "r"
            ' are used, to build the two root nodes.
            Dim KnowHowRecords As Dictionary(Of Guid, modKnowHowItem) = New Dictionary(Of Guid, modKnowHowItem)

            If m_IDBData.GetWorkspace(KnowHowRecords) = True Then

                For Each KnowHowItem In KnowHowRecords.Values

                    ' An item of type "d" becomes the workspace root. If several such items were
                    ' returned, the last one in the enumeration order would be kept.
                    If KnowHowItem.RecordType = "d" Then

                        m_nodeWorkspace = New modTreeNode
                        m_nodeWorkspace.RecordID = KnowHowItem.RecordID
                        m_nodeWorkspace.RecordType = "d"
                        m_nodeWorkspace.Text = m_ILanguages.GetLanguageText(Me.Name, i_node_WORKSPACE)
                        m_nodeWorkspace.ImageIndex = img_WORKSPACE
                        m_nodeWorkspace.SelectedImageIndex = img_WORKSPACE

                    End If

                    ' An item of type "r" becomes the recycle-bin root. Like the workspace node,
                    ' the field keeps its previous node when no matching item is returned.
                    If KnowHowItem.RecordType = "r" Then

                        m_nodeRecycleBin = New modTreeNode
                        m_nodeRecycleBin.RecordID = KnowHowItem.RecordID
                        m_nodeRecycleBin.RecordType = "r"
                        m_nodeRecycleBin.Text = m_ILanguages.GetLanguageText(Me.Name, i_node_RECYCLE_BIN)
                        m_nodeRecycleBin.ImageIndex = img_RECYLE_BIN
                        m_nodeRecycleBin.SelectedImageIndex = img_RECYLE_BIN

                    End If

                Next

            End If

            '//Fill main nodes to TreeView
            trvTreeView.Nodes.Add(m_nodeWorkspace)

            '//Fill child nodes to workspace
            If m_IDBData.FillNodes(m_nodeWorkspace, trvTreeView, False) = True Then

                '//Expand workspace

                m_nodeWorkspace.Expand()

                '//add RecycleBin to treeview
                trvTreeView.Nodes.Add(m_nodeRecycleBin)
                ' The recycle bin gets its children here and not from BeforeExpand, which skips
                ' nodes of type "r".
                Call FillRecyledBin()


                '//Reexpand nodes if were expanded and refresh after update
                Dim ExpandedNodeID As Guid

                ' Replays the saved expansion. Because each Expand runs BeforeExpand, the children
                ' of a re-expanded category are loaded before later IDs are searched, so a nested
                ' category is only found if its parent was expanded earlier in the list. The IDs
                ' are already in the list, so AfterExpand's Contains check prevents it from adding
                ' them again while this loop runs.
                For Each ExpandedNodeID In m_ExpandedTreenodeList

                    m_nodeSearchNode = Nothing
                    SearchNode(trvTreeView.Nodes, ExpandedNodeID)

                    If m_nodeSearchNode Is Nothing = False Then

                        ' IDs of other record types are skipped, because only these types stand
                        ' for containers in this tree.
                        If m_nodeSearchNode.RecordType = "c" Or _
                            m_nodeSearchNode.RecordType = "d" Or _
                            m_nodeSearchNode.RecordType = "r" Then

                            '//Expand only categories
                            m_nodeSearchNode.Expand()

                        End If

                    End If

                Next

                '//Select node if available
                If Not m_IDBData Is Nothing Then

                    ' Reselects the record that the data layer marks as active, unless it is empty
                    ' or deleted. SelectNode is called with False, so the record is also opened in
                    ' the main form again.
                    If m_IDBData.ActiveRecord Is Nothing = False Then

                        If m_IDBData.ActiveRecord.RecordID <> Guid.Empty Then

                            If m_IDBData.ActiveRecord.RecordIsDeleted = False Then

                                Call SelectNode(m_IDBData.ActiveRecord.RecordID, False)

                            End If

                        End If

                    End If

                End If

            End If

            trvTreeView.EndUpdate()

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "FillTreeView", "", _
                True, m_ILogError, exp)
            trvTreeView.EndUpdate()

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the children of one category already in the tree. It returns False when the category
    ''' node is not loaded, when FillNodes fails or when an exception occurs.
    ''' </summary>
    Public Function FillNodesUnderCategoryID(ByVal guidRecordID As Guid) As Boolean Implements I_frmTreeView.FillNodesUnderCategoryID

        Try

            m_nodeSearchNode = Nothing
            SearchNode(trvTreeView.Nodes, guidRecordID)

            If Not m_nodeSearchNode Is Nothing Then

                If m_IDBData.FillNodes(m_nodeSearchNode, trvTreeView, False) Then
                    Return True
                Else
                    Return False
                End If

            Else

                Return False

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "FillNodesUnderCategoryID", "", _
                True, m_ILogError, exp)
            FillNodesUnderCategoryID = False

        End Try


    End Function

    ''' <summary>
    ''' Adds one node for a record that was just created, without reloading the tree. If the
    ''' category ID is empty or its node is not loaded, the node goes under the workspace. The icon
    ''' depends on the record type, and types outside c, k, l and t keep the node's default image
    ''' index.
    ''' </summary>
    Public Function InsertNode(ByVal guidRecordID As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByVal sTitle As String, ByVal sFullPath As String, ByVal bSetFocusToNodeAfterInsert As Boolean) As Boolean Implements I_frmTreeView.InsertNode

        Try

            Dim nodeNewNode As modTreeNode = New modTreeNode

            ' Switches the main form to the tree pane before the node is added, so the focus and
            ' selection below act on a visible pane.
            Call m_IfrmMain.ActivatePane(2)

            nodeNewNode.RecordID = guidRecordID
            nodeNewNode.Text = sTitle
            nodeNewNode.RecordType = sRecordType

            '//Set node icon
            Select Case sRecordType

                Case "c"    '//Category
                    nodeNewNode.ImageIndex = img_CATEGORY_CLOSE
                    nodeNewNode.SelectedImageIndex = img_CATEGORY_OPEN

                Case "k"    '//Record
                    nodeNewNode.ImageIndex = img_RECORD
                    nodeNewNode.SelectedImageIndex = img_RECORD

                Case "l"    '//Hyperlink 
                        nodeNewNode.ImageIndex = img_LINK_TO_OTHER_RECORD
                        nodeNewNode.SelectedImageIndex = img_LINK_TO_OTHER_RECORD

                Case "t"    '//Template
                    nodeNewNode.ImageIndex = img_TEMPLATE
                    nodeNewNode.SelectedImageIndex = img_TEMPLATE

            End Select

            '//Insert node
            If guidCategoryID = Guid.Empty Then

                '//Node created from workspace 
                m_nodeWorkspace.Nodes.Add(nodeNewNode)

            Else

                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, guidCategoryID)

                If m_nodeSearchNode Is Nothing Then

                    '//Node created from workspace
                    m_nodeWorkspace.Nodes.Add(nodeNewNode)

                Else

                    m_nodeSearchNode.Nodes.Add(nodeNewNode)

                End If

            End If

            ' After the parent has expanded and reloaded, the node added above may no longer be in
            ' the tree. For that reason the record is looked up again by its ID, and DoEvents lets
            ' the tree process the expansion before the search.
            If bSetFocusToNodeAfterInsert = True Then

                '//Set focus to record after insert
                ' Selecting a node expands its category, which reloads the category's nodes
                ' (BeforeExpand) and drops the node added above; so the category is expanded first
                ' and the loaded node is the one looked up below.
                If Not nodeNewNode.Parent Is Nothing AndAlso Not nodeNewNode.Parent.IsExpanded Then nodeNewNode.Parent.Expand()
                trvTreeView.Focus()

                Application.DoEvents()

                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, nodeNewNode.RecordID)

                If m_nodeSearchNode Is Nothing = False Then

                    trvTreeView.SelectedNode = m_nodeSearchNode

                    Application.DoEvents()

                End If

            End If

            ' Returns True even when the node could not be found again and selected; only an
            ' exception gives False.
            Return True

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "InsertNode", "", _
                True, m_ILogError, exp)
            InsertNode = False

        End Try

    End Function

    ''' <summary>
    ''' Expands the direct parent of a loaded node, which through BeforeExpand reloads that parent's
    ''' children. It leaves m_nodeSearchNode pointing at the node for the given ID, which
    ''' SearchNodeAndBeginEdit relies on.
    ''' </summary>
    Public Sub ExpandParentNode(ByVal guidRecordID As Guid) Implements I_frmTreeView.ExpandParentNode

        Try

            m_nodeSearchNode = Nothing
            SearchNode(trvTreeView.Nodes, guidRecordID)

            If Not m_nodeSearchNode Is Nothing Then

                If Not m_nodeSearchNode.Parent Is Nothing Then

                    If m_nodeSearchNode.Parent.IsExpanded = False Then

                        m_nodeSearchNode.Parent.Expand()

                    End If

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "ExpandParentNode", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the selected node's path without its root segment. The path is split at the first
    ''' backslash, which is the TreeView's default path separator. For example,
    ''' "Workspace\Projects\Notes" gives "Projects\Notes", and a root node selected alone gives "".
    ''' </summary>
    Public Function GetSelectedNodeFullPath() As String Implements I_frmTreeView.GetSelectedNodeFullPath

        Try

            Dim nodeActiveNode As modTreeNode
            nodeActiveNode = trvTreeView.SelectedNode

            If nodeActiveNode Is Nothing Then
                Return ""
            End If

            If nodeActiveNode.FullPath Is Nothing Then
                Return ""
            End If

            If InStr(nodeActiveNode.FullPath, "\") > 0 Then
                Return Mid(nodeActiveNode.FullPath, InStr(nodeActiveNode.FullPath, "\") + 1)
            Else
                Return ""
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetSelectedNodeFullPath", "", _
                True, m_ILogError, exp)
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Returns the selected node's record ID, or Guid.Empty when nothing is selected; on an
    ''' exception, Nothing also converts to Guid.Empty for this value type.
    ''' </summary>
    Public Function GetSelectedNodeRecordID() As Guid Implements I_frmTreeView.GetSelectedNodeRecordID

        Try

            Dim nodeActiveNode As modTreeNode
            Dim guidEmptyGuid As Guid

            nodeActiveNode = trvTreeView.SelectedNode

            If nodeActiveNode Is Nothing Then
                Return guidEmptyGuid
            Else
                Return nodeActiveNode.RecordID
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetSelectedNodeRecordID", "", _
                True, m_ILogError, exp)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing instead of an empty string when no node is selected, so callers comparing
    ''' the result need to allow for Nothing.
    ''' </summary>
    Public Function GetSelectedNodeRecordType() As String Implements I_frmTreeView.GetSelectedNodeRecordType

        Try

            Dim nodeActiveNode As modTreeNode
            nodeActiveNode = trvTreeView.SelectedNode

            If nodeActiveNode Is Nothing Then
                Return Nothing
            Else
                Return nodeActiveNode.RecordType
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetSelectedNodeRecordType", "", _
                True, m_ILogError, exp)
            Return Nothing

        End Try

    End Function

    Public Function GetSelectedNodeTitle() As String Implements I_frmTreeView.GetSelectedNodeTitle

        Try

            Dim nodeActiveNode As modTreeNode
            nodeActiveNode = trvTreeView.SelectedNode

            If nodeActiveNode Is Nothing Then
                Return Nothing
            Else
                Return nodeActiveNode.Text
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetSelectedNodeTitle", "", _
                True, m_ILogError, exp)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Starts label editing on the selected node, which raises BeforeLabelEdit, where a root node
    ''' or a refused rename cancels it.
    ''' </summary>
    Public Sub SelectedNode_BeginEdit() Implements I_frmTreeView.SelectedNode_BeginEdit

        Try

            If Not trvTreeView.SelectedNode Is Nothing Then
                If trvTreeView.SelectedNode.IsEditing = False Then
                    trvTreeView.SelectedNode.BeginEdit()
                End If
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SelectedNode_BeginEdit", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' ExpandAll opens the selected node and its descendants; each expansion raises BeforeExpand,
    ''' so children are reloaded from the database along the way. BeginUpdate keeps the control from
    ''' redrawing until all of them have expanded.
    ''' </summary>
    Public Sub SelectedNode_ExpandAllNodesBelow() Implements I_frmTreeView.SelectedNode_ExpandAllNodesBelow

        Try
            If Not trvTreeView.SelectedNode Is Nothing Then
                trvTreeView.BeginUpdate()
                trvTreeView.SelectedNode.ExpandAll()
                trvTreeView.EndUpdate()
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SelectedNode_ExpandAllNodesBelow", "", _
                True, m_ILogError, exp)
            trvTreeView.EndUpdate()

        End Try

    End Sub

    Public Sub SelectedNode_CollapseAllNodesBelow() Implements I_frmTreeView.SelectedNode_CollapseAllNodesBelow

        Try

            If Not trvTreeView.SelectedNode Is Nothing Then
                trvTreeView.SelectedNode.Collapse()
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SelectedNode_CollapseAllNodesBelow", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Only stores the search form's interface for later use.
    ''' </summary>
    Public Sub PutSearchInterface(ByRef IfrmSearch As I_frmSearch) Implements I_frmTreeView.PutSearchInterface

        Try

            m_IfrmSearch = IfrmSearch

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "PutSearchInterface", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Sends the IDs and types of the recycle bin's top-level nodes to the data layer for deletion,
    ''' then rebuilds the tree whether or not that call succeeded. An exception leaves the
    ''' function's default False as the result, and the Finally block restores the cursor on every
    ''' path.
    ''' </summary>
    Public Function EmptyRecycledBin() As Boolean Implements I_frmTreeView.EmptyRecycledBin

        Try

            Dim lstRecycleBin As New List(Of modKnowHowItemShort)

            Me.Cursor = Cursors.WaitCursor

            ' Only the bin's direct children are collected; what happens to their descendants is
            ' left to EmptyRecycledBin in the data layer.
            For Each nNode As modTreeNode In m_nodeRecycleBin.Nodes

                Dim Record As New modKnowHowItemShort
                Record.RecordID = nNode.RecordID
                Record.RecordType = nNode.RecordType
                lstRecycleBin.Add(Record)

            Next

            If m_IDBData.EmptyRecycledBin(lstRecycleBin) = True Then

                '//Fill tree on success
                Call FillTreeView()

                Return True

            Else

                '//Fill tree on error
                Call FillTreeView()

                Return False

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "EmptyRecycledBin", "", _
                True, m_ILogError, exp)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Function

    ''' <summary>
    ''' Changes only the displayed text of a loaded node; the database is updated elsewhere. Returns
    ''' True even if the node is not loaded. Errors are logged under the name
    ''' "PutTitleToActiveNode".
    ''' </summary>
    Public Function UpdateTitle(ByVal sTitle As String, ByVal guidRecordID As Guid) As Boolean Implements I_frmTreeView.UpdateTitle

        Try

            m_nodeSearchNode = Nothing
            SearchNode(trvTreeView.Nodes, guidRecordID)

            If Not m_nodeSearchNode Is Nothing Then
                m_nodeSearchNode.Text = sTitle
            End If

            Return True

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "PutTitleToActiveNode", "", _
                True, m_ILogError, exp)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Selects a record's node, first expanding its category chain if the node is not loaded, and
    ''' opens the record unless bJustSelectAndNotOpen is True. A record missing from the database
    ''' shows a message and returns False. If the node still cannot be found after expanding,
    ''' execution leaves the Try block and the function returns its default False.
    ''' </summary>
    Public Function SelectNode(ByVal guidRecordID As Guid, ByVal bJustSelectAndNotOpen As Boolean) As Boolean Implements I_frmTreeView.SelectNode

        Try

            Dim bIsSearchResult As Boolean = True

            If m_IDBData.CheckIfRecordExist(guidRecordID) = False Then

                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_RECORD_NOT_FOUND), MsgBoxStyle.Information, "KnowHowDB")
                Return False

            End If

            bIsSearchResult = False

            m_nodeSearchNode = Nothing
            SearchNode(trvTreeView.Nodes, guidRecordID)

            ' The node is not loaded yet; expanding its ancestors from the workspace down loads
            ' each level through BeforeExpand, so the second search can find it.
            If m_nodeSearchNode Is Nothing Then

                '//Expand missing path of record
                Call ExpandTreeOfRecord(guidRecordID)

                '//Select Node after expanded
                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, guidRecordID)

                If Not m_nodeSearchNode Is Nothing Then

                    ' DoEvents lets the tree finish processing the expansions and the selection
                    ' before the record is opened in the main form; setting SelectedNode also
                    ' raises AfterSelect.
                    Application.DoEvents()
                    trvTreeView.SelectedNode = m_nodeSearchNode

                    Application.DoEvents()

                    If Not bJustSelectAndNotOpen = True Then
                        '//Open selected record
                        m_IfrmMain.OpenSelectedRecord(m_nodeSearchNode.RecordID, m_nodeSearchNode.RecordType, m_nodeSearchNode.Text, True, True, bIsSearchResult)
                    End If

                    Return True

                End If

            Else

                trvTreeView.Focus()

                Application.DoEvents()

                trvTreeView.SelectedNode = m_nodeSearchNode

                Application.DoEvents()

                If Not bJustSelectAndNotOpen = True Then
                    '//Open selected record
                    m_IfrmMain.OpenSelectedRecord(m_nodeSearchNode.RecordID, m_nodeSearchNode.RecordType, m_nodeSearchNode.Text, True, True, bIsSearchResult)
                End If

                Return True

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SelectNode", "", _
                True, m_ILogError, exp)
            SelectNode = False

        End Try

    End Function

    ''' <summary>
    ''' Like SelectNode, this loads the record's ancestors when needed, but puts the node into label
    ''' editing instead of opening it. BeginEdit raises BeforeLabelEdit, which can still cancel the
    ''' edit. Returns False only when the node cannot be found even after expanding.
    ''' </summary>
    Public Function SearchNodeAndBeginEdit(ByVal guidRecordID As Guid) As Boolean Implements I_frmTreeView.SearchNodeAndBeginEdit

        Try

            m_nodeSearchNode = Nothing
            SearchNode(trvTreeView.Nodes, guidRecordID)

            If m_nodeSearchNode Is Nothing Then

                '//Expand missing path of record
                Call ExpandTreeOfRecord(guidRecordID)

                '//Select Node after expanded
                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, guidRecordID)

                If Not m_nodeSearchNode Is Nothing Then

                    '//Activate pane of frmTreeView
                    m_IfrmMain.ActivatePane(2)

                    '//Set focus 
                    trvTreeView.Focus()

                    '//Expand parent node of actual node
                    Call ExpandParentNode(guidRecordID)

                    If m_nodeSearchNode.IsEditing = False Then
                        m_nodeSearchNode.BeginEdit()
                    End If

                    Return True

                Else

                    Return False

                End If

            Else

                '//Activate pane of frmTreeView
                m_IfrmMain.ActivatePane(2)

                '//Set focus 
                trvTreeView.Focus()

                '//Expand parent node of actual node
                Call ExpandParentNode(guidRecordID)

                If m_nodeSearchNode.IsEditing = False Then
                    m_nodeSearchNode.BeginEdit()
                End If

                Return True

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SearchNodeAndBeginEdit", "", _
                True, m_ILogError, exp)
            SearchNodeAndBeginEdit = False

        End Try

    End Function

    ''' <summary>
    ''' Returns the workspace root's record ID. Before the first FillTreeView the field is Nothing,
    ''' so the exception is logged and Guid.Empty is returned.
    ''' </summary>
    Public Function GetDesktopID() As Guid Implements I_frmTreeView.GetDesktopID

        Try

            Return m_nodeWorkspace.RecordID

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetDesktopID", "", _
                True, m_ILogError, exp)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Moves the displayed nodes for a list of dragged records under a destination node, without
    ''' touching the database. The first item whose source or destination is not loaded returns
    ''' False; items processed before it stay moved.
    ''' </summary>
    Public Function MoveNodes(ByRef DragKnowHowItemList As List(Of modDragKnowHowItem), _
                         ByVal guidDestinationRecordID As Guid, _
                         ByVal sDestinationRecordType As String) As Boolean Implements I_frmTreeView.MoveNodes

        Try

            For Each DragKnowHowItem As modDragKnowHowItem In DragKnowHowItemList

                '//Search node
                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, DragKnowHowItem.RecordID)

                If m_nodeSearchNode Is Nothing = True Then

                    Return False

                End If

                '//Copy node 
                Dim nodeSource As modTreeNode = m_nodeSearchNode

                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, guidDestinationRecordID)

                If m_nodeSearchNode Is Nothing = True Then

                    Return False

                End If

                Dim nodeTarget As modTreeNode = m_nodeSearchNode

                ' The node is added under the target before the source is removed. Expanding the
                ' target raises BeforeExpand, and that can reload the target's children from the
                ' database.
                If Not nodeSource Is Nothing And Not nodeTarget Is Nothing Then

                    '//Create new node
                    Dim nodeNewNode As New modTreeNode

                    '//Clone node
                    nodeNewNode = nodeSource.Clone

                    '//Copy clone to treeview
                    nodeTarget.Nodes.Add(nodeNewNode)

                    '//Expand target node
                    nodeTarget.Expand()

                    '//Remove source node
                    nodeSource.Remove()

                End If

            Next

            Return True

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "MoveNodes", "", _
                True, m_ILogError, exp)
            MoveNodes = False

        End Try

    End Function

    ''' <summary>
    ''' Expands the chain of categories above a record, from the workspace downward. Example: record
    ''' R lies in C2, C2 in C1, and C1 in the workspace W. GetListOfCategories yields [C2, C1, W],
    ''' which becomes [W, C1, C2] after Reverse. Each Expand loads the next category into the tree
    ''' before it is searched. The record itself is not in the list.
    ''' </summary>
    Public Function ExpandTreeOfRecord(ByVal guidRecordID As Guid) As Boolean Implements I_frmTreeView.ExpandTreeOfRecord

        Try

            '//expand all nodes until record is visible, show destop folder
            Dim lstCategoryID As List(Of Guid) = New List(Of Guid)

            Call GetListOfCategories(guidRecordID, lstCategoryID)
            lstCategoryID.Reverse()

            Dim i As Int32

            For i = 0 To lstCategoryID.Count - 1

                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, lstCategoryID(i))

                ' Stops with False at the first category whose node is not loaded; the categories
                ' expanded before it stay open.
                If m_nodeSearchNode Is Nothing = True Then
                    Return False
                End If

                If m_nodeSearchNode.IsExpanded = False Then

                    m_nodeSearchNode.Expand()
                    Application.DoEvents()

                End If
            Next

            Return True

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "ExpandTreeOfRecord", "", _
                True, m_ILogError, exp)
            ExpandTreeOfRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Collects a record's category IDs by walking up one parent at a time through
    ''' GetCategoryOfRecord. Example: for R in C2 in C1 in W it appends C2, then C1, then W. The
    ''' walk ends when it reaches the workspace ID or when a lookup fails; on failure the list holds
    ''' only the levels found so far. Called with the workspace ID itself, it adds just that ID.
    ''' </summary>
    Public Sub GetListOfCategories(ByVal guidRecordID As Guid, ByRef CategoryList As List(Of Guid)) Implements I_frmTreeView.GetListOfCategories

        Try

            If guidRecordID = m_nodeWorkspace.RecordID Then

                '//Add record to list when parent is found
                CategoryList.Add(guidRecordID)

            Else

                Dim CategoryItem As New modKnowHowItemShort

                If m_IDBData.GetCategoryOfRecord(guidRecordID, CategoryItem) = True Then

                    '//Add record to category list

                    If CategoryItem.RecordID = m_nodeWorkspace.RecordID Then

                        '//Add Desktup id to list
                        CategoryList.Add(CategoryItem.RecordID)

                    Else

                        '//Add actual category id to list
                        CategoryList.Add(CategoryItem.RecordID)
                        '//Search recursive
                        Call GetListOfCategories(CategoryItem.RecordID, CategoryList)

                    End If

                Else

                    Exit Sub

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "GetListOfCategories", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a detached chain of new parent nodes above RecursiveNode, one per level, until the
    ''' parent is the workspace. Because the parameter is ByRef, the caller's variable ends up
    ''' holding the topmost node created. The new nodes get text, ID and type but no image index. At
    ''' the workspace level, the chain's top node is expanded and stored in m_nodeSearchNode only if
    ''' its ID is already present in the tree.
    ''' </summary>
    Public Sub FillRecordRecursiveUntilDesktop(ByVal guidRecordID As Guid, ByRef RecursiveNode As modTreeNode) Implements I_frmTreeView.FillRecordRecursiveUntilDesktop
        'The method is a recursive method. It continues searching parent and parents childs until desktop is found and created

        Try

            '//When actual record id is equal to workspace id
            If guidRecordID = m_nodeWorkspace.RecordID Then

                '//Only expand when RecursiveNode was disbranted search value
                m_nodeSearchNode = Nothing
                SearchNode(trvTreeView.Nodes, RecursiveNode.RecordID)

                If Not m_nodeSearchNode Is Nothing Then

                    RecursiveNode.Expand()
                    m_nodeSearchNode = RecursiveNode

                End If

            Else

                '//Parent record is not desktop
                Dim ParentRecordItem As New modKnowHowItemShort

                If m_IDBData.GetCategoryOfRecord(guidRecordID, ParentRecordItem) = True Then

                    '//Parent record is the desktop
                    If (ParentRecordItem.RecordID = m_nodeWorkspace.RecordID) Then

                        m_nodeSearchNode = Nothing
                        SearchNode(trvTreeView.Nodes, RecursiveNode.RecordID)

                        If Not m_nodeSearchNode Is Nothing Then

                            RecursiveNode.Expand()
                            m_nodeSearchNode = RecursiveNode

                        End If

                    Else

                        '//Create new node and set values
                        Dim NewParentNode As New modTreeNode
                        NewParentNode.Text = ParentRecordItem.Title
                        NewParentNode.RecordID = ParentRecordItem.RecordID
                        NewParentNode.RecordType = ParentRecordItem.RecordType

                        '//Add parent node
                        NewParentNode.Nodes.Add(RecursiveNode)
                        ' Replaces the caller's node with its new parent, so the next recursion
                        ' step wraps this node in turn.
                        RecursiveNode = NewParentNode
                        RecursiveNode.Expand()

                        '//Start recursive to find next parent
                        Call FillRecordRecursiveUntilDesktop(ParentRecordItem.RecordID, RecursiveNode)

                    End If

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "FillRecordRecursiveUntilDesktop", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the selection; setting SelectedNode to Nothing leaves no node highlighted.
    ''' </summary>
    Public Sub RemoveSelection() Implements I_frmTreeView.RemoveSelection

        Try

            trvTreeView.SelectedNode = Nothing

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "RemoveSelection", "", _
                True, m_ILogError, exp)

        End Try


    End Sub

    Public Sub SetFocusToTreeView() Implements I_frmTreeView.SetFocusToTreeView

        Try
    
            trvTreeView.Focus()

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SetFocusToTreeView", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Lets callers turn off the selection that AfterExpand makes, for example while expanding many
    ''' nodes in code.
    ''' </summary>
    Public Property SelectAfterExpand() As Boolean Implements I_frmTreeView.SelectAfterExpand

        Get
            Return m_bSelectAfterExpand
        End Get

        Set(ByVal value As Boolean)
            m_bSelectAfterExpand = value
        End Set

    End Property

#End Region

#Region "Private KnowHow Functions/Subs"

    ''' <summary>
    ''' Adds a node under the destination, or under the workspace when the destination is Nothing.
    ''' </summary>
    Private Sub AddNode(ByRef NewNode As modTreeNode, ByRef DestinationNode As modTreeNode)

        Try

            If DestinationNode Is Nothing Then
                m_nodeWorkspace.Nodes.Add(NewNode)
            Else
                DestinationNode.Nodes.Add(NewNode)
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "AddNode", "", _
                True, m_ILogError, exp)

        End Try


    End Sub

    ''' <summary>
    ''' Depth-first search by record ID over a node collection and every loaded descendant, writing
    ''' a match into m_nodeSearchNode. Exit Sub leaves only the current level of the recursion, so
    ''' enclosing levels keep looping, and a later node with the same ID would replace the stored
    ''' one. Each node is cast to modTreeNode by the For Each; any other node type raises an
    ''' exception, which is logged.
    ''' </summary>
    Private Sub SearchNode(ByVal TreeNodes As TreeNodeCollection, ByVal guidRecordID As Guid)

        Try

            Dim CurrentNode As modTreeNode

            For Each CurrentNode In TreeNodes
                If CurrentNode.RecordID = guidRecordID Then
                    m_nodeSearchNode = CurrentNode
                    Exit Sub
                End If

                If CurrentNode.Nodes.Count > 0 Then
                    SearchNode(CurrentNode.Nodes, guidRecordID)
                End If
            Next

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "SearchNode", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the recycle bin's children from GetRecycledItems as one flat list. The deleted flag
    ''' is copied so that ItemDrag and NodeMouseClick can recognise deleted records anywhere in the
    ''' tree. The bin is left collapsed after each fill.
    ''' </summary>
    Private Sub FillRecyledBin()

        Try

            m_nodeRecycleBin.Nodes.Clear()

            Dim KnowHowItem As KnowHowDB.Model.DB.modKnowHowItem
            Dim KnowHowRecords As Dictionary(Of Guid, modKnowHowItem) = New Dictionary(Of Guid, modKnowHowItem)

            If m_IDBData.GetRecycledItems(KnowHowRecords) = True Then

                For Each KnowHowItem In KnowHowRecords.Values

                    Dim CreatedNode As modTreeNode = New modTreeNode

                    CreatedNode.RecordID = KnowHowItem.RecordID
                    CreatedNode.RecordType = KnowHowItem.RecordType
                    CreatedNode.RecordIsDeleted = KnowHowItem.RecordIsDeleted
                    CreatedNode.Text = KnowHowItem.Title

                    '//Set node icon
                    Select Case KnowHowItem.RecordType

                        Case "c"    '//Category
                            CreatedNode.ImageIndex = img_CATEGORY_CLOSE
                            CreatedNode.SelectedImageIndex = img_CATEGORY_OPEN


                        Case "k"    '//Record
                            CreatedNode.ImageIndex = img_RECORD
                            CreatedNode.SelectedImageIndex = img_RECORD

                        Case "l"    '//Link
                                CreatedNode.ImageIndex = img_LINK_TO_OTHER_RECORD
                                CreatedNode.SelectedImageIndex = img_LINK_TO_OTHER_RECORD

                        Case "t"    '//Template
                            CreatedNode.ImageIndex = img_TEMPLATE
                            CreatedNode.SelectedImageIndex = img_TEMPLATE

                    End Select


                    Call AddNode(CreatedNode, m_nodeRecycleBin)

                Next

                '//Nodes do not refresh 
                Application.DoEvents()
                ' The bin is collapsed after filling, with DoEvents before and after so the
                ' control processes the change on screen.
                m_nodeRecycleBin.Collapse()
                Application.DoEvents()

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "FillRecyledBin", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Tells the main form that the last selection happened in the tree pane; every programmatic
    ''' change of SelectedNode in this form also arrives here.
    ''' </summary>
    Private Sub trvTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvTreeView.AfterSelect

        Try
            m_IfrmMain.LastSelectionDoneIn(2)

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_AfterSelect", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Loads a node's children on demand just before it opens. The recycle bin is skipped because
    ''' FillRecyledBin owns its contents. A failed FillNodes shows a message but does not cancel the
    ''' expansion.
    ''' </summary>
    Private Sub trvTreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvTreeView.BeforeExpand

        Try

            If m_bFillBeforeExpand = True Then

                If e.Node Is Nothing Then Exit Sub
                If CType(e.Node, modTreeNode).RecordType = "r" Then Exit Sub


                If m_IDBData.FillNodes(CType(e.Node, modTreeNode), trvTreeView, False) = False Then

                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ERROR_DURING_FILL_TREEVIEW), _
                           MsgBoxStyle.Critical, "KnowHowDB")

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_BeforeExpand", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the collapsed node's ID, so FillTreeView will not reopen it after a reload;
    ''' List.Remove does nothing when the ID is absent.
    ''' </summary>
    Private Sub trvTreeView_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvTreeView.AfterCollapse

        Try
            
            '//Remove node from expanded nodes list
            Dim CurrentEXpandedNode As modTreeNode = CType(e.Node, modTreeNode)

            If CurrentEXpandedNode Is Nothing = False Then
                m_ExpandedTreenodeList.Remove(CurrentEXpandedNode.RecordID)
            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_AfterCollapse", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Records the expanded node's ID once, which keeps the list free of duplicates, and selects
    ''' the node when SelectAfterExpand is set.
    ''' </summary>
    Private Sub trvTreeView_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvTreeView.AfterExpand

        Try

            '//Add node to expanded nodes list
            Dim CurrentEXpandedNode As modTreeNode = CType(e.Node, modTreeNode)

            If CurrentEXpandedNode Is Nothing = False Then

                '//Add node id to expandednodelist
                If m_ExpandedTreenodeList.Contains(CurrentEXpandedNode.RecordID) = False Then
                    m_ExpandedTreenodeList.Add(CurrentEXpandedNode.RecordID)
                End If

                '//Set focus to expanded node
                If SelectAfterExpand = True Then
                    trvTreeView.SelectedNode = CurrentEXpandedNode
                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_AfterExpand", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Saves a non-empty new label to the database. When the user cancels, e.Label is Nothing, and
    ''' in VB Nothing = "" is True, so that case and an emptied label both set CancelEdit, which
    ''' keeps the old text.
    ''' </summary>
    Private Sub trvTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvTreeView.AfterLabelEdit

        Try

            Dim nodeCurrentNode As modTreeNode = CType(e.Node, modTreeNode)

            If nodeCurrentNode Is Nothing = False Then

                If Not e.Label = "" Then
                    Call m_IDBData.UpdateTitle(nodeCurrentNode.RecordID, e.Label())
                Else
                    e.CancelEdit = True
                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_AfterLabelEdit", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Blocks renaming of the two root nodes, and otherwise asks the main form whether renaming is
    ''' allowed before the edit box opens.
    ''' </summary>
    Private Sub trvTreeView_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvTreeView.BeforeLabelEdit

        Try

            Dim nodeCurrentNode As modTreeNode = CType(e.Node, modTreeNode)

            If nodeCurrentNode Is Nothing = False Then

                If nodeCurrentNode.Equals(m_nodeWorkspace) Or nodeCurrentNode.Equals(m_nodeRecycleBin) Then

                    e.CancelEdit = True

                Else

                    If m_IfrmMain.CheckIfRenameAllowed(False) = False Then
                        e.CancelEdit = True
                    End If

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_BeforeLabelEdit", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Marks every typed character as handled, so the control does not act on typed characters
    ''' itself; commands come from the KeyDown and KeyUp handlers instead.
    ''' </summary>
    Private Sub trvTreeView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trvTreeView.KeyPress

        e.Handled = True

    End Sub

    ''' <summary>
    ''' Tracks the Shift and Ctrl flags and, while Ctrl is held, passes fixed menu codes for C, X
    ''' and V to the main form's ExecuteMenue.
    ''' </summary>
    Private Sub trvTreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvTreeView.KeyDown

        Try
            Select Case e.KeyCode
                Case Keys.ShiftKey
                    m_bShiftKeyPressed = True

                Case Keys.ControlKey
                    m_bControlKeyPressed = True

                Case Keys.C
                    If m_bControlKeyPressed = True Then
                        m_IfrmMain.ExecuteMenue(1206)
                    End If


                Case Keys.X
                    If m_bControlKeyPressed = True Then
                        m_IfrmMain.ExecuteMenue(1205)
                    End If


                Case Keys.V

                    If m_bControlKeyPressed = True Then
                        m_IfrmMain.ExecuteMenue(1207)
                    End If


            End Select
        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_KeyDown", "", _
                True, m_ILogError, exp)

        End Try


    End Sub

    ''' <summary>
    ''' Handles navigation and commands on key release, after the tree has already moved its
    ''' selection for arrow keys.
    ''' </summary>
    Private Sub trvTreeView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvTreeView.KeyUp

        Try

            Dim nodeSelectedNode As modTreeNode = CType(trvTreeView.SelectedNode, modTreeNode)

            If e.KeyCode = Keys.ControlKey Then m_bControlKeyPressed = False

            ' Apart from clearing the Ctrl flag above, all KeyUp handling, including clearing the
            ' Shift flag, runs only while a node is selected.
            If nodeSelectedNode Is Nothing = False Then

                Select Case e.KeyCode

                    Case Keys.Down, Keys.Up

                        ' With the user option off, moving up or down opens each node as it
                        ' becomes selected; with it on, only Enter opens records. The "d" and
                        ' non-"d" calls here pass the same arguments.
                        If m_IDBSystem.LogedInUser.TS_User_Option_ShowRecordAfterEnterPressed = False Then

                            If nodeSelectedNode.RecordType = "d" Then
                                Call m_IfrmMain.OpenSelectedRecord(nodeSelectedNode.RecordID, nodeSelectedNode.RecordType, nodeSelectedNode.Text, True, False, True)
                            Else
                                Call m_IfrmMain.OpenSelectedRecord(nodeSelectedNode.RecordID, nodeSelectedNode.RecordType, nodeSelectedNode.Text, True, False, True)
                            End If

                        End If



                    Case Keys.Enter
                        ' For the workspace node, the stored workspace ID is passed instead of the
                        ' node's own ID.
                        If nodeSelectedNode.RecordType = "d" Then
                            Call m_IfrmMain.OpenSelectedRecord(m_nodeWorkspace.RecordID, nodeSelectedNode.RecordType, nodeSelectedNode.Text, True, False, True)
                        Else
                            Call m_IfrmMain.OpenSelectedRecord(nodeSelectedNode.RecordID, nodeSelectedNode.RecordType, nodeSelectedNode.Text, True, False, True)
                        End If


                    Case Keys.Delete
                        Call m_IfrmMain.ExecuteMenue(1104)


                    Case Keys.ShiftKey
                        m_bShiftKeyPressed = False

                    ' Shift+F10 opens the tree's pop-up menu, using the Shift flag that KeyDown
                    ' set.
                    Case Keys.F10
                        If m_bShiftKeyPressed = True Then
                            Call m_IfrmMain.ShowPopUpTreeview()
                        End If

                    Case Keys.Tab
                        Call m_IfrmMain.SetFocusToFrmMain()

                End Select

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_KeyUp", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the Ctrl flag when focus leaves the tree, because a Ctrl release elsewhere would not
    ''' reach KeyUp and Ctrl+C/X/V would keep firing without Ctrl held.
    ''' </summary>
    Private Sub trvTreeView_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvTreeView.Leave

        m_bControlKeyPressed = False

    End Sub

    ''' <summary>
    ''' A left click opens the clicked record and selects its node only if the main form reports
    ''' success, so a refused open leaves the previous selection in place. A right click selects the
    ''' node and shows the recycle-bin menu for the bin itself or a deleted record, and the normal
    ''' menu otherwise.
    ''' </summary>
    Private Sub trvTreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvTreeView.NodeMouseClick

        Try

           
            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                Dim SelectedNode As modTreeNode = CType(e.Node, modTreeNode)
                If SelectedNode Is Nothing = False Then
                    If m_IfrmMain.OpenSelectedRecord(SelectedNode.RecordID, SelectedNode.RecordType, SelectedNode.Text, True, False, True) = True Then
                        trvTreeView.SelectedNode = SelectedNode
                    Else
                        Exit Sub
                    End If
                End If

            End If

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                If e.Node Is Nothing Then
                    Exit Sub
                End If

                '//Open pop up menue if right mouse button is clicked
                Dim SelectedNode As modTreeNode = CType(e.Node, modTreeNode)
                trvTreeView.SelectedNode = SelectedNode

                If SelectedNode.RecordType = "r" Or SelectedNode.RecordIsDeleted = True Then
                    Call m_IfrmMain.ShowPopUpTreeviewRecycledBin()
                Else
                    Call m_IfrmMain.ShowPopUpTreeview()
                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_NodeMouseClick", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Starts a drag of one record when the user has full or edit authorization for it. The node is
    ''' taken from the cursor position, and roots and deleted records are never dragged. The List(Of
    ''' modDragKnowHowItem) passed to DoDragDrop is the data format that DragEnter and DragDrop look
    ''' for.
    ''' </summary>
    Private Sub trvTreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trvTreeView.ItemDrag

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                '//Set drag datas
                Dim ptPoint As Point = trvTreeView.PointToClient(System.Windows.Forms.Cursor.Position)
                Dim nodeDragNode As modTreeNode = CType(trvTreeView.GetNodeAt(ptPoint), modTreeNode)

                If nodeDragNode Is Nothing Then
                    Exit Sub
                End If

                If nodeDragNode.RecordType = "r" Or nodeDragNode.RecordType = "d" Or nodeDragNode.RecordIsDeleted = True Then
                    Exit Sub
                End If

                Dim Authorization As New modAuthorization

                If m_IDBData.GetMaxAuthorization(nodeDragNode.RecordID, Authorization) = True Then

                    If Authorization.AuthorizationFull = True Or Authorization.AuthorizationEdit = True Then

                        '//Create list to drag as item
                        Dim DragDropList As List(Of modDragKnowHowItem) = _
                            New List(Of modDragKnowHowItem)

                        '//Create drag item
                        Dim DragItem As modDragKnowHowItem = New modDragKnowHowItem

                        DragItem.RecordID = nodeDragNode.RecordID
                        DragItem.Title = nodeDragNode.Text
                        DragItem.RecordType = nodeDragNode.RecordType
                        ' The item starts with no effect; DragEnter sets Copy or Move once the
                        ' drag enters the tree.
                        DragItem.DragDropEffects = DragDropEffects.None
                        DragItem.DragedFromControl = ctrlDragedFrom.ctrlTreeView
                        DragItem.SourceIDBData = m_IDBData

                        '//Add node to drag item list for drag and drop
                        DragDropList.Add(DragItem)

                        DoDragDrop(DragDropList, DragDropEffects.Copy Or DragDropEffects.Move)

                    Else

                        '//no drag id for " + nodeDragNode.Text + " vorhanden
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_NO_AUTHORIZATION_FOR_DRAG_ID), "%1", nodeDragNode.Text), MsgBoxStyle.Information, "KnowHowDB")
                    End If
                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_ItemDrag", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the drop effect when a drag enters the tree: Copy with Ctrl held, Move without it, and
    ''' None for an empty item list. Example: the left button (bit 1) plus Ctrl (bit 8) gives
    ''' KeyState 9, and 9 And 8 = 8, so the effect is Copy. The same choice is written into each
    ''' item of the list returned by GetData.
    ''' </summary>
    Private Sub trvTreeView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvTreeView.DragEnter

        Try

            If TypeOf e.Data.GetData(GetType(List(Of modDragKnowHowItem))) Is List(Of modDragKnowHowItem) Then

                Dim DragKnowHowItemList As List(Of modDragKnowHowItem) = New List(Of modDragKnowHowItem)

                DragKnowHowItemList = CType((e.Data.GetData(GetType(List(Of modDragKnowHowItem)))), List(Of modDragKnowHowItem))

                If DragKnowHowItemList.Count > 0 Then

                    If (e.KeyState And CtrlMask) = CtrlMask Then

                        e.Effect = DragDropEffects.Copy

                    Else

                        e.Effect = DragDropEffects.Move

                    End If

                    For Each DragKnowHowItem As modDragKnowHowItem In DragKnowHowItemList

                        If (e.KeyState And CtrlMask) = CtrlMask Then
                            DragKnowHowItem.DragDropEffects = ctrlDragDropEffects.Copy
                        Else
                            DragKnowHowItem.DragDropEffects = ctrlDragDropEffects.Move
                        End If

                    Next

                Else

                    e.Effect = DragDropEffects.None

                End If

            End If

            ' Data offered in the "RenPrivateMessages" format gets every effect allowed, which
            ' overrides the choice made above.
            If e.Data.GetDataPresent("RenPrivateMessages") Then
                e.Effect = DragDropEffects.All
            End If


        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_DragEnter", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Drops onto the node under the pointer, or onto the workspace when the pointer is over empty
    ''' space. Dragged records go to the main form's DragDropKnowHowItems with the target's ID and
    ''' type. Any other data is read as Unicode text and handed to the main form, and its failures
    ''' are reported before the tree is rebuilt.
    ''' </summary>
    Private Sub trvTreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvTreeView.DragDrop

        Try

            If TypeOf e.Data.GetData(GetType(List(Of modDragKnowHowItem))) Is List(Of modDragKnowHowItem) Then

                '//Drop KnowHowDB Item
                Dim ptPoint As Point = trvTreeView.PointToClient(New Point(e.X, e.Y))
                Dim nodeTargetNode As modTreeNode = CType(trvTreeView.GetNodeAt(ptPoint), modTreeNode)
                If nodeTargetNode Is Nothing Then
                    nodeTargetNode = m_nodeWorkspace
                End If
                Dim DragKnowHowItemList As List(Of modDragKnowHowItem) = New List(Of modDragKnowHowItem)
                DragKnowHowItemList = CType((e.Data.GetData(GetType(List(Of modDragKnowHowItem)))), List(Of modDragKnowHowItem))

                m_IfrmMain.DragDropKnowHowItems(DragKnowHowItemList, nodeTargetNode.RecordID, nodeTargetNode.RecordType)


            Else

                '//Drop Outlook Item
                Dim ptPoint As Point = trvTreeView.PointToClient(New Point(e.X, e.Y))
                Dim nodeTargetNode As modTreeNode = CType(trvTreeView.GetNodeAt(ptPoint), modTreeNode)
                If nodeTargetNode Is Nothing Then
                    nodeTargetNode = m_nodeWorkspace
                End If

                Dim sMsg As String = ""
                Dim lstOutlookOrders As List(Of String) = New List(Of String)

                ' If the data has no Unicode text, GetData returns Nothing and ToString throws;
                ' the Catch below logs that.
                If m_IfrmMain.DropOutlookItem(e.Data.GetData(DataFormats.UnicodeText).ToString(), nodeTargetNode.RecordID, nodeTargetNode.RecordType, lstOutlookOrders) = True Then


                    Dim nCount As Int32 = lstOutlookOrders.Count

                    ' One to nine failed entries are listed by name, each followed by ", " (three
                    ' failures give "text A, B, C, "). Ten or more only give their count, and zero
                    ' gives no message.
                    If nCount > 0 And nCount < 10 Then

                        sMsg = m_ILanguages.GetLanguageText(Me.Name, i_msg_FOLLOWING_DROPS_FAILD)

                        For Each sOrder As String In lstOutlookOrders

                            sMsg = sMsg + sOrder + ", "

                        Next

                        MsgBox(sMsg, MsgBoxStyle.Information, "KnowHowDB")

                    Else

                        If Not nCount < 10 Then

                            '//%1 Einträge können nicht verschoben werden. Wählen Sie weniger, um diesen Vorgang durchzuführen".

                            sMsg = m_ILanguages.GetLanguageText(Me.Name, i_msg_XXX_DROPS_FAILD)
                            ' Every "%" character in the text is replaced by the count of failed
                            ' entries.
                            sMsg = Replace(sMsg, "%", lstOutlookOrders.Count)

                            MsgBox(sMsg, MsgBoxStyle.Information, "KnowHowDB")

                        End If

                    End If

                    '//reload tree und set focus to drop target
                    Call FillTreeView()

                End If

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_DragDrop", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Scrolls the tree during a drag when the pointer nears an edge. Within 5 pixels of the top it
    ''' scrolls the node above the top node into view. Within 10 pixels of the bottom (above 290 for
    ''' a 300-pixel tree) it walks down from the top node to the first node that is not fully
    ''' visible and scrolls that one into view, one node per DragOver event.
    ''' </summary>
    Private Sub trvTreeView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvTreeView.DragOver

        Try

            If e Is Nothing = True Then
                Exit Sub
            End If

            Dim ptPoint As Point = trvTreeView.PointToClient(New Point(e.X, e.Y))

            If ptPoint.Y < 5 Then

                If trvTreeView.TopNode.PrevVisibleNode Is Nothing Then Exit Sub
                trvTreeView.TopNode.PrevVisibleNode.EnsureVisible()

            ElseIf ptPoint.Y > trvTreeView.Height - 10 Then

                Dim nodeTemp As TreeNode = trvTreeView.TopNode

                If nodeTemp Is Nothing Then
                    Exit Sub
                End If

                ' IsVisible is False for the first node below the visible area, so the loop stops
                ' there; reaching the end of the visible nodes leaves the method without
                ' scrolling.
                While nodeTemp.IsVisible

                    nodeTemp = nodeTemp.NextVisibleNode

                    If nodeTemp Is Nothing Then
                        Exit Sub
                    End If

                End While

                nodeTemp.EnsureVisible()

            End If

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "trvTreeView_DragOver", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the abort flag and asks the data layer to stop its current operation.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try

            m_bAbortFunction = True

            m_IDBData.AbortFunction()

        Catch exp As Exception

            Call [Error].clsLogError.ErrorOccured( _
                Me.Name, "cmdCancel_Click", "", _
                True, m_ILogError, exp)

        End Try

    End Sub

#End Region

End Class
End Namespace
