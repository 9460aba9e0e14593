' Builds a lazily loaded tree of the local drives and lets the user tick files, then imports each
' ticked file into the database as a new entry under either the desktop or the active category.
' FillTreeView shows each drive with at most one placeholder child, and each expansion calls
' Read_Directory to replace a node's children with real folder and file nodes that carry their
' full path in Tag. On Import, GetImportFilePaths gathers the Tag of every ticked node into
' m_ImportList, and Import walks that list while a progress form reports the count. Known text
' formats are loaded through a hidden TextControl (GetTextFromFile, then GetTextControlText) to
' get RTF plus plain text, and other files can be stored as link entries. Every new entry receives
' copies of the target entry's authorizations, and ImportFaild carries the overall outcome back to
' the caller.
#Region "Option"
Option Explicit On
#End Region
#Region "Imports"
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Environment
Imports KnowHowDB.Model.DB
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Model.DB.Main
Imports TXTextControl
Imports System.IO
Imports System.Runtime.InteropServices
#End Region
#Region "Code"
#Region "Description"
'Beschreibung : Klasse zum Festlegen welche ordner importriert werden sollen
#End Region
Namespace View.Forms
''' <summary>
''' Modal dialog that the caller builds with the database interfaces and the two possible target
''' IDs; the caller reads ImportFaild after the dialog closes, because cmdImport_Click always
''' returns DialogResult.OK.
''' </summary>
Public Class frmImportFiles
#Region "API"
    ''' <summary>
    ''' Managed layout of the shell's file info record; the two string fields are fixed-size inline
    ''' buffers of 260 and 80 characters, so Marshal.SizeOf reports the full native size to
    ''' SHGetFileInfo.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr ' : icon
        Public iIcon As Integer   ' : icoIndex
        Public dwAttributes As Integer ' : SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Shell call that fills psfi for the given path; with SHGFI_ICON the hIcon field receives an
    ''' icon handle.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" ( _
    ByVal pszPath As String, _
    ByVal dwFileAttributes As Integer, _
    ByRef psfi As SHFILEINFO, _
    ByVal cbFileInfo As Integer, _
    ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' Shell flag that requests an icon handle in hIcon; it is combined with SHGFI_SMALLICON or
    ''' SHGFI_LARGEICON to pick the size.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0
    ''' <summary>
    ''' Value that ClearImageList puts back into m_iImageIndex, so that the next icon added gets
    ''' position 0 in ImageList2.
    ''' </summary>
    Private Const m_i_START_IMAGE_INDEX As Integer = 0
    ''' <summary>
    ''' Next free position in ImageList2; GetImageIndex returns it and then increments it, so it
    ''' matches the list only while nothing else adds or removes images.
    ''' </summary>
    Private m_iImageIndex As Integer = 0
#End Region
#Region "API"
    ''' <summary>
    ''' Shared logger and language-text singletons, set in the constructor before FormLoad runs.
    ''' </summary>
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IDBData As DB.Common.IDBData
    Private m_IDBSystem As DB.Common.IDBSystem
    ''' <summary>
    ''' Target parents for new entries; Import uses m_DesktopID or m_CategoryID depending on which
    ''' placement option is checked.
    ''' </summary>
    Private m_CategoryID As Guid
    Private m_DesktopID As Guid
    ''' <summary>
    ''' Set by any failing step (Import, GetTextFromFile, GetTextControlText, cmdImport_Click) and
    ''' never reset to False inside this form, so one failure marks the whole run as failed.
    ''' </summary>
    Private m_bImportFaild As Boolean = False
    Private m_frmProgress As frmProgress
    ''' <summary>
    ''' Counts only files whose import finished without ImportFaild set on the per-file model; it
    ''' drives the progress bar value that the final message reports.
    ''' </summary>
    Private m_iImportFilesCounter As Integer = 0
    ''' <summary>
    ''' Latched abort flag; once set, Import leaves at the next check and does not start the loop
    ''' again.
    ''' </summary>
    Private m_bAbortImport As Boolean = False
    ''' <summary>
    ''' Tag values of all ticked nodes, rebuilt on each Import click; it can hold folder paths as
    ''' well as file paths.
    ''' </summary>
    Private m_ImportList As List(Of String)

    ''' <summary>
    ''' Off-screen TextControl reused for every file; GetTextFromFile loads each document into it
    ''' and GetTextControlText saves it back out as RTF.
    ''' </summary>
    Private m_DummyTextControl As New TXTextControl.TextControl
    Private m_StreamType As TXTextControl.StreamType
    Private m_LoadSettings As TXTextControl.LoadSettings
    Private m_SaveSettings As TXTextControl.SaveSettings
    ''' <summary>
    ''' File of the most recent GetTextFromFile call, kept only to read its extension.
    ''' </summary>
    Private m_File As FileInfo
#End Region
#Region "ImageIndex"
    ''' <summary>
    ''' Positions in ImageList1 that are used for tree nodes.
    ''' </summary>
    Private Const img_CATEGORY_CLOSE As Int16 = 0
    Private Const img_CATEGORY_OPEN As Int16 = 1
    Private Const img_RECORD As Int16 = 2
