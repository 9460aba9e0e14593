Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements View.Interface.I_frmMain_MenueClicks, View.Interface.I_frmMain_MenueVisibility, View.Interface.I_frmMain

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam() As Integer) As Integer
    End Function 'SendMessage


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer 'Required by the Windows Form Designer

    Friend WithEvents AxImageManager_frmMain As AxXtremeCommandBars.AxImageManager
    Friend WithEvents AxDockingPane_frmMain As AxXtremeDockingPane.AxDockingPane
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents pnlTextControl As System.Windows.Forms.Panel
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtSpecialText As System.Windows.Forms.TextBox
    Friend WithEvents AxCommandBars_frmMain As AxXtremeCommandBars.AxCommandBars
    Friend WithEvents pnlRecordClosed As System.Windows.Forms.Panel
    Friend WithEvents llblNewRecord As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlListView As System.Windows.Forms.Panel
    Friend WithEvents pnlCommandBars As System.Windows.Forms.Panel
    Friend WithEvents pnlReconnect As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llblReconnectDB As System.Windows.Forms.LinkLabel
    Friend WithEvents lstList As System.Windows.Forms.ListView
    Friend WithEvents lchRecordID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchFullPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchInsertDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lchRecordType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchRecordIsDeleted As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RulerBar2 As TXTextControl.RulerBar
    Friend WithEvents RulerBar1 As TXTextControl.RulerBar
    Friend WithEvents OpenFileDialogGraphic As System.Windows.Forms.OpenFileDialog
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents stbDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbSearchResults As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbUserName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbUserGroupsList As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbSystemAdministrator As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbDBInfo As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lchShowRecordType As System.Windows.Forms.ColumnHeader

#Region "Members"

    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_IDBSystem As DB.Common.IDBSystem
    Private m_IDBData As DB.Common.IDBData

    Private m_I_mdiMain_Menue As View.Interface.I_mdiMain_Menue

    Private m_IfrmListView As View.Interface.I_frmListView
    Private m_IfrmTreeView As View.Interface.I_frmTreeView
    Private m_IfrmSearch As View.Interface.I_frmSearch
    Private m_IfrmFavorits As View.Interface.I_frmFavorits
    Private m_IfrmLinks As View.Interface.I_frmLinks
    Private m_IfrmPicturePreview As View.Interface.I_frmPicturePreview
    Private m_IfrmHistory As View.Interface.I_frmHistory

    Private m_I_AppAuth As View.Interface.I_AppAuth

    Private m_IConfig As ch.daltador.utils.Xml.Config.IConfig

#End Region

#Region "Constants"

    Private Const i_SPACE_BETWEEN_CONTROLS_VERTICAL As Integer = 3
    Private Const i_SPACE_BETWEEN_CONTROLS_HORIZONTAL As Integer = 3

    Private Const CtrlMask As Byte = 8

#End Region