#End Region
#Region "Language"
    ''' <summary>
    ''' Text indexes passed to GetLanguageText together with the form name; each constant selects
    ''' the string for one control or message.
    ''' </summary>
    Private Const i_frm_TITLE As Int16 = 0
    Private Const i_chk_WITHCATEGORES As Int16 = 1
    Private Const i_opt_IMPORTKNOWNFORMATANDLINKOTHER As Int16 = 2
    Private Const i_opt_IMPORTONLYKNOWNFORMAT As Int16 = 3
    Private Const i_opt_IMPORTJUSTASLINK As Int16 = 4
    Private Const i_opt_ADDUNDERACTIVECATEGORY As Int16 = 5
    Private Const i_opt_ADDUNDERDESKTOP As Int16 = 6
    Private Const i_gbx_IMPORTOPTIONS As Int16 = 7
    Private Const i_gbx_TREEVIEW As Int16 = 8
    Private Const i_cmd_ABORT As Int16 = 9
    Private Const i_cmd_BACK As Int16 = 10
    Private Const i_cmd_IMPORT As Int16 = 11
    Private Const i_msg_IMPORT_SUCCEEDED As Int16 = 12
    Private Const i_msg_IMPORT_FAILD As Int16 = 13
    Private Const i_msg_IMPORT_PARTS_SUCCEEDED As Int16 = 14
    Private Const i_msg_DEMOVERSION As Int16 = 15
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Sets up the interfaces and target IDs, then enables and pre-selects the placement options
    ''' from the two permission flags. Example: category False, desktop True disables the category
    ''' option and checks the desktop option. When both flags are False none of the three branches
    ''' runs, so the options keep their designer state.
    ''' </summary>
    Public Sub New(ByRef IDBData As DB.Common.IDBData, _
                   ByRef IDBSystem As DB.Common.IDBSystem, _
                   ByVal CategoryID As Guid, _
                   ByVal DesktopID As Guid, _
                   ByVal bAuthorizationForImportInActiveCategory As Boolean, _
                   ByVal bAuthorizationForImportInDesktop As Boolean)
        InitializeComponent()
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_CategoryID = CategoryID
        m_DesktopID = DesktopID
        ' The folder-structure option is hidden and unchecked here, so Import always follows its
        ' file branch, where folder paths fail File.Exists and are skipped.
        Me.chkWithCategores.Visible = False
        Me.chkWithCategores.Checked = False
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
        If bAuthorizationForImportInActiveCategory And bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = True
            optAddUnderDesktop.Enabled = True
        End If
        If Not bAuthorizationForImportInActiveCategory And bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = False
            optAddUnderDesktop.Enabled = True
            optAddUnderDesktop.Checked = True
        End If
        If bAuthorizationForImportInActiveCategory And Not bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = True
            optAddUnderActiveCategory.Checked = True
            optAddUnderDesktop.Enabled = False
        End If
        ' Runs here, in the constructor, so the texts and the drive tree are ready before the
        ' dialog is shown.
        FormLoad()
    End Sub