#Region "Declarations"

    Private m_paneSearch As XtremeDockingPane.Pane
    Private m_paneTreeView As XtremeDockingPane.Pane
    Private m_paneListView As XtremeDockingPane.Pane
    Private m_paneFavorits As XtremeDockingPane.Pane
    Private m_paneLinks As XtremeDockingPane.Pane
    Private m_panePicture As XtremeDockingPane.Pane
    Private m_paneHistory As XtremeDockingPane.Pane

    Private m_ActiveHeaderFooter As TXTextControl.HeaderFooter

    Private m_bInsertTextFrame As Boolean
    Private m_pnlTextFramePanel As System.Windows.Forms.Panel

    Private m_iActivePanel As Integer

    Private m_iLastSelectdPaneForRecordFunctions As Integer

    Private m_guidActiveRecord As Guid

    Private m_sPreviousSearchText As String
    Private m_iFindText_Start As Integer

    'Für die SortierFunktion in der Menüleiste
    Private m_lvwColumnSorter As ch.daltador.utils.Divers.clsListViewColumSorter

    Private m_OpenedRecordList As List(Of modOpenedListItem)
    Private m_guidPreviousRecord As Guid

    Private m_bRecordIsClosed As Boolean

    Private m_bOpenRecordChanged As Boolean

    Private m_bListViewMouseRightClicked As Boolean

    Private m_HighlightTextList As List(Of modHighlightText)

    Private m_DummyTextControl As TXTextControl.TextControl

    Private m_DragItemsForCopyAndCut As List(Of Model.DB.modDragKnowHowItem) 'Für das Copy, Cut und Paste auf der StrukturDaten und auch für DD von LV -> StrukturDaten
    Private m_bFontAvail As Boolean 'wir müssen bestimmen ob die Font und Font größe gleich ist, oder bold, italic oder underline
    Private m_sFontName As String
    Private m_iFontSize As Integer
    Private m_cFontColor As System.Drawing.Color
    Private m_sFormattingStyle As String
    Private m_FontUnderlineStyle As TXTextControl.FontUnderlineStyle
    Private m_bFontBold As Boolean
    Private m_bFontItalic As Boolean
    Private m_bFontStrikeout As Boolean
    Private m_FontListFormat As TXTextControl.ListFormat
    Private m_FontParagraphFormat As TXTextControl.ParagraphFormat
    Private m_cFontTextBackColor As System.Drawing.Color

    'damit ich den Highligtcolor update in der Struktur checken kann
    Private m_guidGetRecordIDAfterHighlight As Guid
    Private m_bHighlightedActive As Boolean

#End Region

#Region "Imagelist Index Konstanten"

    Private Const img_CATEGORY As Int16 = 0
    Private Const img_RECORD As Int16 = 1
    Private Const img_TEMPLATE As Int16 = 2
    Private Const img_LINK_TO_OTHER_RECORD As Int16 = 3

#End Region

#Region "Listview Column Index Index Konstanten"

    Private Const col_LISTVIEW_COLUMN_INDEX_TITLE As Int16 = 0
    Private Const col_LISTVIEW_COLUMN_INDEX_VIEWRECORDTYPE As Int16 = 1
    Private Const col_LISTVIEW_COLUMN_INDEX_FULLPATH As Int16 = 2
    Private Const col_LISTVIEW_COLUMN_INDEX_USERNAME As Int16 = 3
    Private Const col_LISTVIEW_COLUMN_INDEX_INSERTDATE As Int16 = 4
    Private Const col_LISTVIEW_COLUMN_INDEX_MODBYUSERNAME As Int16 = 5
    Private Const col_LISTVIEW_COLUMN_INDEX_MODDATE As Int16 = 6
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDID As Int16 = 7
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDTYPE As Int16 = 8
    Private Const col_LISTVIEW_COLUMN_INDEX_RECORDISDELETED As Int16 = 9

#End Region

#Region "Picturebox and Menue Sizing"

    Private Const LVM_FIRST As Int32 = &H1000
    Private Const LVM_GETCOLUMNORDERARRAY As Int32 = LVM_FIRST + 59
    Private Const LVM_SETCOLUMNORDERARRAY As Int32 = LVM_FIRST + 58

#End Region

#Region "Text/Control Konstanten MessageConst"

    Private Const i_frm_TITLE_ID As Int16 = 0
    Private Const i_pane_LINKS_TITLE_ID As Int16 = 1
    Private Const i_pane_PICTURE_TITLE_ID As Int16 = 3
    Private Const i_pane_SEARCH_TITLE_ID As Int16 = 4
    Private Const i_pane_FAVORITES_TITLE_ID As Int16 = 5
    Private Const i_pane_TREEVIEW_TITLE_ID As Int16 = 6
    Private Const i_pane_LISTVIEW_TITLE_ID As Int16 = 7
    Private Const i_lbl_Label1_ID As Int16 = 8
    Private Const i_llbl_NEWRECORD_ID As Int32 = 9
    Private Const i_msg_OPEN_DATABASE_FAILD As Int16 = 10
    Private Const i_llbl_RECONNECT_DATABASE As Int16 = 11
    Private Const i_msg_PLEASE_INSERT_A_TITLE As Int16 = 12
    Private Const i_msg_DELETE_RECORD_QUESTION As Int16 = 13
    Private Const i_msg_WOULD_YOU_SAVE_RECORD As Int16 = 14
    Private Const i_pane_HISTORY_TITLE_ID As Int16 = 15
    Private Const i_msg_SAVING_RECORD_ID As Int16 = 16
    Private Const i_lch_RECORD As Int16 = 17
    Private Const i_lch_TITEL As Int16 = 18
    Private Const i_lch_FULLPATH As Int16 = 19
    Private Const i_lch_USERNAME As Int16 = 20
    Private Const i_lch_INSERT_DATE As Int16 = 21
    Private Const i_lch_MODIFIED_BY As Int16 = 22
    Private Const i_lch_MODIFIED_DATE As Int16 = 23
    Private Const i_lch_RECORD_TYPE As Int16 = 24
    Private Const i_msg_PLEASE_ENTER_CATEGORY_NAME As Int16 = 25
    Private Const i_msg_RESTORE_ITEM_FAILD As Int16 = 26
    Private Const i_msg_DELETE_RECORDS_FAILD As Int16 = 27
    Private Const i_msg_COULD_NOT_SET_AUTHORIZATION As Int16 = 30
    Private Const i_s_ENTRY_FROM_TEMPLATE As Int16 = 31
    Private Const i_msg_CREATE_ITEM_FROM_TEMPLATE_FAILD As Int16 = 32
    Private Const i_msg_EMPTY_RECYLED_BIN As Int16 = 33
    Private Const i_msg_COULD_NOT_FIND_AND_CREATE_WORKSPACE As Int16 = 34
    Private Const i_msg_FORMAT_OF_DIVERS_FIELD_IS_UNKNOWN As Int16 = 35

    Private Const i_msg_OLD_PASSWORD_NOT_EQUAL_NEW_PASSWORD As Int16 = 36
    Private Const i_msg_CHANGE_PASSWORD_SUCCESSFUL As Int16 = 37
    Private Const i_msg_CHANGE_PASSWORD_FAILD As Int16 = 38
    Private Const i_msg_RECORDISLOCKEDBY As Int16 = 39
    Private Const i_msg_DELETE_ALL_SELECTED As Int16 = 40
    Private Const i_stb_USERGROUP As Int16 = 41
    Private Const i_stb_USERNAME As Int16 = 42
    Private Const i_stb_SYSTEMADMINISTRATOR As Int16 = 43
    Private Const i_stb_DATABASEPATH As Int16 = 44
    Private Const i_stb_SEARCHRESULTS As Int16 = 45
    Private Const i_msg_NO_AUTHORIZATION_FOR_NEW_RECORD_ID As Int16 = 46
    Private Const i_msg_NO_AUTHORIZATION_FOR_SAVE_RECORD_ID As Int16 = 47
    Private Const i_msg_NO_AUTHORIZATION_FOR_DELETE_ID As Int16 = 48
    Private Const i_msg_NO_AUTHORIZATION_FOR_IMPORT_RECORD_ID As Int16 = 49
    Private Const i_msg_NO_AUTHORIZATION_FOR_RENAME_RECORD_ID As Int16 = 50
    Private Const i_msg_MORE_THAN_ONE_RECORD_SELECTED_ID As Int16 = 51
    Private Const i_msg_NO_AUTHORIZATION_FOR_DELETE_ITEMS_ID As Int16 = 52
    Private Const i_msg_NO_AUTHORIZATION_FOR_DELETE_TOO_MUCH_ID As Int16 = 53
    Private Const i_msg_NO_AUTHORIZATION_FOR_DROP_IN_THIS_CATEGORY_ID As Int16 = 54
    Private Const i_msg_NO_AUTHORIZATION_FOR_DRAG_ID As Int16 = 55
    Private Const i_msg_RECORD_NOT_FOUND As Int16 = 56
    Private Const i_stb_LOGED_IN_ON As Int16 = 57
    Private Const i_stb_ENVIRONMENT_NAME As Int16 = 58
    Private Const i_stb_DATABASE_NAME As Int16 = 59
    Private Const i_stb_DATABASE_PATH As Int16 = 60
    Private Const i_msg_DEMOVERSION As Int16 = 61
    Private Const i_msg_HEADER_AND_FOOTERS_ONLY_IN_PAGEVIEW As Int16 = 62
    Private Const i_msg_NO_HEADER_DEFINED As Int16 = 63
    Private Const i_msg_NO_FOOTER_DEFINED As Int16 = 64
    Private Const i_STANDARD_FOOTER_TEXT As Int16 = 65
    Private Const i_STANDARD_HEADER_TEXT As Int16 = 66
    Private Const i_FIRSTPAGE_FOOTER_TEXT As Int16 = 67
    Private Const i_FIRSTPAGE_HEADER_TEXT As Int16 = 68
    Private Const i_msg_NEW_RECORD_UNDER_DESKTOP As Int16 = 69
    Private Const i_DESKTOP_NAME As Int16 = 70
    Private Const i_msg_PATH_NOT_EXIST_FOR_SAVE As Int16 = 71
    Private Const i_msg_PATH_NOT_EXIST_FOR_SAVE_CREATE_IMAGE As Int16 = 72
    Private Const i_msg_DROP_ONLY_INTO_CATEGORIES As Int16 = 73
    Private Const i_msg_ATTACH_LINKS As Int16 = 74
    Private Const i_msg_COPY_LINKS As Int16 = 75
    Private Const i_msg_NO_AUTHORIZATION_FOR_CUT As Int16 = 76
    Private Const i_msg_SOMETHING_WRONG_WITH_PASTE As Int16 = 77
    Private Const i_lch_VIEWRECORDTYPE As Int16 = 78