#End Region
#Region "Form"
    ''' <summary>
    ''' Loads the localized texts, fills the drive tree and prepares the hidden TextControl; any
    ''' exception is logged and the form still opens.
    ''' </summary>
    Private Sub FormLoad()
        Try
            SetLanguageText()
            Call FillTreeView()
            ' CreateControl forces the TextControl to create its window handle although it is
            ' never shown on screen; Load and Save in GetTextFromFile and GetTextControlText are
            ' then called on this already created control.
            m_DummyTextControl.CreateControl()
            m_DummyTextControl.ViewMode = ViewMode.PageView
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                         "FormLoad", _
                                         "", _
                                         True, _
                                         m_ILogError, _
                                         ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills every caption from the language file through GetLanguageText, keyed by the form name
    ''' plus one of the i_ constants; a missing text throws and is only logged.
    ''' </summary>
    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.chkWithCategores.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_WITHCATEGORES)
            Me.optImportKnownFormatAndLinkOther.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_IMPORTKNOWNFORMATANDLINKOTHER)
            Me.optImportOnlyKnownFormat.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_IMPORTONLYKNOWNFORMAT)
            Me.optImportJustAsLink.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_IMPORTJUSTASLINK)
            Me.optAddUnderActiveCategory.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERACTIVECATEGORY)
            Me.optAddUnderDesktop.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERDESKTOP)
            Me.gbxImportOptions.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_IMPORTOPTIONS)
            Me.gbxTreeView.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_TREEVIEW)
            Me.cmdAbort.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ABORT)
            Me.cmdBack.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_BACK)
            Me.cmdImport.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_IMPORT)
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "SetLanguageText", "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
#End Region
#Region "TreeView"
    ''' <summary>
    ''' Copies a node's check state down to its direct children. Setting a child's Checked raises
    ''' AfterCheck for that child again, so the change spreads through the whole loaded subtree. The
    ''' inequality test keeps unchanged children from raising further events.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Try
            If e.Node.Checked Then
                For Each tn As TreeNode In e.Node.Nodes
                    If Not tn.Checked = e.Node.Checked Then
                        tn.Checked = e.Node.Checked
                    End If
                Next
            Else
                For Each tn As TreeNode In e.Node.Nodes
                    If Not tn.Checked = e.Node.Checked Then
                        tn.Checked = e.Node.Checked
                    End If
                Next
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "TreeView1_AfterCheck", "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lazy loading: every expansion rebuilds the node's children from disk, so the tree shows the
    ''' current folder contents each time a node is opened.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Try
            Dim tnFound As TreeNode
            tnFound = e.Node
            Read_Directory(tnFound)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "TreeView1_BeforeExpand", "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
#End Region
#Region "cmd"
    ''' <summary>
    ''' Cancel closes the dialog without importing; ImportFaild stays False.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "cmdBack_Click", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns Abort so the caller can tell this exit apart from Back.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "cmdAbort_Click", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the ticked paths, opens the progress form with one step per collected path and runs
    ''' Import synchronously on the UI thread.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            m_ImportList = New List(Of String)
            Call GetImportFilePaths(TreeView1.Nodes)
            m_frmProgress = New frmProgress(True)
            m_frmProgress.Show()
            m_iImportFilesCounter = 0
            ' The maximum counts every ticked node, folders included, while the counter only grows
            ' for imported files, so a finished run can end below the maximum.
            m_frmProgress.MaxValue = m_ImportList.Count
            Call Import()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "cmdImport_Click", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
            ' Marks the run as failed so the Finally block shows the failure message.
            Me.ImportFaild = True
        Finally
            ' Chooses one of three messages: failure when ImportFaild is set, partial success when
            ' the progress form was aborted, otherwise success; %1 in the text is replaced with
            ' the progress bar value, which is the number of imported files.
            If Not Me.ImportFaild Then
                If m_frmProgress.Abort Then
                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_PARTS_SUCCEEDED), "%1", m_frmProgress.GetProgressBarValue.ToString), MsgBoxStyle.Information, "KnowHowDB")
                Else
                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_SUCCEEDED), "%1", m_frmProgress.GetProgressBarValue), MsgBoxStyle.Information, "KnowHowDB")
                End If
            Else
                MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_FAILD), "%1", m_frmProgress.GetProgressBarValue), MsgBoxStyle.Information, "KnowHowDB")
            End If
            m_frmProgress.Close()
            m_frmProgress = Nothing
            Me.Cursor = Cursors.Default
            ' The dialog always ends with OK, even after a failure or an abort; the caller has to
            ' read ImportFaild to learn the outcome.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End Try
    End Sub
#End Region
#Region "File/Folders ImportArray"
    ''' <summary>
    ''' Adds one root node per logical drive, with the drive path in Tag. Under each drive it adds
    ''' at most one child, the first subfolder and then the first file, found by the Exit For loops.
    ''' These placeholder children have no Tag; they exist only so the expand glyph is shown, and
    ''' Read_Directory replaces them on the first expansion. A drive that cannot be read, such as an
    ''' empty optical drive, gets no child and is skipped silently by the inner Catch.
    ''' </summary>
    Private Function FillTreeView() As Boolean
        Dim l_sLogicalDrive As String = ""
        Dim l_sFirstLevelTreeNodeOfDrive As TreeNode = Nothing
        Dim l_tnFirstLevelTreeNodeOfDrive As TreeNode
        Dim l_diSubDirectory As IO.DirectoryInfo = Nothing
        Dim l_diFile As IO.FileInfo
        Dim l_tnFirstLevelTreeNodeOfDirectory As TreeNode
        Try
            TreeView1.ImageList = ImageList1
            ' Returns True once all drives are listed; False only when the outer setup throws.
            For Each l_sLogicalDrive In System.Environment.GetLogicalDrives()
                l_sFirstLevelTreeNodeOfDrive = TreeView1.Nodes.Add(l_sLogicalDrive)
                l_sFirstLevelTreeNodeOfDrive.ImageIndex = 0
                l_sFirstLevelTreeNodeOfDrive.Tag = l_sLogicalDrive
                Try
                    For Each l_diSubDirectory In New DirectoryInfo(l_sLogicalDrive).GetDirectories()
                        l_tnFirstLevelTreeNodeOfDrive = New TreeNode(l_diSubDirectory.Name)
                        l_tnFirstLevelTreeNodeOfDrive.ImageIndex = 0
                        l_sFirstLevelTreeNodeOfDrive.Nodes.Add(l_tnFirstLevelTreeNodeOfDrive)
                        Exit For
                    Next
                    For Each l_diFile In New DirectoryInfo(l_sLogicalDrive).GetFiles()
                        l_tnFirstLevelTreeNodeOfDirectory = New TreeNode(l_diFile.Name)
                        l_tnFirstLevelTreeNodeOfDirectory.ImageIndex = 1
                        l_sFirstLevelTreeNodeOfDrive.Nodes.Add(l_tnFirstLevelTreeNodeOfDirectory)
                        Exit For
                    Next
                Catch ex As Exception
                End Try
            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "FillTreeView", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the children of tnNode, whose Tag must hold a folder path. Each subfolder becomes a
    ''' node with its full path in Tag and, at most, one placeholder child: the first grandchild
    ''' folder or, when it has none, its first file. The folder's own files are then added with full
    ''' paths in Tag. Example: expanding C:\ where Data holds only report.txt gives a Data node with
    ''' a report.txt placeholder, which the next expansion of Data replaces. Folders that cannot be
    ''' read keep their node but get no placeholder, because the inner Catch swallows the error.
    ''' </summary>
    Private Function Read_Directory(ByVal tnNode As TreeNode) As Boolean
        Dim l_diMainDirectory As IO.DirectoryInfo
        Dim bFound As Boolean = False
        Dim l_diFirstLevelDirectory As IO.DirectoryInfo = Nothing
        Dim diSubDirectory As IO.DirectoryInfo = Nothing
        Dim tnFirstLevelTreeNodeOfDirectory As TreeNode
        Dim l_tnSecondLevelTreeNodeOfDirectory As TreeNode
        Dim l_fiFirstLevelFile As IO.FileInfo
        Dim tnFirstLevelTreeNodeOfFile As TreeNode
        Try
            l_diMainDirectory = New DirectoryInfo(CStr(tnNode.Tag))
            ' BeginUpdate and EndUpdate stop redrawing while the node is rebuilt; Clear removes
            ' the placeholder or the children of an earlier expansion.
            TreeView1.BeginUpdate()
            tnNode.Nodes.Clear()
            Try
                Me.Cursor = Cursors.WaitCursor
                For Each l_diFirstLevelDirectory In l_diMainDirectory.GetDirectories()
                    bFound = False
                    tnFirstLevelTreeNodeOfDirectory = tnNode.Nodes.Add(l_diFirstLevelDirectory.Name)
                    tnFirstLevelTreeNodeOfDirectory.ImageIndex = img_CATEGORY_CLOSE
                    tnFirstLevelTreeNodeOfDirectory.Tag = l_diFirstLevelDirectory.FullName
                    Try
                        For Each diSubDirectory In New DirectoryInfo(l_diFirstLevelDirectory.FullName).GetDirectories
                            ' Placeholder only; its text is irrelevant because it is cleared when
                            ' this folder is expanded.
                            l_tnSecondLevelTreeNodeOfDirectory = New TreeNode(l_diMainDirectory.Name)
                            l_tnSecondLevelTreeNodeOfDirectory.ImageIndex = img_CATEGORY_CLOSE
                            tnFirstLevelTreeNodeOfDirectory.Nodes.Add(l_tnSecondLevelTreeNodeOfDirectory)
                            bFound = True
                            Exit For
                        Next
                        ' The file placeholder is tried only when no subfolder was found, so a
                        ' folder gets a single expand marker whichever kind of entry it holds.
                        If Not bFound Then
                            For Each l_fiFirstLevelFile In New DirectoryInfo(l_diFirstLevelDirectory.FullName).GetFiles()
                                tnFirstLevelTreeNodeOfFile = New TreeNode(l_fiFirstLevelFile.Name)
                                tnFirstLevelTreeNodeOfFile.ImageIndex = 1
                                tnFirstLevelTreeNodeOfDirectory.Nodes.Add(tnFirstLevelTreeNodeOfFile)
                                Exit For
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
            ' Files of the expanded folder get their full path in Tag; these are the nodes whose
            ' ticks lead to a real import.
            Try
                For Each l_fiFirstLevelFile In New DirectoryInfo(l_diMainDirectory.FullName).GetFiles()
                    tnFirstLevelTreeNodeOfFile = New TreeNode(l_fiFirstLevelFile.Name)
                    tnFirstLevelTreeNodeOfFile.ImageIndex = 1
                    tnFirstLevelTreeNodeOfFile.Tag = l_fiFirstLevelFile.FullName
                    tnNode.Nodes.Add(tnFirstLevelTreeNodeOfFile)
                Next
            Catch ex As Exception

            End Try
            TreeView1.EndUpdate()
            Me.Cursor = Cursors.Default
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "Read_Directory", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Asks the shell for the small icon of sPath, appends it to ImageList2 and returns that icon's
    ''' position. Example: with m_iImageIndex at 0 the icon goes to position 0, the counter becomes
    ''' 1 and 0 is returned. On any exception the function returns 0, the default of its return
    ''' value.
    ''' </summary>
    Private Function GetImageIndex(ByVal sPath As String) As Integer
        Dim sExt As String
        Dim ret As IntPtr
        Dim ret2 As IntPtr
        Dim myStFileInfo As New SHFILEINFO
        Dim myIcon As System.Drawing.Icon
        Try
            ret = Nothing
            sExt = Nothing
            ' Fill initial strings in structure
            ' These strings will be replaced by correct values by API call

            myStFileInfo.szDisplayName = New String(Chr(0), 260)
            myStFileInfo.szTypeName = New String(Chr(0), 80)

            ' Get file icon and attributes
            ret2 = SHGetFileInfo(sPath, 0, myStFileInfo, _
                Marshal.SizeOf(myStFileInfo), (SHGFI_ICON Or SHGFI_SMALLICON))

            ' Convert icon handle to Icon object
            myIcon = System.Drawing.Icon.FromHandle(myStFileInfo.hIcon)
            ImageList2.Images.Add(myIcon)
            m_iImageIndex += 1
            GetImageIndex = m_iImageIndex - 1
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Resets the index counter together with the list, so that GetImageIndex starts handing out
    ''' positions from m_i_START_IMAGE_INDEX again.
    ''' </summary>
    Private Sub ClearImageList()
        Dim i As Integer
        Try
            m_iImageIndex = m_i_START_IMAGE_INDEX
            ImageList2.Images.Clear()
            For i = 0 To ImageList2.Images.Count - 1
                ImageList2.Images.RemoveAt(i)
            Next i
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "ClearImageList", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
    ''' <summary>
    ''' Depth-first walk over all loaded nodes that appends the Tag of each ticked node to
    ''' m_ImportList. Nodes are visited whether or not their parent is ticked, so a ticked file
    ''' below an unticked folder is still collected. Placeholder nodes carry no path.
    ''' </summary>
    Private Sub GetImportFilePaths(ByVal TreeNodes As TreeNodeCollection)
        Try
            For Each tn As TreeNode In TreeNodes
                If tn.Checked Then
                    m_ImportList.Add(CStr(tn.Tag))
                End If
                If tn.Nodes.Count > 0 Then
                    Call GetImportFilePaths(tn.Nodes)
                End If
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "GetImportFilePaths", _
                                     "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