#End Region

#Region "Menue Control Declaration"

    'TextControl
    Private mnu_PopUp_TextControl_Copy As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Cut As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Paste As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Text As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Font As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Bold As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Italic As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Underlined As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Ident As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_BulledIdent As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Graphic As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_Table_Edit As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_EditHyperlink As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_TextControl_TextFrame_Edit As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Textcontrol_TakeFormat As XtremeCommandBars.CommandBarButton

    'Treenode
    Private mnu_PopUp_Treeview_Refresh As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_NewCategory As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_NewRecord As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_NewRecordFromTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_NewTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_DeleteTreeNode As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_RenameTreeNode As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_Copy As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_Cut As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_Paste As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_AddToFavorites As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_OpenAllFolders As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_CloseAllFolders As XtremeCommandBars.CommandBarButton
    Private mnu_PopUp_Treeview_Authorization As XtremeCommandBars.CommandBarButton

    'TreeviewRecycled
    Private mnu_Popup_Treeview_Recycled_Restore As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Treeview_Recycled_DeleteAll As XtremeCommandBars.CommandBarButton

    'ListviewRecycled
    Private mnu_Popup_Listview_FrmMain_Restore As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_DeleteAll As XtremeCommandBars.CommandBarButton

    'Listview/Listview recycled
    Private mnu_Popup_Listview_FrmMain_NewCategory As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_NewRecord As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_NewRecordFromTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_NewTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_DeleteItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_RenameItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_Copy As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_Cut As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_Paste As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_AddToFavorites As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_FrmMain_Authorization As XtremeCommandBars.CommandBarButton

    Private mnu_Popup_Listview_NewCategory As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_NewRecord As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_NewRecordFromTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_NewTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_DeleteItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_RenameItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_AddToFavorites As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Listview_Authorization As XtremeCommandBars.CommandBarButton

    ' Listview Favorites 
    Private mnu_Popup_Favorit_NewRecordFromTemplate As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Favorit_RemoveItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Favorit_RenameItem As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Favorit_Authorization As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Favorit_Refresh As XtremeCommandBars.CommandBarButton

    'links
    Private mnu_Popup_Link_AddFile As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Link_AddHomepage As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Link_AddEmail As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Link_AddMedia As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Link_EditLink As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_Link_DeleteLink As XtremeCommandBars.CommandBarButton

    'history
    Private mnu_Popup_History_Recover As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_History_Delete As XtremeCommandBars.CommandBarButton
    Private mnu_Popup_History_Open As XtremeCommandBars.CommandBarButton

#End Region
End Class
End Namespace