#End Region
#Region "Import"
    ''' <summary>
    ''' Imports every collected path in list order. The target parent is the desktop or the active
    ''' category; if both options were checked the category wins, because its test runs second. The
    ''' target's authorizations are read once and copied to every new record. The loop stops on
    ''' abort, on the record limit check or on an unexpected exception, and entries that were
    ''' already written are kept.
    ''' </summary>
    Private Sub Import()
        Try
            ' Checked before any work, so an abort set earlier ends the import at once.
            If m_frmProgress.Abort Or m_bAbortImport Then
                m_bAbortImport = True
                Exit Sub
            End If
            Dim l_modImportFile As New modImportFile
            Dim l_FileInfo As FileInfo
            Dim l_KnowHowItemID As Guid
            Dim l_EntryID As Guid = Guid.Empty
            Dim l_EntryParentID As Guid
            l_EntryID = New Guid()
            If optAddUnderDesktop.Checked Then
                l_EntryID = m_DesktopID
            End If
            If optAddUnderActiveCategory.Checked Then
                l_EntryID = m_CategoryID
            End If
            Dim lAuthorizationList As New List(Of modAuthorization)
            ' Fills lAuthorizationList with the target entry's permissions; the return value is
            ' not used, and an empty list simply means no authorizations are copied.
            If m_IDBData.GetAuthorization(l_EntryID, lAuthorizationList) Then
            End If
            For Each sFile As String In m_ImportList

                ' DoEvents lets the progress form handle its abort button between files; without
                ' it the abort flag could only change after the loop ends.
                System.Windows.Forms.Application.DoEvents()
                If m_frmProgress.Abort Or m_bAbortImport Then
                    m_bAbortImport = True
                    Exit Sub
                End If
                ' When these two clsMain settings match and the database already holds more than
                ' 30 records, a message is shown and the import stops as failed, with no further
                ' files processed.
                If clsMain.LType = 0 And clsMain.VType <> 0 Then
                    If m_IDBData.GetAmountRecordsForLicense > 30 Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DEMOVERSION), MsgBoxStyle.Information, "KnowHowDB")
                        Me.ImportFaild = True
                        Exit Sub
                    End If
                End If
                ' One model object is reused for all files, so its failure flag and both text
                ' fields are reset before each file.
                l_modImportFile.FilePath = sFile
                l_modImportFile.ImportFaild = False
                l_modImportFile.Divers = ""
                l_modImportFile.DiversJustText = ""
                If chkWithCategores.Checked Then
                    If System.IO.Directory.Exists(l_modImportFile.FilePath) Then
                    End If
                Else
                    ' Only existing files are processed; folder paths and empty paths fail this
                    ' test and are neither counted nor marked as failed.
                    If File.Exists(l_modImportFile.FilePath) Then
                        ' Known-format mode: .doc, .rtf, .html, .htm and .txt are converted into a
                        ' text entry with type "k", titled with the file name without extension;
                        ' any other extension only marks this file as failed.
                        If optImportOnlyKnownFormat.Checked Then
                            l_FileInfo = New FileInfo(l_modImportFile.FilePath)
                            Select Case LCase(l_FileInfo.Extension)
                                Case ".doc", ".rtf", ".html", ".htm", ".txt"
                                    ' A fresh ID is created before conversion because
                                    ' GetTextFromFile names the image folder and image files after
                                    ' it, and MakeNewEntry then uses the same ID as the record ID.
                                    l_EntryParentID = Guid.NewGuid
                                    Call GetTextFromFile(l_modImportFile, l_EntryParentID)
                                    If Not l_modImportFile.ImportFaild Then
                                        If m_IDBData.MakeNewEntry(l_EntryParentID, _
                                                                         l_EntryID, _
                                                                         "k", _
                                                                         IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                                                         "", _
                                                                         l_modImportFile.Divers, _
                                                                         l_modImportFile.DiversJustText, _
                                                                         "", _
                                                                         Nothing) Then
                                            If Not lAuthorizationList Is Nothing Then
                                                If lAuthorizationList.Count > 0 Then
                                                    ' The same authorization objects are re-pointed to
                                                    ' the new record and given new IDs each time, so
                                                    ' every record gets its own copy of each row; a
                                                    ' failing AddAuthorization is ignored.
                                                    For Each lAu As modAuthorization In lAuthorizationList
                                                        lAu.RecordID = l_EntryParentID
                                                        lAu.AuthorizationID = Guid.NewGuid
                                                        If Not m_IDBData.AddAuthorization(lAu) Then

                                                        End If
                                                    Next
                                                End If
                                            End If
                                        Else
                                            l_modImportFile.ImportFaild = True
                                        End If
                                    End If
                                Case Else
                                    l_modImportFile.ImportFaild = True
                            End Select
                        End If
                        ' Link mode: every file becomes an entry with the system standard style
                        ' and no text, plus one link record pointing to the full file path.
                        If optImportJustAsLink.Checked Then
                            l_EntryParentID = Guid.NewGuid
                            If m_IDBData.MakeNewEntry(l_EntryParentID, _
                                                             l_EntryID, _
                                                             "k", _
                                                             IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                                             "", _
                                                             m_IDBSystem.DBInformation.TS_System_StandardStyle, _
                                                             "", _
                                                             "", _
                                                             Nothing) Then
                                Call m_IDBData.AddLink(Guid.NewGuid, _
                                                       l_EntryParentID, _
                                                       IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                                       l_modImportFile.FilePath, _
                                                       l_KnowHowItemID, _
                                                       "", 0, 1, "", False)
                                If Not lAuthorizationList Is Nothing Then
                                    If lAuthorizationList.Count > 0 Then
                                        For Each lAu As modAuthorization In lAuthorizationList
                                            lAu.RecordID = l_EntryParentID
                                            lAu.AuthorizationID = Guid.NewGuid
                                            If Not m_IDBData.AddAuthorization(lAu) Then

                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                l_modImportFile.ImportFaild = True
                            End If
                        End If
                        ' Mixed mode: known formats are converted exactly as in known-format mode,
                        ' and every other extension is stored as a link entry as in link mode.
                        If optImportKnownFormatAndLinkOther.Checked Then
                            l_FileInfo = New FileInfo(l_modImportFile.FilePath)
                            Select Case LCase(l_FileInfo.Extension)
                                Case ".doc", ".rtf", ".html", ".htm", ".txt"
                                    l_EntryParentID = Guid.NewGuid
                                    Call GetTextFromFile(l_modImportFile, l_EntryParentID)
                                    If Not l_modImportFile.ImportFaild Then
                                        If m_IDBData.MakeNewEntry(l_EntryParentID, _
                                                                         l_EntryID, _
                                                                         "k", _
                                                                         IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                                                         "", _
                                                                         l_modImportFile.Divers, _
                                                                         l_modImportFile.DiversJustText, _
                                                                         "", _
                                                                         Nothing) Then
                                            If Not lAuthorizationList Is Nothing Then
                                                If lAuthorizationList.Count > 0 Then
                                                    For Each lAu As modAuthorization In lAuthorizationList
                                                        lAu.RecordID = l_EntryParentID
                                                        lAu.AuthorizationID = Guid.NewGuid
                                                        If Not m_IDBData.AddAuthorization(lAu) Then

                                                        End If
                                                    Next
                                                End If
                                            End If
                                        Else
                                            l_modImportFile.ImportFaild = True
                                        End If
                                    End If
                                Case Else
                                    l_EntryParentID = Guid.NewGuid
                                    If m_IDBData.MakeNewEntry(l_EntryParentID, _
                                                                l_EntryID, _
                                                                "k", _
                                                                IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                                                "", _
                                                                m_IDBSystem.DBInformation.TS_System_StandardStyle, _
                                                                 "", _
                                                                 "", _
                                                                 Nothing) Then
                                        Call m_IDBData.AddLink(Guid.NewGuid, _
                                            l_EntryParentID, _
                                            IO.Path.GetFileNameWithoutExtension(l_modImportFile.FilePath), _
                                            l_modImportFile.FilePath, _
                                            l_KnowHowItemID, _
                                            "", 0, 1, "", False)
                                        If Not lAuthorizationList Is Nothing Then
                                            If lAuthorizationList.Count > 0 Then
                                                For Each lAu As modAuthorization In lAuthorizationList
                                                    lAu.RecordID = l_EntryParentID
                                                    lAu.AuthorizationID = Guid.NewGuid
                                                    If Not m_IDBData.AddAuthorization(lAu) Then

                                                    End If
                                                Next
                                            End If
                                        End If
                                    Else
                                        l_modImportFile.ImportFaild = True
                                    End If
                            End Select
                        End If
                        ' A file counts as imported only if no step set its failure flag; the
                        ' progress bar shows this count, not the number of list items processed.
                        If Not l_modImportFile.ImportFaild Then
                            m_iImportFilesCounter += 1
                        End If
                        m_frmProgress.UpdateProgressbar(m_iImportFilesCounter)
                    End If
                End If
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                    "Import", _
                                    "", _
                                    True, _
                                    m_ILogError, _
                                    ex)
            Me.ImportFaild = True
        End Try
    End Sub
#End Region
#Region "SharedFunctions"
    ''' <summary>
    ''' Picks the TextControl stream type from the file extension, loads the file into the hidden
    ''' control, applies the loaded page size and margins, and then lets GetTextControlText produce
    ''' the RTF in ImportFile.Divers; the plain text goes to DiversJustText. Both the form and the
    ''' file are marked failed when loading fails.
    ''' </summary>
    Private Function GetTextFromFile(ByRef ImportFile As modImportFile, ByVal guidNewGuid As Guid) As Boolean
        Try
            m_File = New FileInfo(ImportFile.FilePath)
            Select Case LCase(m_File.Extension)
                Case ".doc"
                    m_StreamType = StreamType.MSWord
                Case ".rtf"
                    m_StreamType = StreamType.RichTextFormat
                Case ".html", ".htm"
                    m_StreamType = StreamType.HTMLFormat
                Case ".txt"
                    m_StreamType = StreamType.PlainText
                Case Else
                    ' Any other extension leaves the stream type at its default value; Import only
                    ' calls this method for the five known extensions.
                    m_StreamType = Nothing
            End Select
            m_LoadSettings = New TXTextControl.LoadSettings
            ' Relative references inside the document, such as linked images, are resolved against
            ' the folder of the source file.
            m_LoadSettings.DocumentBasePath = Path.GetDirectoryName(ImportFile.FilePath)
            m_LoadSettings.ImageSearchPath = Path.GetDirectoryName(ImportFile.FilePath)
            Try
                ' The shared import options are applied before every load, because the same
                ' control is reused for all files.
                clsMain.SetStandardTextControlOptionsForImportExport(m_DummyTextControl)
                m_DummyTextControl.Load(ImportFile.FilePath, m_StreamType, m_LoadSettings)
            Catch
                Me.ImportFaild = True
                ImportFile.ImportFaild = True
                Return False
            End Try
            ' Takes the page size and margins that Load reported in m_LoadSettings, so
            ' GetTextControlText saves the page format of the source document.
            m_DummyTextControl.PageSize = New System.Drawing.Size(m_LoadSettings.PageSize.Width, m_LoadSettings.PageSize.Height)
            Try
                ' A failure to apply the margins is ignored, and the control keeps its previous
                ' margins.
                m_DummyTextControl.PageMargins = m_LoadSettings.PageMargins
            Catch
            End Try
            Call GetTextControlText(m_DummyTextControl, guidNewGuid, ImportFile)
            ' Read after the RTF save, so the plain text comes from the same loaded document.
            ImportFile.DiversJustText = m_DummyTextControl.Text
            Return True
        Catch ex As Exception
            Me.ImportFaild = True
            ImportFile.ImportFaild = True
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves the loaded document as an RTF string into ImportFile.Divers. Embedded images are
    ''' written as PNG files into a folder named after guidNewGuid under the system image path and
    ''' referenced from the RTF instead of being embedded. A failed save marks only the file as
    ''' failed; other errors also mark the form as failed.
    ''' </summary>
    Private Function GetTextControlText(ByRef TextControl As TXTextControl.TextControl, ByVal guidNewGuid As Guid, ByRef ImportFile As modImportFile) As Boolean
        Dim iCount As Integer
        Dim Image As TXTextControl.Image
        Try
            m_SaveSettings = New TXTextControl.SaveSettings
            m_SaveSettings.PageMargins = TextControl.PageMargins
            m_SaveSettings.PageSize = New System.Drawing.Size(TextControl.PageSize.Width, TextControl.PageSize.Height)
            m_SaveSettings.ImageSavePath = m_IDBSystem.DBInformation.TS_System_ImagePath & guidNewGuid.ToString & "\"
            m_SaveSettings.DocumentBasePath = m_IDBSystem.DBInformation.TS_System_ImagePath
            If TextControl.Images.Count > 0 Then
                iCount = 0
                For Each Image In TextControl.Images
                    ' File names continue after the image count. Example: with 3 images and guid G
                    ' the files are G_3.png, G_4.png and G_5.png.
                    Image.ExportFileName = guidNewGuid.ToString & "_" & (TextControl.Images.Count + iCount).ToString & ".png"
                    Image.ExportFilterIndex = 3
                    Image.ExportMaxResolution = 300
                    Image.SaveMode = TXTextControl.ImageSaveMode.SaveAsFileReference
                    iCount += 1
                Next
            End If
            Try
                TextControl.Save(ImportFile.Divers, TXTextControl.StringStreamType.RichTextFormat, m_SaveSettings)
            Catch
                ImportFile.ImportFaild = True
            End Try
            Return True
        Catch ex As Exception
            Me.ImportFaild = True
            ImportFile.ImportFaild = True
            Return False
        End Try
    End Function
#End Region
#Region "Property"
    ''' <summary>
    ''' Overall result of the dialog; it stays True after any failure during the run, and callers
    ''' read it after the dialog closes.
    ''' </summary>
    Public Property ImportFaild() As Boolean
        Get
            Return m_bImportFaild
        End Get
        Set(ByVal value As Boolean)
            m_bImportFaild = value
        End Set
    End Property
#End Region
#Region "Settings"
    ''' <summary>
    ''' Copies the node's icon index into its selected-icon index before selection, so a selected
    ''' folder or file keeps its own icon instead of the TreeView's default selected image.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Try
            e.Node.SelectedImageIndex = e.Node.ImageIndex
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, _
                                     "TreeView1_BeforeSelect", "", _
                                     True, _
                                     m_ILogError, _
                                     ex)
        End Try
    End Sub
#End Region
End Class
End Namespace
#End Region
