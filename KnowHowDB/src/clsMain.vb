' Starts the application and holds its shared constants and helpers. main shows a splash screen,
' reads the command line, start-up configuration and language texts, optionally runs the system
' check, reads the key file to set the edition, and then calls ConnectingAndLogin in a loop until
' a database is open and a user is logged in, before running the main form. ConnectingAndLogin
' picks the Access or SQL Server database singleton from the active environment's type, stores it
' in the shared m_IDBSystem and m_IDBData fields, and calls EnvironmentNotOK so the user can
' repair a broken environment. The system check opens and closes a Jet connection to model.khm
' through the shared Connection and ConnectionString properties. The other shared functions
' convert strings, escape apostrophes, clean file names and load RTF into a text control.
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Cryptography
Imports System.IO
Imports TXTextControl
Imports System.Globalization

''' <summary>
''' Every member is Shared, Const or a nested enum, so all of it is reached through clsMain without
''' an instance. main, marked STAThread, drives start-up and is the only caller of the private login
''' and system-check routines in this class.
''' </summary>
Public Class clsMain

#Region "Main application menue ids"

    ''' <summary>
    ''' Menu ids are grouped by top-level menu. Each menu has a base id ending in 00 (File 1100,
    ''' Edit 1200, View 1300, Insert 1400, Format 1500, Tools 1600, Window 1700, Help 1800, Table
    ''' 2000), and its items count up from that base. No id in these blocks repeats, so a new item
    ''' should take a number inside its menu's block that is not yet used.
    ''' </summary>
    Public Const MNU_FILE_ID As Short = 1100
    Public Const MNU_FILE_NEW_RECORD_ID As Short = 1101
    Public Const MNU_FILE_NEW_CATEGORY_ID As Short = 1102
    Public Const MNU_FILE_SAVE_RECORD_ID As Short = 1103
    Public Const MNU_FILE_DELETE_RECORD_ID As Short = 1104
    Public Const MNU_FILE_CLOSE_RECORD_ID As Short = 1105
    Public Const MNU_FILE_PRINT_PREVIEW_ID As Short = 1106
    Public Const MNU_FILE_PRINT_ID As Short = 1107
    Public Const MNU_FILE_IMPORT_RECORD_ID As Short = 1108
    Public Const MNU_FILE_EXPORT_RECORD_ID As Short = 1109
    Public Const MNU_FILE_CLOSE_APPLICATION_ID As Short = 1110
    Public Const MNU_FILE_PAGESETUP_ID As Short = 1111
    Public Const MNU_FILE_NEW_TEMPLATE_ID As Short = 1112
    Public Const MNU_FILE_RENAME_ID As Short = 1113
    Public Const MNU_FILE_NEW_RECORD_FROM_TEMPLATE_ID As Short = 1114
    Public Const MNU_FILE_SEND_TO_ID As Short = 1115
    Public Const MNU_FILE_SEND_TO_EMAIL_ID As Short = 1116
    Public Const MNU_FILE_SEND_TO_EMAIL_OUTLOOK_ATT_ID As Short = 1117
    Public Const MNU_FILE_SEND_TO_FILE_ID As Short = 1118

    Public Const MNU_EDIT_ID As Short = 1200
    Public Const MNU_EDIT_UNDO_ID As Short = 1201
    Public Const MNU_EDIT_REDO_ID As Short = 1202
    Public Const MNU_EDIT_GOTO_PREVIOUS_RECORD_ID As Short = 1203
    Public Const MNU_EDIT_GOTO_NEXT_RECORD_ID As Short = 1204
    Public Const MNU_EDIT_CUT_ID As Short = 1205
    Public Const MNU_EDIT_COPY_ID As Short = 1206
    Public Const MNU_EDIT_PASTE_ID As Short = 1207
    Public Const MNU_EDIT_PASTE_TEXT_ID As Short = 1208
    Public Const MNU_EDIT_GET_FORMAT_ID As Short = 1209
    Public Const MNU_EDIT_DELETE_LINK_ID As Short = 1210
    Public Const MNU_EDIT_SELECT_ALL_ID As Short = 1211
    Public Const MNU_EDIT_HYPERLINK_ID As Short = 1212
    Public Const MNU_EDIT_TARGET_ID As Short = 1213
    Public Const MNU_EDIT_DELETE_ID As Short = 1214
    Public Const MNU_EDIT_DELETE_ALL_HEADERANDFOOTER_ID As Short = 1215
    Public Const MNU_EDIT_DELETE_STANDARD_HEADERANDFOOTER_ID As Short = 1216
    Public Const MNU_EDIT_DELETE_FIRSTPAGE_HEADERANDFOOTER_ID As Short = 1217
    Public Const MNU_EDIT_FIND_ID As Short = 1218
    Public Const MNU_EDIT_REPLACE_ID As Short = 1219
    Public Const MNU_EDIT_GOTO_ID As Short = 1220
    Public Const MNU_EDIT_GOTO_STANDARD_HEADER_ID As Short = 1222
    Public Const MNU_EDIT_GOTO_FIRSTPAGE_HEADER_ID As Short = 1223
    Public Const MNU_EDIT_GOTO_STANDARD_FOOTER_ID As Short = 1224
    Public Const MNU_EDIT_GOTO_FIRSTPAGE_FOOTER_ID As Short = 1225
    Public Const MNU_EDIT_AUTHORIZATION_ID As Short = 1226

    ''' <summary>
    ''' The favorites, recycle bin and history groups sit inside the Edit block, each parent id
    ''' (1227, 1232, 1235) directly followed by its sub-items.
    ''' </summary>
    Public Const MNU_EDIT_FAVORITES_ID As Short = 1227
    Public Const MNU_EDIT_FAVORITES_ADD_ID As Short = 1228
    Public Const MNU_EDIT_FAVORITES_REMOVE_ID As Short = 1229
    Public Const MNU_EDIT_FAVORITES_RENAME_ID As Short = 1230
    Public Const MNU_EDIT_FAVORITES_REFRESH_ID As Short = 1231

    Public Const MNU_EDIT_RECYCLED_BIN_ID As Short = 1232
    Public Const MNU_EDIT_RECYCLED_BIN_RESTORE_ID As Short = 1233
    Public Const MNU_EDIT_RECYCLED_BIN_DELETE_ALL_ID As Short = 1234

    Public Const MNU_EDIT_HISTORY_ID As Short = 1235
    Public Const MNU_EDIT_HISTORY_RECOVER_ID As Short = 1236
    Public Const MNU_EDIT_HISTORY_DELETE_ID As Short = 1237

    Public Const MNU_EDIT_LINK_ID As Short = 1238
    Public Const MNU_EDIT_HISTORY_OPEN_ID As Short = 1239

    Public Const MNU_VIEW_ID As Short = 1300
    ''' <summary>
    ''' The declaration order here does not follow the numbers: these view-mode and switch entries
    ''' use 1314–1316, 1330 and 1333, while the layout and pane entries below use 1301–1313 and
    ''' 1334–1336.
    ''' </summary>
    Public Const MNU_VIEW_VIEWMODE_NORMAL_ID As Short = 1314
    Public Const MNU_VIEW_VIEWMODE_PAGEVIEW_ID As Short = 1315
    Public Const MNU_VIEW_VIEWMODE_FLOATINGTEXT_ID As Short = 1316
    Public Const MNU_VIEW_HEADERANDFOOTER_SWITCH_ID As Short = 1330
    Public Const MNU_VIEW_CONTROL_CHARS_ID As Short = 1333


    Public Const MNU_VIEW_RESET_LAYOUT_ID As Short = 1301
    Public Const MNU_VIEW_LOCK_PANELS_ID As Short = 1302
    Public Const MNU_VIEW_SHOW_STATUSBAR_ID As Short = 1303
    Public Const MNU_VIEW_TOOLBAR_ID As Short = 1304
    Public Const MNU_VIEW_TOOLBAR_TEXTBELOWICONS_ID As Short = 1305

    Public Const MNU_VIEW_PANES_ID As Short = 1306
    Public Const MNU_VIEW_PANES_SEARCH_ID As Short = 1307
    Public Const MNU_VIEW_PANES_TREEVIEW_ID As Short = 1308
    Public Const MNU_VIEW_PANES_LISTVIEW_ID As Short = 1309
    Public Const MNU_VIEW_PANES_FAVORITS_ID As Short = 1310
    Public Const MNU_VIEW_PANES_LINKS_ID As Short = 1311
    Public Const MNU_VIEW_PANES_PICTURE_ID As Short = 1312
    Public Const MNU_VIEW_PANES_HISTORY_ID As Short = 1334

    Public Const MNU_VIEW_REFRESH_ID As Short = 1313

    Public Const MNU_VIEW_OPEN_ALL_FOLDERS_ID As Short = 1335
    Public Const MNU_VIEW_CLOSE_ALL_FOLDERS_ID As Short = 1336

    Public Const MNU_INSERT_ID As Short = 1400
    Public Const MNU_INSERT_GRAPHIC_ID As Short = 1401
    Public Const MNU_INSERT_TEXTFRAME_ID As Short = 1409
    Public Const MNU_INSERT_TARGET_ID As Short = 1408
    Public Const MNU_INSERT_HEADERANDFOOTER_INSERT_ID As Short = 1410
    Public Const MNU_INSERT_HEADERANDFOOTER_INSERT_STANDARD_ID As Short = 1411
    Public Const MNU_INSERT_HEADERANDFOOTER_INSERT_FIRSTPAGE_ID As Short = 1412
    Public Const MNU_INSERT_HEADERANDFOOTER_CURRPAGE_ID As Short = 1413
    Public Const MNU_INSERT_HEADERANDFOOTER_PAGES_ID As Short = 1414
    Public Const MNU_INSERT_HYPERLINK_ID As Short = 1407
    Public Const MNU_INSERT_FILE_ID As Short = 1402
    Public Const MNU_INSERT_HOMEPAGE_ID As Short = 1403
    Public Const MNU_INSERT_EMAIL_ID As Short = 1404
    Public Const MNU_INSERT_MEDIA_ID As Short = 1405
    Public Const MNU_INSERT_DATE_ID As Short = 1406
    Public Const MNU_INSERT_PAGEBREAK_ID As Short = 1415

    Public Const MNU_FORMAT_ID As Short = 1500
    Public Const MNU_FORMAT_FONT_ID As Short = 1501
    Public Const MNU_FORMAT_STYLE_ID As Short = 1512
    Public Const MNU_FORMAT_FONT_PARAGRAPHS_ID As Short = 1511
    Public Const MNU_FORMAT_FONT_IDENT_ID As Short = 1510
    Public Const MNU_FORMAT_BOLD_ID As Short = 1502
    Public Const MNU_FORMAT_ITALIC_ID As Short = 1503
    Public Const MNU_FORMAT_UNDERLINED_ID As Short = 1504
    Public Const MNU_FORMAT_LEFTALIGNED_ID As Short = 1505
    Public Const MNU_FORMAT_CENTERED_ID As Short = 1506
    Public Const MNU_FORMAT_RIGHTALIGNED_ID As Short = 1507
    Public Const MNU_FORMAT_JUSTIFYALIGNED_ID As Short = 1514
    Public Const MNU_FORMAT_FONT_BIGGER_ID As Short = 1508
    Public Const MNU_FORMAT_FONT_SMALLER_ID As Short = 1509
    Public Const MNU_FORMAT_GRAPHIC_ID As Short = 1513
    Public Const MNU_FORMAT_TEXTFRAME_ID As Short = 1515

    Public Const MNU_TOOLS_ID As Short = 1600
    Public Const MNU_TOOLS_USER_ID As Short = 1601
    Public Const MNU_TOOLS_USER_MANAGE_ID As Short = 1602
    Public Const MNU_TOOLS_USER_CHANGEPWD_ID As Short = 1603
    Public Const MNU_TOOLS_USER_CHANGEUSER_ID As Short = 1604
    Public Const MNU_TOOLS_DATABASE_ID As Short = 1605
    Public Const MNU_TOOLS_DATABASE_NEW_ID As Short = 1606
    Public Const MNU_TOOLS_DATABASE_OPEN_ID As Short = 1607
    Public Const MNU_TOOLS_DATABASE_CLOSE_ID As Short = 1608
    Public Const MNU_TOOLS_DATABASE_RECONNECT_ID As Short = 1609
    Public Const MNU_TOOLS_DATABASE_CHANGEPWD_ID As Short = 1610
    Public Const MNU_TOOLS_DATABASE_COMPRESSDATA_ID As Short = 1612
    Public Const MNU_TOOLS_DATABASE_SYNCDB_ID As Short = 1613
    Public Const MNU_TOOLS_CHANGELINKS_ID As Short = 1614
    Public Const MNU_TOOLS_HISTORY_ID As Short = 1620

    Public Const MNU_TOOLS_TOOLS_ID As Short = 1615
    Public Const MNU_TOOLS_TOOLS_CALCULATOR_ID As Short = 1616
    Public Const MNU_TOOLS_TOOLS_CHARTABLE_ID As Short = 1617
    Public Const MNU_TOOLS_TOOLS_EDITOR_ID As Short = 1618
    Public Const MNU_TOOLS_OPTIONS_ID As Short = 1619

    Public Const MNU_TOOLS_ENVIRONMENT_ID As Short = 1621
    Public Const MNU_TOOLS_ENVIRONMENT_CONFIG_ID As Short = 1622
    Public Const MNU_TOOLS_ENVIRONMENT_BACKUP_ID As Short = 1623

    Public Const MNU_TABLE_ID As Short = 2000
    Public Const MNU_TABLE_INSERT_ID As Short = 2001
    Public Const MNU_TABLE_INSERT_TABLE_ID As Short = 2002
    Public Const MNU_TABLE_INSERT_COLUMS_RIGHT_ID As Short = 2003
    Public Const MNU_TABLE_INSERT_COLUMS_LEFT_ID As Short = 2004
    Public Const MNU_TABLE_INSERT_ROWS_ABOVE_ID As Short = 2005
    Public Const MNU_TABLE_INSERT_ROWS_BELOW_ID As Short = 2006
    Public Const MNU_TABLE_DELETE_ID As Short = 2007
    Public Const MNU_TABLE_DELETE_TABLE_ID As Short = 2008
    Public Const MNU_TABLE_DELETE_COLUMN_ID As Short = 2009
    Public Const MNU_TABLE_DELETE_ROW_ID As Short = 2010
    Public Const MNU_TABLE_EDIT_ID As Short = 2011
    Public Const MNU_TABLE_AUTOFIT_ID As Short = 2012

    Public Const MNU_WINDOW_ID As Short = 1700

    Public Const MNU_WINDOW_TABALIGN_ID As Short = 1701
    Public Const MNU_WINDOW_TABALIGN_TOP_ID As Short = 1702
    Public Const MNU_WINDOW_TABALIGN_RIGHT_ID As Short = 1703
    Public Const MNU_WINDOW_TABALIGN_LEFT_ID As Short = 1704
    Public Const MNU_WINDOW_TABALIGN_BOTTOM_ID As Short = 1705

    Public Const MNU_HELP_ID As Short = 1800
    Public Const MNU_HELP_SUPPORT_ID As Short = 1801
    Public Const MNU_HELP_FAQ_ID As Short = 1802
    Public Const MNU_HELP_TIPPS_ID As Short = 1803
    Public Const MNU_HELP_WEBSITE_ID As Short = 1804
    Public Const MNU_HELP_ONLINEHELP_ID As Short = 1805
    Public Const MNU_HELP_ABOUT_ID As Short = 1810

    Public Const MNU_ORDER_FULLVERSION_ID As Short = 1900

#End Region

#Region "Main application toolbar ids"

    ''' <summary>
    ''' Toolbar ids form their own small sequence from 1 to 8. It covers the toolbar captions and
    ''' the font, style, height and zoom combo boxes, and it is separate from the menu ids above.
    ''' </summary>
    Public Const i_tlb_STANDARD_CAPTION_ID As Short = 1
    Public Const i_tlb_FORMAT_CAPTION_ID As Short = 2
    Public Const i_TLB_FORMAT_cboFONT_ID As Short = 3
    Public Const i_TLB_FORMAT_cboSTYLES_ID As Short = 4
    Public Const i_TLB_FORMAT_cboHEIGHT_ID As Short = 5
    Public Const i_TLB_STANDARD_cboZOOM_ID As Short = 6
    Public Const i_tlb_TABLE_CAPTION_ID As Short = 7
    Public Const i_tlb_VIEW_CAPTION_ID As Short = 8

#End Region

#Region "Messages"

    ''' <summary>
    ''' Message ids are passed with the section name "clsMain" to GetLanguageText. Each one must
    ''' have a matching entry in the language file, or the dialogs in this class show no text for
    ''' it.
    ''' </summary>
    Private Const i_msg_COULD_NOT_CONNECT_DATABASE As Integer = 1
    Private Const i_msg_COULD_NOT_OPEN_DATABASE As Integer = 2
    Private Const i_msg_LOGIN_FAILD As Integer = 3
    Private Const i_msg_PASSWORD_ENVIRONMENT_NOT_CORRECT As Short = 4
    Private Const i_msg_DATABASE_NOT_FOUND As Short = 5
    Private Const i_msg_ENVIRONMENT_NOT_FOUND As Short = 6
    Private Const i_msg_SYSTEMCHECK_FAILD_BECAUSE As Short = 7
    Private Const i_msg_CURRENT_INTERNET_EXPLORER_IS As Short = 8
    Private Const i_msg_NEEDED_INTERNET_EXPLORER As Short = 9
    Private Const i_msg_CURRENT_MDAC_IS As Short = 10
    Private Const i_msg_NEEDED_MDAC As Short = 11
    Private Const i_msg_ENCRYPTION_FAILD As Short = 12
    Private Const i_msg_JET_ENGINE_FAILD As Short = 13
    Private Const i_msg_INSTELL_NEW_VERSION As Short = 14
    Private Const i_msg_FULL_VERSION_NOT_ENTERPRISE As Short = 15

    ''' <summary>
    ''' These public view-record-type ids continue the same numbering directly after the private
    ''' message ids, which end at 15.
    ''' </summary>
    Public Const i_clh_VIEWRECORDTYPE_CATEGORY As Short = 16
    Public Const i_clh_VIEWRECORDTYPE_KNOWHOW As Short = 17
    Public Const i_clh_VIEWRECORDTYPE_TEMPLATE As Short = 18

#End Region

#Region "Constanten"

    ''' <summary>
    ''' Assigned in main only after a successful login, just before Application.Run. It is therefore
    ''' Nothing throughout the splash, system check and login phases.
    ''' </summary>
    Public Shared mdiMain As View.Forms.mdiMain

    ''' <summary>
    ''' Created at the very start of main, so every later start-up step can write a status line to
    ''' it. It is then passed to mdiMain instead of being closed here.
    ''' </summary>
    Private Shared Splash As View.Forms.frmSplash

    ''' <summary>
    ''' The log instance is handed to every clsLogError.ErrorOccured call in this class. main sets
    ''' it right after the splash appears, before the command line is read.
    ''' </summary>
    Private Shared m_ILogError As ILogError
    Private Shared m_ILanguages As ILanguages

    ''' <summary>
    ''' The configuration singleton drives most start-up decisions in this class: key, language and
    ''' environment file paths, the edition, the dialog switches and the active environment used to
    ''' connect.
    ''' </summary>
    Private Shared m_IConfig As IConfig
    ''' <summary>
    ''' Both fields get the same object in ConnectingAndLogin, either the Access or the SQL Server
    ''' implementation, seen through two interfaces. The system-information calls and the data calls
    ''' therefore use one connection.
    ''' </summary>
    Private Shared m_IDBSystem As DB.Common.IDBSystem
    Private Shared m_IDBData As DB.Common.IDBData

    ''' <summary>
    ''' Filled by ReadCommandLine from the /e, /u, /p and /s switches. Each stays Nothing when its
    ''' switch is absent. The search text is Friend, so it is visible to other classes in the
    ''' assembly.
    ''' </summary>
    Private Shared m_sCommandLine_EnvironmentID As String
    Private Shared m_sCommandLine_UserName As String
    Private Shared m_sCommandLine_UserPassword As String
    Friend Shared m_sCommandLine_SearchText As String
    ''' <summary>
    ''' Character offset into the key file text. main looks for the first ";" after this position
    ''' and decrypts only the characters between ATPOS+1 and that semicolon.
    ''' </summary>
    Private Const ATPOS As Integer = 777

    'Application-Version as String
    Public Const APPLICATION_VERSION As String = "4.1.5"
    Public Const SYSADMINNAME As String = "SysAdmin"

    Public Const VIEW_VIEWMODE_PAGEVIEW As Integer = 0
    Public Const VIEW_VIEWMODE_NORMAL As Integer = 1
    Public Const VIEW_VIEWMODE_FLOATINGTEXT As Integer = 2
    Public Const APPLICATION_NAME As String = "KnowHowDB"
    Public Const VIEW_SCALEUNIT_MM As Integer = 0
    Public Const VIEW_SCALEUNIT_INCH As Integer = 1

    ''' <summary>
    ''' Record types are single letters, and the letter does not always match the name: the
    ''' workspace uses "d", the recycle bin "r" and the temporary node "z".
    ''' </summary>
    Public Const RECORD_TYPE_TEMPLATE As String = "t"
    Public Const RECORD_TYPE_KNOWHOW As String = "k"
    Public Const RECORD_TYPE_CATEGORY As String = "c"
    Public Const RECORD_TYPE_LINK As String = "l"
    Public Const RECORD_TYPE_WORKSPACE As String = "d"
    Public Const RECORD_TYPE_RECYLE_BIN As String = "r"
    Public Const RECORD_TYPE_TEMP_NODE As String = "z"

    ''' <summary>
    ''' GetDefaultKnowHowSearchForItem uses ATTACH_WORDS_WITH_AND (0) as the default way of
    ''' combining search words.
    ''' </summary>
    Public Const ATTACH_WORDS_WITH_AND As Integer = 0
    Public Const ATTACH_WORDS_WITH_OR As Integer = 1

    Public Const TREENODE_TAG_DELIMITER As String = ":"

    Public Const PICTURE_RESOLUTION As Integer = 300


#End Region

#Region "Worning: Don´t change the IDs. They are db ids."
    Public Const WINDOW_ID_PANE_UNDEFINED As Short = 0
    Public Const WINDOW_ID_PANE_SEARCH As Short = 1
    Public Const WINDOW_ID_PANE_TREEVIEW As Short = 2
    Public Const WINDOW_ID_PANE_LISTVIEW As Short = 3
    Public Const WINDOW_ID_PANE_FAVORITS As Short = 4
    Public Const WINDOW_ID_PANE_LINKS As Short = 5
    Public Const WINDOW_ID_PANE_PICTURE As Short = 6
    Public Const WINDOW_ID_PANE_HISTORY As Short = 7

    Public Const WINDOW_ID_PANEL_RECORD_CLOSED As Short = 8
    Public Const WINDOW_ID_PANEL_LISTVIEW As Short = 9
    Public Const WINDOW_ID_PANEL_TEXTCONTROL As Short = 10
#End Region

#Region "clsLoadMenuesAndToolbars"

    Public Const MENUE_TYPE_BUTTON As String = "Menue"
    Public Const MENUE_TYPE_POPUP As String = "Popup"

#End Region

#Region "CommandLine"

    ''' <summary>
    ''' Each argument is lowercased over its first two characters before it is compared with these
    ''' constants. The constants must therefore stay lowercase, and "/U" or "/E" on the command line
    ''' still match.
    ''' </summary>
    Private Const sCOMMANDLINE_ENVIRONMENT_ID As String = "/e"
    Private Const sCOMMANDLINE_CODE_FOR_USERNAME As String = "/u"
    Private Const sCOMMANDLINE_CODE_FOR_USERPASSWORD As String = "/p"
    Private Const sCOMMANDLINE_CODE_FOR_SEARCHTEXT As String = "/s"

#End Region

#Region "Links"
    ''' <summary>
    ''' Link type ids are 0, 1 and 3 to 6; no constant here uses 2.
    ''' </summary>
    Public Const LINKTYPE_UNDEFINED_ID As Integer = 0
    Public Const LINKTYPE_FILE_ID As Integer = 1
    Public Const LINKTYPE_KNOWHOWRECORD_ID As Integer = 3
    Public Const LINKTYPE_HOMEPAGE_ID As Integer = 4
    Public Const LINKTYPE_EMAIL_ID As Integer = 5
    Public Const LINKTYPE_MEDIA_ID As Integer = 6

    Public Const HomePageText As String = "http://www."
    Public Const MailTo As String = "mailto:"

    Public Const HELP_SUPPORT_LINK As String = "http://support.vendor.example"
    Public Const HELP_FAQ_LINK As String = "http://faq.vendor.example"
    Public Const HELP_TIPPS_LINK As String = "http://tipps.vendor.example"
    Public Const HELP_WEBSITE_LINK As String = "http://www.vendor.example"
    Public Const HELP_ONLINEHELP_LINK As String = "http://manual.vendor.example"


    Public Const HELP_SUPPORT_LINK_EN As String = "http://www.product.example/contact_support.asp"
    Public Const HELP_FAQ_LINK_EN As String = "http://www.product.example/faq.asp"
    Public Const HELP_TIPPS_LINK_EN As String = "http://www.product.example/tips.shtml"
    Public Const HELP_WEBSITE_LINK_EN As String = "http://www.product.example"
    Public Const HELP_ONLINEHELP_LINK_EN As String = "http://www.product.example/downloads/manual_english.pdf"

#End Region

#Region "VersionType/LicenceType"

    ''' <summary>
    ''' Edition ids step by 1000 from FREE (0) to ENTERPRISE (4000). main's Select Case compares
    ''' VType with these exact values. Any other value, for example from a damaged key file, falls
    ''' to Case Else and shows the home edition text.
    ''' </summary>
    Public Const VERSION_TYPE_FREE As Integer = 0
    Public Const VERSION_TYPE_HOME As Integer = 1000
    Public Const VERSION_TYPE_BUSINESS As Integer = 2000
    Public Const VERSION_TYPE_PROFESSIONAL As Integer = 3000
    Public Const VERSION_TYPE_ENTERPRISE As Integer = 4000

    Public Const VERSION_TYPE_FREE_TEXT As String = "Free Edition 2008"
    Public Const VERSION_TYPE_HOME_TEXT As String = "Home Edition 2008"
    Public Const VERSION_TYPE_BUSINESS_TEXT As String = "Business Edition 2008"
    Public Const VERSION_TYPE_PROFESSIONAL_TEXT As String = "Professional Edition 2008"
    Public Const VERSION_TYPE_ENTERPRISE_TEXT As String = "Enterprise Edition 2008"

    ''' <summary>
    ''' VCName and VPName come from fields 0 and 1 of the decrypted key file. VType starts from the
    ''' configured edition and LType from 0, and both are replaced by fields 2 and 3 when the key
    ''' file can be read. Without a readable key file the program runs with LType 0.
    ''' </summary>
    Public Shared VCName As String = ""
    Public Shared VPName As String = ""
    Public Shared VType As Integer = 0
    Public Shared LType As Integer = 0
    ''' <summary>
    ''' Only LType 1 counts as a full licence in main. It drops the " DEMO" suffix and skips both
    ''' the edition choice and the registration dialog. Any other value, 0 included, is treated as a
    ''' demo.
    ''' </summary>
    Public Const LI_TYPE_DEM As Integer = 0
    Public Const LI_TYPE_FUL As Integer = 1

#End Region

#Region "Translations"
    Public Const GUI_SURFACE_ID_OFFICE2003_TEXT As String = "Office 2003"
    Public Const GUI_SURFACE_ID_OFFICE2000_TEXT As String = "Office 2000"
    Public Const GUI_SURFACE_ID_OFFICEXP_TEXT As String = "Office XP"
    Public Const GUI_SURFACE_ID_WHIDBEY_TEXT As String = "Whidbey"
    Public Const GUI_SURFACE_ID_WINDOWSXP_TEXT As String = "Windows XP"

    Public Const DOCKING_DESIGN_DEFAULT_DESIGN As String = "Default"
    Public Const DOCKING_DESIGN_EXPLORER_DESIGN As String = "Explorer"
    Public Const DOCKING_DESIGN_OFFICE_DESIGN As String = "Office"
    Public Const DOCKING_DESIGN_GRIPPERED_DESIGN As String = "Gripped"
    Public Const DOCKING_DESIGN_NATIVEWINXP_DESIGN As String = "Native Windows"
    Public Const DOCKING_DESIGN_SHORTCUTBAR2003_DESIGN As String = "Shortcutbar 2003"
    Public Const DOCKING_DESIGN_OFFICE2003_DESIGN As String = "Office 2003"
    Public Const DOCKING_DESIGN_VISIO_DESIGN As String = "Visio"
    Public Const DOCKING_DESIGN_WHIDBEY_DESIGN As String = "Whidbey"

    Private Const sPATH_OF_LANGUAGE_RESSOURCE_FILE As String = "ControlTranslations\"

#End Region

#Region "Application logo"

    Public Const APPLICATIONLOGOPATH As String = "logo"

#End Region

#Region "Icon"
    Private Const ICON_PATH As String = "knowhowdb.ico"
    ''' <summary>
    ''' Stays Nothing when the icon file is not found at start-up.
    ''' </summary>
    Public Shared ApplicationIcon As System.Drawing.Icon = Nothing
#End Region

#Region "TextControl"

    ''' <summary>
    ''' A new instance is created on each SetTextControlText call. After Load, it also supplies the
    ''' page margins and page size that are copied to the control.
    ''' </summary>
    Private Shared m_LoadSettings As LoadSettings
    ''' <summary>
    ''' Holds the control's view mode from before SetTextControlText switches it to Normal, so the
    ''' mode can be restored once the RTF has been loaded.
    ''' </summary>
    Private Shared m_TextControlViewModeBefore As TXTextControl.ViewMode

#End Region

#Region "Database"

    ''' <summary>
    ''' Within this class only the system check sets these. InitializeMainComponent builds the Jet
    ''' connection string for model.khm and the connection object, and OpenCloseDataConnection opens
    ''' or closes that connection.
    ''' </summary>
    Private Shared m_Connection As System.Data.OleDb.OleDbConnection
    Private Shared m_sConnectionString As String

    Public Shared Property Connection() As System.Data.OleDb.OleDbConnection
        Get
            Return m_Connection
        End Get
        Set(ByVal value As System.Data.OleDb.OleDbConnection)
            m_Connection = value
        End Set
    End Property

    Public Shared Property ConnectionString() As String
        Get
            Return m_sConnectionString
        End Get
        Set(ByVal value As String)
            m_sConnectionString = value
        End Set
    End Property

#End Region

#Region "Check Systemrequirements"
    ''' <summary>
    ''' Minimum versions are parsed with the invariant culture, so the "." is always the decimal
    ''' separator, whatever the user's regional settings. model.khm is looked up relative to the
    ''' startup folder.
    ''' </summary>
    Private Const sMINMDACVERSION As String = "2.7"
    Private Const sMinIEVERSION As String = "5.5"
    Private Const m_sDBMODELPATH As String = "model.khm"

    ''' <summary>
    ''' These hold the shortened version strings left by CheckMDacVersion and CheckInternetExplorer,
    ''' not the full registry values. CheckSystemRequirements puts them into its failure message.
    ''' </summary>
    Private Shared m_sMDacVersion As String
    Private Shared m_sIEVersion As String

    Public Shared Property MDacVersion() As String
        Get
            Return m_sMDacVersion
        End Get
        Set(ByVal value As String)
            m_sMDacVersion = value
        End Set
    End Property

    Public Shared Property IEVersion() As String
        Get
            Return m_sIEVersion
        End Get
        Set(ByVal value As String)
            m_sIEVersion = value
        End Set
    End Property

    Shared m_sLastEnvironmentIDCheck As String = ""
    Shared m_sLastEnvironmentDBPassword As String = ""

    Enum InstallationTypes
        ADMINISTRATOR = 1
        USER = 2
    End Enum

    Enum VersionTypes
        MULTIUSER = 1
        SINGLEUSER = 2
    End Enum

    ''' <summary>
    ''' ConnectingAndLogin compares the environment type against clsConfig.DBTypes, not against this
    ''' nested enum, although the values (ACCESS 0, SQLSERVER 1) are the same.
    ''' </summary>
    Enum DBTypes
        ACCESS = 0
        SQLSERVER = 1
    End Enum

    ' Other names of the licence and edition; their values are the ones above.
    Enum LicenseType
        Free = LI_TYPE_DEM
    End Enum

    Enum VersionType
        Premium = VERSION_TYPE_FREE
    End Enum

    Enum enum_vbyesno
        ja = 1
    End Enum

#End Region

    Enum TaskPanelDesign
        TaskPanelThemeListView = 1 'xtpTaskPanelThemeListView
        TaskPanelThemeListViewOffice2003 = 2 'xtpTaskPanelThemeListViewOffice2003 
        TaskPanelThemeListViewOfficeXP = 3 'xtpTaskPanelThemeListViewOfficeXP 
        TaskPanelThemeNativeWinXP = 4 'xtpTaskPanelThemeNativeWinXP
        TaskPanelThemeNativeWinXPPlain = 5 'xtpTaskPanelThemeNativeWinXPPlain
        TaskPanelThemeOffice2000 = 6 'xtpTaskPanelThemeOffice2000
        TaskPanelThemeOffice2000Plain = 7 'xtpTaskPanelThemeOffice2000Plain
        TaskPanelThemeOffice2003 = 8 'xtpTaskPanelThemeOffice2003
        TaskPanelThemeOffice2003Plain = 9 'xtpTaskPanelThemeOffice2003Plain
        TaskPanelThemeOfficeXPPlain = 10 'xtpTaskPanelThemeOfficeXPPlain
        TaskPanelThemeShortcutBarOffice2003 = 11 'xtpTaskPanelThemeShortcutBarOffice2003
        TaskPanelThemeToolbox = 12 'xtpTaskPanelThemeToolbox 
        TaskPanelThemeToolboxWhidbey = 13 'xtpTaskPanelThemeToolboxWhidbey
    End Enum

    Enum GuiSurfaceID
        OFFICE2000 = 1
        OFFICE2003 = 2
        OFFICEXP = 3
        WINDOWSXP = 4
        WHIDBEY = 5
    End Enum

    Enum enumShortCutFunction
        ShortCutFunction_Undefined = 0
        ShortCutFunction_Copy = 1
        ShortCutFunction_Paste = 2
        ShortCutFunction_Cut = 3
        ShortCutFunction_Undo = 4
        ShortCutFunction_Redo = 5
        ShortcutFunction_SelectAll = 6
    End Enum

    Enum DragDropEffects
        Undefined = 0
        Move = 1
        Copy = 2
    End Enum

    Enum DockingDesignID
        DEFAULT_DESIGN = 1
        EXPLORER_DESIGN = 2
        GRIPPERED_DESIGN = 3
        NATIVEWINXP_DESIGN = 4
        OFFICE_DESIGN = 5
        OFFICE2003_DESIGN = 6
        SHORTCUTBAR2003_DESIGN = 7
        VISIO_DESIGN = 8
        WHIDBEY_DESIGN = 9
    End Enum

    Public Shared g_cSelectingColor As System.Drawing.Color = Color.FromArgb(-253)

    Enum TabAlignement
        TOP = 1
        RIGHT = 2
        BOTTOM = 3
        LEFT = 4
    End Enum

    Enum KnowHowDBControl
        Undefined = 0
        frmTreeview_TreeView = 1
        frmListview_ListView = 2
        frmMain_ListView = 3
        frmLinks_ListView = 4
    End Enum

    ''' <summary>
    ''' Runs start-up in a fixed order, because each step reads what an earlier one set. The
    ''' configuration comes before the language and key files, the key file before the edition
    ''' dialogs, the environments before the install wizard and login, and a successful login before
    ''' the path defaults and the main form. An exception that escapes any step is logged and main
    ''' returns, so the main form is never run.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub main()
        Try
            ' File.Exists and the Icon constructor resolve the relative ICON_PATH against the
            ' current working directory, not against Application.StartupPath. A shortcut with
            ' another working directory therefore leaves the icon unset.
            If System.IO.File.Exists(ICON_PATH) Then
                ApplicationIcon = New System.Drawing.Icon(ICON_PATH)
            Else
                ApplicationIcon = Nothing
            End If


            'Enabling visual styles
            System.Windows.Forms.Application.EnableVisualStyles()

            'Displaying the startup screen (the losgin-screen is equal to the main-form)
            Splash = New View.Forms.frmSplash(True)
            ' The splash is shown before any file is read so the status texts below are visible.
            ' DoEvents lets it paint, because main keeps the UI thread busy until Application.Run.
            Splash.Show()
            Splash.UpdateSplash("Starting application...")
            Splash.UpdateVersionType("")
            System.Windows.Forms.Application.DoEvents()

            'Reading Logfile configuration
            m_ILogError = clsLogError.GetInstance
            m_ILogError.sLogFilePath = ""

            Splash.UpdateSplash("Reading commandline...")
            'Read CommandLine
            ReadCommandLine()


            'Reads startupconfig.xml and stores paths for relative entireties
            m_IConfig = clsConfig.GetInstance
            Splash.UpdateSplash("Reading StartUpConfig.xml...")
            ' A failed read only shows a message. Start-up carries on with whatever values the
            ' configuration object holds.
            If Not m_IConfig.ReadStartUpConfigFromXml = True Then
                MsgBox("Could not read StartUpConfig.xml")
            End If


            'Reading Languages.xml
            m_ILanguages = clsXmlLanguages.GetInstance
            ' The active language id is taken from the start-up configuration before any language
            ' file is read.
            m_ILanguages.ActiveLanguage.LanguageID = m_IConfig.StartUpLanguage

            'is keyfile or envirnment.xml available on server?
            If System.IO.File.Exists(m_IConfig.GetKeyFilePathServer) Or System.IO.File.Exists(m_IConfig.GetKeyFilePathLocal) Then
                ' The key file is copied to the local path under the startup folder when either
                ' the server or the local copy exists. The licence read below works from the local
                ' path only.
                m_IConfig.CopyKeyFile(m_IConfig.GetKeyFilePathLocal(Application.StartupPath))
            End If


            ' The language file is loaded this early because the system check and the edition
            ' dialogs below show language texts. Any value other than "0" runs the check.
            If System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                m_ILanguages.sXmlLanguageFilePath = m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)
                m_ILanguages.ReadLanguagesFromXml()
            ElseIf m_IConfig.ShowSystemRequirement <> "0" Then
                MsgBox("Could not find " & m_IConfig.GetLanguageFilePathLocal(Application.StartupPath))
            End If
            If m_IConfig.ShowSystemRequirement <> "0" Then
                'check if the needed software and version is installed.
                CheckSystemRequirements()
            End If


            ' '/////////////////////// version control and lizenze activation
            VType = m_IConfig.XmlVType
            LType = 0
            ' The whole key file is read. The loop scans from position ATPOS+1 for the first ";"
            ' and keeps only the characters in between. Example: with that ";" at position 800,
            ' Mid(content, 778, 800 - 777 - 1 = 22) keeps characters 778 to 799. If no ";" follows
            ' the offset, the whole file text goes to decryption unchanged.
            If System.IO.File.Exists(m_IConfig.GetKeyFilePathLocal(Application.StartupPath)) Then
                Try
                    Dim KeyFilePath As String = ""
                    KeyFilePath = m_IConfig.GetKeyFilePathLocal(Application.StartupPath)
                    Dim LicenceContent As String = ""

                    Dim iAtPosition As Integer = 0
                    Dim SR As StreamReader = New StreamReader(KeyFilePath)
                    LicenceContent = SR.ReadToEnd
                    SR.Close()

                    Dim i As Integer
                    For i = ATPOS + 1 To LicenceContent.Length
                        If Mid(LicenceContent, i, 1) = ";" Then
                            iAtPosition = i
                            LicenceContent = Mid(LicenceContent, ATPOS + 1, iAtPosition - ATPOS - 1)
                            Exit For
                        End If
                    Next

                    ' The decrypted text is split on "=" and must hold at least four fields.
                    ' Fields 0 and 1 become VCName and VPName, and fields 2 and 3 go through CInt
                    ' into VType and LType. Too few fields or a non-numeric value throws into the
                    ' catch, which logs and shows "No license found". VType and LType keep
                    ' whatever was assigned before the failing line.
                    Dim DecryptedContent As String = ""
                    Dim clsCrypt As ICryptography = clsCryptographyInit.GetInstance

                    DecryptedContent = clsCrypt.DecryptString(LicenceContent)

                    Dim str As String()
                    str = Split(DecryptedContent, "=")

                    VCName = str(0)
                    VPName = str(1)
                    VType = CInt(str(2))
                    LType = CInt(str(3))
                Catch ex As Exception
                    clsLogError.ErrorOccured("clsMain", "Sub main", "No license found", False, m_ILogError, ex)
                    MsgBox("No license found", MsgBoxStyle.OkOnly, APPLICATION_NAME)
                End Try
            End If

            ' Without a full licence, each edition text except the free one gets the " DEMO"
            ' suffix. When ShowEditions is "1" and the edition is not free, the user can choose an
            ' edition in a dialog that works on m_IConfig. VType is then reread from the
            ' configuration.
            Dim sVERSION_TEXT As String = " DEMO"
            If LType = 1 Then
                sVERSION_TEXT = ""
            Else
                If m_IConfig.ShowEditions = "1" And VType <> VERSION_TYPE_FREE Then
                    Dim frm As New View.Forms.frmChooseEdition(m_IConfig)
                    frm.ShowDialog()
                    VType = m_IConfig.XmlVType
                End If
            End If
            ' Example: VType 2000 with LType 0 shows the upper-cased business text followed by "
            ' DEMO". The free edition never gets the suffix; instead it shows the advertising
            ' dialog when ShowFreeEdition is "1".
            Select Case VType
                Case VERSION_TYPE_FREE
                    Splash.UpdateVersionType(UCase(VERSION_TYPE_FREE_TEXT))
                    If m_IConfig.ShowFreeEdition = "1" Then
                        Dim freeeditionfrm As New View.Forms.frmFreeEditionAdvertising(m_IConfig)
                        freeeditionfrm.ShowDialog()
                    End If

                Case VERSION_TYPE_HOME
                    Splash.UpdateVersionType(UCase(VERSION_TYPE_HOME_TEXT) & sVERSION_TEXT)
                Case VERSION_TYPE_BUSINESS
                    Splash.UpdateVersionType(UCase(VERSION_TYPE_BUSINESS_TEXT) & sVERSION_TEXT)
                Case VERSION_TYPE_PROFESSIONAL
                    Splash.UpdateVersionType(UCase(VERSION_TYPE_PROFESSIONAL_TEXT) & sVERSION_TEXT)
                Case VERSION_TYPE_ENTERPRISE
                    Splash.UpdateVersionType(UCase(VERSION_TYPE_ENTERPRISE_TEXT) & sVERSION_TEXT)
                Case Else
                    Splash.UpdateVersionType(VERSION_TYPE_HOME_TEXT & sVERSION_TEXT)
            End Select

            'is environments local available?
            Splash.UpdateSplash("Reading Environments...")
            ' The path dialog appears only when neither the local nor the server environments file
            ' exists. Both read calls below run in every case.
            If Not System.IO.File.Exists(m_IConfig.GetEnvironmentsFilePathLocal) And Not System.IO.File.Exists(m_IConfig.GetEnvironmentsFilePathServer) Then
                Dim pathserverfilesfrm As New View.Forms.frmPathServerFiles(m_IConfig, VType, False)
                pathserverfilesfrm.ShowDialog()
            End If

            'Reading environments file to m_IConfig
            m_IConfig.ReadEnvironmentsLocal(m_IConfig.GetEnvironmentsFilePathLocal)
            m_IConfig.ReadEnvironmentsServer(m_IConfig.GetEnvironmentsFilePathServer)

            'is languages server available?
            If System.IO.File.Exists(m_IConfig.GetLanguageFilePathServer) Or System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal) Then
                m_IConfig.CopyLanguageFile(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath))
            End If

            'Reading Languages.xml
            If System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                m_ILanguages.sXmlLanguageFilePath = m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)
            Else
                MsgBox("Could not find " & m_IConfig.GetLanguageFilePathLocal(Application.StartupPath))
            End If

            'Reading Languages.xml
            Splash.UpdateSplash("Reading Languages.xml...")
            m_ILanguages.ReadLanguagesFromXml()
            m_ILanguages.ActiveLanguage.LanguageDescription = m_ILanguages.GetLanguageDescriotionFromID(m_IConfig.StartUpLanguage)

            ' Nothing set up yet (the first local environment has no database, as shipped): the
            ' install wizard asks for language, version, settings folder and database.
            If Not m_IConfig.EnvironmentsLocal Is Nothing AndAlso m_IConfig.EnvironmentsLocal.Count > 0 AndAlso m_IConfig.EnvironmentsLocal(0).DBDataSource = "" Then
                Dim frmInstall As New View.Forms.frmInstallWizardFrame
                If frmInstall.ShowDialog() = Windows.Forms.DialogResult.OK Then VType = m_IConfig.XmlVType
            End If

            'Create loginInfo
            Dim LoginInfo As New Model.DB.modLogin
            ' Command-line credentials are used only when /e, /u and /p were all given with
            ' non-empty values. Otherwise only the last user name from the configuration is filled
            ' in, and the environment and password stay unset. Example: "/eX /uAdmin" without /p
            ' falls back to the configured last user name.
            Dim bLoginInfoAvailable As Boolean = True

            If m_sCommandLine_EnvironmentID Is Nothing Or m_sCommandLine_EnvironmentID = "" Then
                bLoginInfoAvailable = False
            End If
            If m_sCommandLine_UserName Is Nothing Or m_sCommandLine_UserName = "" Then
                bLoginInfoAvailable = False
            End If
            If m_sCommandLine_UserPassword Is Nothing Or m_sCommandLine_UserPassword = "" Then
                bLoginInfoAvailable = False
            End If

            If bLoginInfoAvailable Then
                LoginInfo.EnvironmentID = m_sCommandLine_EnvironmentID
                LoginInfo.UserName = m_sCommandLine_UserName
                LoginInfo.Password = m_sCommandLine_UserPassword
            Else
                LoginInfo.UserName = m_IConfig.LastUserName
            End If


            '////////////////////////////   Login  ////////////////////////////////////
            Splash.UpdateSplash("Login...")
            System.Windows.Forms.Application.DoEvents()

            ' Without a full licence, the registration dialog is shown on every start for every
            ' edition except the free one (VType 0).
            If LType <> 1 Then
                If VType = 0 Then
                Else
                    Dim frmRegister As New View.Forms.frmRegisterFullVersion(m_IConfig, VType, False)
                    frmRegister.ShowDialog()
                End If
            End If

            ' Each failed attempt returns False and the whole connect-and-login sequence runs
            ' again, dialogs included. The loop ends only on success or through the End statements
            ' inside ConnectingAndLogin, or, for other editions, when the user cancels the login
            ' dialog shown after a failed attempt.
            While ConnectingAndLogin(LoginInfo) = False
                'Loop
                If VType <> VERSION_TYPE_PROFESSIONAL And VType <> VERSION_TYPE_ENTERPRISE Then
                    ' For editions other than Professional and Enterprise, this dialog receives
                    ' the same LoginInfo that ConnectingAndLogin is given by reference on the next
                    ' attempt. Those editions still connect to the first local environment.
                    Dim frmRetry As New View.Forms.frmLogin(LoginInfo, m_IConfig)
                    If frmRetry.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        End
                    End If
                End If
            End While

            ' Empty image and link paths default to folders under the startup folder, which are
            ' created when missing. Example: startup path C:\KH becomes C:\KH\pics\ and
            ' C:\KH\links\. The EndsWith check adds a backslash only when the startup path lacks
            ' one, so the separator is never doubled.
            If m_IDBSystem.DBInformation.TS_System_ImagePath = "" Then
                m_IDBSystem.DBInformation.TS_System_ImagePath = System.Windows.Forms.Application.StartupPath
                If Not m_IDBSystem.DBInformation.TS_System_ImagePath.EndsWith("\") Then
                    m_IDBSystem.DBInformation.TS_System_ImagePath = m_IDBSystem.DBInformation.TS_System_ImagePath & "\"
                End If
                m_IDBSystem.DBInformation.TS_System_ImagePath = m_IDBSystem.DBInformation.TS_System_ImagePath & "pics\"
                If Not System.IO.Directory.Exists(m_IDBSystem.DBInformation.TS_System_ImagePath) Then
                    System.IO.Directory.CreateDirectory(m_IDBSystem.DBInformation.TS_System_ImagePath)
                End If
            End If

            If m_IDBSystem.DBInformation.TS_System_LinkPath = "" Then
                m_IDBSystem.DBInformation.TS_System_LinkPath = System.Windows.Forms.Application.StartupPath
                If Not m_IDBSystem.DBInformation.TS_System_LinkPath.EndsWith("\") Then
                    m_IDBSystem.DBInformation.TS_System_LinkPath = m_IDBSystem.DBInformation.TS_System_LinkPath & "\"
                End If
                m_IDBSystem.DBInformation.TS_System_LinkPath = m_IDBSystem.DBInformation.TS_System_LinkPath & "links\"
                If Not System.IO.Directory.Exists(m_IDBSystem.DBInformation.TS_System_LinkPath) Then
                    System.IO.Directory.CreateDirectory(m_IDBSystem.DBInformation.TS_System_LinkPath)
                End If
            End If


            ' Called only after both defaults have been written into DBInformation, so it sees the
            ' final image and link paths.
            m_IDBSystem.SetDBInfo()

            ' The splash is passed on to the main form rather than closed here. Application.Run
            ' blocks until that form closes, which ends main.
            mdiMain = New View.Forms.mdiMain(m_IConfig, m_IDBSystem, m_IDBData, Splash)
            System.Windows.Forms.Application.Run(mdiMain)

        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "Sub main", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the user enters the correct database password for the active
    ''' environment and then confirms the configuration edit dialog. Cancelling either dialog, a
    ''' wrong password or an exception returns False. The body reads and updates
    ''' m_IConfig.EnvironmentActive directly, and both callers pass that same object.
    ''' </summary>
    Private Shared Function EnvironmentNotOK(ByRef ActiveEnvironment As modEnvironment) As Boolean
        Try
            Dim bPasswordIsOK As Boolean = False
            ' The "Password" entry starts empty. The comparison below reads it only after the
            ' dialog closes with OK.
            Dim hshValues As New System.Collections.Hashtable
            hshValues.Add("Password", "")
            Dim frm As New View.Forms.frmDBPasswordCheck(hshValues, m_IConfig.EnvironmentActive.EnvironmentName)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The entered text is compared with the in-memory DBPassword. The repair branch
                ' below also stores that value back in decrypted form.
                If hshValues.Item("Password") = m_IConfig.EnvironmentActive.DBPassword Then
                    bPasswordIsOK = True
                Else
                    MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_PASSWORD_ENVIRONMENT_NOT_CORRECT), MsgBoxStyle.OkOnly, clsMain.APPLICATION_NAME)
                    Return False
                End If
            Else
                Return False ' canceled so exit 
            End If

            'ask the user to repair the configuration
            If bPasswordIsOK Then
                ' The edit dialog works on a field-by-field copy. If the dialog is cancelled, the
                ' active environment stays exactly as it was.
                Dim ModifiedEnvironment As New modEnvironment
                ModifiedEnvironment.ConnectionString = m_IConfig.EnvironmentActive.ConnectionString
                ModifiedEnvironment.DBDataSource = m_IConfig.EnvironmentActive.DBDataSource
                ModifiedEnvironment.DBInitialCatalog = m_IConfig.EnvironmentActive.DBInitialCatalog
                ModifiedEnvironment.DBPassword = m_IConfig.EnvironmentActive.DBPassword
                ModifiedEnvironment.DBType = m_IConfig.EnvironmentActive.DBType
                ModifiedEnvironment.DBUserID = m_IConfig.EnvironmentActive.DBUserID
                ModifiedEnvironment.EnvironmentID = m_IConfig.EnvironmentActive.EnvironmentID
                ModifiedEnvironment.EnvironmentName = m_IConfig.EnvironmentActive.EnvironmentName
                ModifiedEnvironment.IsLocalEnvironment = m_IConfig.EnvironmentActive.IsLocalEnvironment

                Dim CRYPTOR As ICryptography = clsCryptographyInit.GetInstance
                ' The password is encrypted before the edit dialog and the Edit...Environment
                ' calls, so the XML files receive the encrypted form. It is decrypted again when
                ' copied back, so the active environment keeps the plain text that the password
                ' check compares against.
                ModifiedEnvironment.DBPassword = CRYPTOR.EncryptString(ModifiedEnvironment.DBPassword)

                Dim configfilepath As String = ""

                ' The environment's IsLocalEnvironment flag decides which side is edited. Local
                ' environments use the local config path and environments file, all others the
                ' server ones.
                If ModifiedEnvironment.IsLocalEnvironment Then
                    configfilepath = m_IConfig.GetConfigPathLocal
                Else
                    configfilepath = m_IConfig.GetConfigPathServer
                End If
                Dim frmConfigEdits As New frmConfigEdit(ModifiedEnvironment, False, m_IConfig.GetStandardModelDatabasePath, configfilepath)
                If frmConfigEdits.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If ModifiedEnvironment.IsLocalEnvironment Then
                        m_IConfig.EditEnvironmentLocal(ModifiedEnvironment.EnvironmentID, _
                                                      ModifiedEnvironment.EnvironmentName, _
                                                      ModifiedEnvironment.DBType, _
                                                      ModifiedEnvironment.DBDataSource, _
                                                      ModifiedEnvironment.DBPassword, _
                                                      ModifiedEnvironment.DBUserID, _
                                                      ModifiedEnvironment.DBInitialCatalog, _
                                                      ModifiedEnvironment.ConnectionString)
                        'write modification to xml-file
                        m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)
                    Else
                        m_IConfig.EditEnvironmentServer(ModifiedEnvironment.EnvironmentID, _
                                                      ModifiedEnvironment.EnvironmentName, _
                                                      ModifiedEnvironment.DBType, _
                                                      ModifiedEnvironment.DBDataSource, _
                                                      ModifiedEnvironment.DBPassword, _
                                                      ModifiedEnvironment.DBUserID, _
                                                      ModifiedEnvironment.DBInitialCatalog, _
                                                      ModifiedEnvironment.ConnectionString)
                        'write modification to xml-file
                        m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)
                    End If
                    ' Every edited field is copied back into the active environment, so the
                    ' caller's next connection attempt uses the repaired settings without reading
                    ' the XML again.
                    m_IConfig.EnvironmentActive.ConnectionString = ModifiedEnvironment.ConnectionString
                    m_IConfig.EnvironmentActive.DBDataSource = ModifiedEnvironment.DBDataSource
                    m_IConfig.EnvironmentActive.DBInitialCatalog = ModifiedEnvironment.DBInitialCatalog
                    m_IConfig.EnvironmentActive.DBType = ModifiedEnvironment.DBType
                    m_IConfig.EnvironmentActive.DBUserID = ModifiedEnvironment.DBUserID
                    m_IConfig.EnvironmentActive.EnvironmentID = ModifiedEnvironment.EnvironmentID
                    m_IConfig.EnvironmentActive.EnvironmentName = ModifiedEnvironment.EnvironmentName
                    m_IConfig.EnvironmentActive.IsLocalEnvironment = ModifiedEnvironment.IsLocalEnvironment
                    m_IConfig.EnvironmentActive.DBPassword = CRYPTOR.DecryptString(ModifiedEnvironment.DBPassword) ' If Config Repared Set New Values !!!
                Else
                    Return False
                End If
                ' Assigning to the function name sets the result to True. Execution then falls
                ' through to End Function without another Return.
                EnvironmentNotOK = True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "EnvironmentNotOK", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes one connection and login attempt. It returns True only after the database is open and
    ''' UserLogin accepts the credentials in LoginInfo; each failure shows a message and returns
    ''' False so main can retry. Professional and Enterprise pick environment and credentials in
    ''' frmLogin on each attempt, while other editions use the first local environment. A cancelled
    ''' login, missing environments or a full licence of a lower edition on SQL Server ends the
    ''' process through End.
    ''' </summary>
    Private Shared Function ConnectingAndLogin(ByRef LoginInfo As Model.DB.modLogin) As Boolean
        Try
            'Connect to databae
            If VType = VERSION_TYPE_PROFESSIONAL Or VType = VERSION_TYPE_ENTERPRISE Then
                Dim frm As New View.Forms.frmLogin(LoginInfo, m_IConfig)

                If frm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    ' End App when Cancel is clicked
                    End
                End If
            Else
                'If Not Professional -> Set default Environment to first entry in langauge file.
                If m_IConfig Is Nothing Then
                    MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_ENVIRONMENT_NOT_FOUND), MsgBoxStyle.Critical, clsMain.APPLICATION_NAME)
                    End
                Else
                    If m_IConfig.EnvironmentsLocal Is Nothing Then
                        MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_ENVIRONMENT_NOT_FOUND), MsgBoxStyle.Critical, clsMain.APPLICATION_NAME)
                        End
                    Else
                        ' Only a missing configuration or a Nothing environment list ends the
                        ' application. Otherwise the first local entry's id is activated on every
                        ' attempt.
                        m_IConfig.SetEnvironmentActive(m_IConfig.EnvironmentsLocal(0).EnvironmentID, True)
                    End If
                End If
            End If

            ' Whichever branch runs ends by storing one singleton in both m_IDBSystem and
            ' m_IDBData, which the ConnectDatabase and UserLogin calls below use.
            Select Case m_IConfig.EnvironmentActive.DBType
                Case clsConfig.DBTypes.ACCESS
                    'DB-File is in the configuration saved with the full path
                    'FILE_NOT_FOUND
                    '5, "Datenbank konnte nicht gefunden werden: "
                    If Not System.IO.File.Exists(m_IConfig.EnvironmentActive.DBDataSource) Then
                        If m_IConfig.EnvironmentActive.DBDataSource = "" Then
                            ' !!! Hier soll die Configdatei berichtigt werden, da noch keine DBSource eingegeben wurde !!!

                            If EnvironmentNotOK(m_IConfig.EnvironmentActive) = False Then
                                Return False
                            End If
                            If m_IConfig.EnvironmentActive.DBType = clsConfig.DBTypes.SQLSERVER Then
                                Return False
                            End If
                        Else
                            MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_DATABASE_NOT_FOUND) & m_IConfig.EnvironmentActive.DBDataSource, MsgBoxStyle.OkOnly, clsMain.APPLICATION_NAME)
                            ' !!! Hier soll die Configdatei modifiziert werden, weil die Datenbankdatei nicht existiert !!!

                            If EnvironmentNotOK(m_IConfig.EnvironmentActive) = False Then
                                Return False
                            End If
                            If m_IConfig.EnvironmentActive.DBType = clsConfig.DBTypes.SQLSERVER Then
                                Return False
                            End If

                        End If
                    End If


                    '=================================================================================
                    'Initialise database access object
                    'IMPORTANT !!! Only one object can be initiated because the should use the same data connection
                    Dim DBAccess As KnowHowDB.DB.Access.clsDBAccessImpl = KnowHowDB.DB.Access.clsDBAccessImpl.GetInstance
                    Dim DBAccessInterface As KnowHowDB.DB.Access.IDBAccess = DBAccess

                    '"CONNECT_DB_FAILED" <-- not in database
                    '1, "Verbindung zur Datenbank ist Fehlgeschlagen."
                    If Not DBAccessInterface.SetDBConnection(m_IConfig.EnvironmentActive) Then
                        MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_COULD_NOT_CONNECT_DATABASE), MsgBoxStyle.OkOnly)
                        Return False
                    End If
                    m_IDBSystem = DBAccess
                    m_IDBData = DBAccess

                    '=================================================================================

                Case clsConfig.DBTypes.SQLSERVER


                    'IMPORTANT !!!
                    'Code in the following region must be copied into the frmLoadConfigurations.vb
                    '====================================================================================
                    If LType = 1 And (VType = VERSION_TYPE_HOME Or VType = VERSION_TYPE_BUSINESS Or VType = VERSION_TYPE_PROFESSIONAL) Then
                        MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_FULL_VERSION_NOT_ENTERPRISE), MsgBoxStyle.Information, clsMain.APPLICATION_NAME)
                        End
                    End If

                    Dim DBSql As KnowHowDB.DB.Sql.clsDBSqlImpl = KnowHowDB.DB.Sql.clsDBSqlImpl.GetInstance
                    Dim DBSqlInterface As KnowHowDB.DB.Sql.IDBSql = DBSql
                    'CONNECT_DB_FAILED <-- not in database
                    '1, "Verbindung zur Datenbank ist Fehlgeschlagen."
                    If Not DBSqlInterface.SetDBConnection(m_IConfig.EnvironmentActive) Then
                        MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_COULD_NOT_CONNECT_DATABASE), MsgBoxStyle.OkOnly)
                        Return False
                    End If
                    m_IDBSystem = DBSql
                    m_IDBData = DBSql

                    'IMPORTANT !!!
                    'Code in the previous region must be copied into the frmLoadConfigurations.vb
                    '=======================================================================================


            End Select

            'Connect to database
            Dim bAlreadyConnected As Boolean = False
            ' ConnectDatabase reports success through the flag passed in, which is read back
            ' afterwards. When the database is not open, the user may repair the environment, but
            ' the result of that call is ignored and the attempt returns False in every case, so
            ' the retry connects again with the repaired settings.
            m_IDBSystem.ConnectDatabase(bAlreadyConnected, False)
            If Not bAlreadyConnected Then
                MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_COULD_NOT_OPEN_DATABASE), MsgBoxStyle.Information, clsMain.APPLICATION_NAME)
                'Check if the dbfile has an session...
                EnvironmentNotOK(m_IConfig.EnvironmentActive)
                Return False
            End If

            'Login
            If Not m_IDBSystem.UserLogin(LoginInfo.UserName, LoginInfo.Password) Then
                '3, "Benutzer konnte nicht angemeldet werden. Bitte überprüfen Sie Benutzername und Passwort."
                MsgBox(m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_LOGIN_FAILD), MsgBoxStyle.OkOnly)
                Return False
            End If

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "Sub main", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans the arguments after index 0 of GetCommandLineArgs, which holds the program path. It
    ''' stores the text after each two-character switch, and a later occurrence of the same switch
    ''' overwrites an earlier one. Example: "/UAdmin" matches without regard to case and stores
    ''' "Admin". A bare "/u" stores an empty string, which main treats as missing. Returns True
    ''' unless an exception is logged.
    ''' </summary>
    Private Shared Function ReadCommandLine() As Boolean
        Try
            Dim i As Integer
            Dim sCommandPart As String

            For i = 1 To System.Environment.GetCommandLineArgs.Length - 1
                sCommandPart = System.Environment.GetCommandLineArgs(i)

                If LCase(Left(sCommandPart, 2)) = sCOMMANDLINE_ENVIRONMENT_ID Then
                    ' sCommandPart keeps the stripped value, so the later checks in this pass test
                    ' the remainder. Example: "/e/uAdmin" stores "/uAdmin" as the environment id
                    ' and then "Admin" as the user name.
                    sCommandPart = Mid(sCommandPart, 3)
                    m_sCommandLine_EnvironmentID = sCommandPart
                End If

                If LCase(Left(sCommandPart, 2)) = sCOMMANDLINE_CODE_FOR_USERNAME Then
                    sCommandPart = Mid(sCommandPart, 3)
                    m_sCommandLine_UserName = sCommandPart
                End If

                If LCase(Left(sCommandPart, 2)) = sCOMMANDLINE_CODE_FOR_USERPASSWORD Then
                    sCommandPart = Mid(sCommandPart, 3)
                    m_sCommandLine_UserPassword = sCommandPart
                End If

                If LCase(Left(sCommandPart, 2)) = sCOMMANDLINE_CODE_FOR_SEARCHTEXT Then
                    sCommandPart = Mid(sCommandPart, 3)
                    m_sCommandLine_SearchText = sCommandPart
                End If
            Next
            ReadCommandLine = True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "ReadCommandLine", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#Region "GetLanguageRessourcePath"

    ''' <summary>
    ''' Maps an English language name, compared in lower case, to a relative resource DLL path under
    ''' ControlTranslations. Select Case takes the first matching branch, and any name not listed
    ''' gets the English resource. Example: "German" and "GERMAN" both return the path ending in
    ''' ResourceDe.dll, and "Klingon" returns the one ending in ResourceEn.dll.
    ''' </summary>
    Public Shared Function GetRessourcePathForLayout(ByVal sLanguage As String) As String
        Try
            Select Case LCase(sLanguage)
                Case "arabic" : Return "ControlTranslations\SuitePro.ResourceArSa.dll"
                Case "czech" : Return "ControlTranslations\SuitePro.ResourceCs.dll"
                Case "danish" : Return "ControlTranslations\SuitePro.ResourceDa.dll"
                Case "german" : Return "ControlTranslations\SuitePro.ResourceDe.dll"
                Case "greek" : Return "ControlTranslations\SuitePro.ResourceEl.dll"
                Case "english" : Return "ControlTranslations\SuitePro.ResourceEn.dll"
                Case "spanish" : Return "ControlTranslations\SuitePro.ResourceEs.dll"
                Case "estonian" : Return "ControlTranslations\SuitePro.ResourceEt.dll"
                Case "finnish" : Return "ControlTranslations\SuitePro.ResourceFi.dll"
                Case "french" : Return "ControlTranslations\SuitePro.ResourceFr.dll"
                Case "hebrew" : Return "ControlTranslations\SuitePro.ResourceHe.dll"
                Case "croatian" : Return "ControlTranslations\SuitePro.ResourceHr.dll"
                Case "hungarian" : Return "ControlTranslations\SuitePro.ResourceHu.dll"
                Case "italian" : Return "ControlTranslations\SuitePro.ResourceIt.dll"
                Case "japanese" : Return "ControlTranslations\SuitePro.ResourceJa.dll"
                Case "korean" : Return "ControlTranslations\SuitePro.ResourceKo.dll"
                Case "lithuanian" : Return "ControlTranslations\SuitePro.ResourceLt.dll"
                Case "latvian" : Return "ControlTranslations\SuitePro.ResourceLv.dll"
                Case "dutch" : Return "ControlTranslations\SuitePro.ResourceNl.dll"
                Case "norwegian" : Return "ControlTranslations\SuitePro.ResourceNo.dll"
                Case "polish" : Return "ControlTranslations\SuitePro.ResourcePl.dll"
                Case "portuguese" : Return "ControlTranslations\SuitePro.ResourcePt.dll"
                Case "portuguese" : Return "ControlTranslations\SuitePro.ResourcePtBr.dll"
                Case "romanian" : Return "ControlTranslations\SuitePro.ResourceRo.dll"
                Case "russian" : Return "ControlTranslations\SuitePro.ResourceRu.dll"
                Case "slovak" : Return "ControlTranslations\SuitePro.ResourceSk.dll"
                Case "slovenian" : Return "ControlTranslations\SuitePro.ResourceSl.dll"
                Case "swedish" : Return "ControlTranslations\SuitePro.ResourceSv.dll"
                Case "thai" : Return "ControlTranslations\SuitePro.ResourceTh.dll"
                Case "ukrainian" : Return "ControlTranslations\SuitePro.ResourceUk.dll"
                Case "chinese" : Return "ControlTranslations\SuitePro.ResourceZhCn.dll"
                Case "chinese" : Return "ControlTranslations\SuitePro.ResourceZhTw.dll"
                Case Else : Return "ControlTranslations\SuitePro.ResourceEn.dll"
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "GetRessourcePathForLayout", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' IsDate and CDate follow the current culture's date format. Text that is not a date gives
    ''' Date.MinValue instead of throwing, so callers can test for that value.
    ''' </summary>
    Public Shared Function StringToDate(ByVal sString As String) As Date
        Try
            If IsDate(sString) Then
                StringToDate = CDate(sString)
            Else
                StringToDate = Date.MinValue
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "StringToDate", "", True, m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Nothing or an empty string returns the default Guid without logging. Malformed text makes
    ''' the Guid constructor throw; that case is logged and returns Guid.Empty, the same value, so
    ''' callers cannot tell a bad string from a missing one.
    ''' </summary>
    Public Shared Function StringToGuid(ByVal sGuidAsString As String) As Guid
        Dim EmptyGuid As Guid
        Try
            If sGuidAsString Is Nothing Then
                Return EmptyGuid
            End If
            If sGuidAsString = "" Then
                Return EmptyGuid
            End If
            Dim nGuid As Guid = New Guid(sGuidAsString)
            Return nGuid
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "StringToGuid", "", True, m_ILogError, ex)
            Return Guid.Empty
        End Try
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the text can be placed inside a single-quoted SQL literal.
    ''' Example: it's becomes it''s. Appending an empty string turns a Nothing result into "".
    ''' </summary>
    Public Shared Function RAISForSQL(ByVal sReplaceApostropheInsStringForSQL As String) As String
        Try
            Dim sSQLString As String = Replace(sReplaceApostropheInsStringForSQL, "'", "''") & ""
            Return sSQLString
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "RAISForSQL", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a new search item on every call, with empty text, a new System.Guid as category, both
    ''' restriction flags off and words joined with AND. A caller can change the item it gets
    ''' without affecting other callers.
    ''' </summary>
    Public Shared Function GetDefaultKnowHowSearchForItem() As Model.DB.modKnowHowSearchForItem
        Dim modKnowHowSearchForItem As Model.DB.modKnowHowSearchForItem
        Try
            modKnowHowSearchForItem = New Model.DB.modKnowHowSearchForItem
            With modKnowHowSearchForItem
                .SearchText = ""
                .SearchCategory = New System.Guid
                .SearchOnlyInRecords = False
                .SearchOnlyInTitle = False
                .AttachWordsWith = clsMain.ATTACH_WORDS_WITH_AND
            End With
            Return modKnowHowSearchForItem
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "GetDefaultKnowHowSearchForItem", "", True, m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads the RTF string sDivers into the given control. An empty or "\" path falls back to the
    ''' startup folder, and both paths get a trailing backslash, so "C:\Data" becomes "C:\Data\"
    ''' before the control uses them to resolve images and relative document paths. Returns False
    ''' after logging when any step throws.
    ''' </summary>
    Public Shared Function SetTextControlText(ByRef sDivers As String, ByVal sImageDocumentBasePath As String, ByVal sImageImageSearchPath As String, ByRef TextControl As TXTextControl.TextControl) As Boolean
        Try
            m_LoadSettings = New TXTextControl.LoadSettings
            If sImageDocumentBasePath = "" Or sImageDocumentBasePath = "\" Then
                m_LoadSettings.DocumentBasePath = Application.StartupPath
            Else
                m_LoadSettings.DocumentBasePath = sImageDocumentBasePath
            End If

            If sImageImageSearchPath = "" Or sImageImageSearchPath = "\" Then
                m_LoadSettings.ImageSearchPath = Application.StartupPath
            Else
                m_LoadSettings.ImageSearchPath = sImageImageSearchPath
            End If

            If Not m_LoadSettings.DocumentBasePath.EndsWith("\") Then
                m_LoadSettings.DocumentBasePath = m_LoadSettings.DocumentBasePath & "\"
            End If

            If Not m_LoadSettings.ImageSearchPath.EndsWith("\") Then
                m_LoadSettings.ImageSearchPath = m_LoadSettings.ImageSearchPath & "\"
            End If
            ' The view mode must be saved after this removal but before the call below, because
            ' that call switches the control to Normal view and would otherwise lose the user's
            ' mode.
            TextControl.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.All)
            m_TextControlViewModeBefore = TextControl.ViewMode

            clsMain.SetStandardTextControlOptionsForImportExport(TextControl)

            TextControl.Load(sDivers, TXTextControl.StringStreamType.RichTextFormat, m_LoadSettings)
            TextControl.ViewMode = m_TextControlViewModeBefore

            ' After Load the settings object carries the page margins and size read from the
            ' document. Copying them gives the control the loaded document's page layout.
            TextControl.PageMargins = m_LoadSettings.PageMargins
            TextControl.PageSize = m_LoadSettings.PageSize
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "SetTextControlText", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts the control into the state this class loads documents in: no headers or footers of any
    ''' type, and Normal view mode. SetTextControlText saves and restores the view mode around this
    ''' call.
    ''' </summary>
    Public Shared Sub SetStandardTextControlOptionsForImportExport(ByRef TextControl As TXTextControl.TextControl)
        Try
            'Textcontrol finally modified

            TextControl.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.All)
            TextControl.ViewMode = TXTextControl.ViewMode.Normal
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "SetStandardTextControlOptions", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps each character from a fixed set and replaces every other character with a space, so
    ''' the result has the same length as the input. The set holds ASCII letters and digits, some
    ''' accented letters and listed punctuation. The dot, slash, backslash, colon, star, question
    ''' mark, double quote, angle brackets, pipe and space itself are not in it. Example: "v1.2:
    ''' notes/a" becomes "v1 2  notes a".
    ''' </summary>
    Public Shared Function PrepareFileNameWithoutSpectalCharacters(ByVal sTitle As String) As String
        Try
            Dim sPreparedTitle As String
            Dim i As Integer

            sPreparedTitle = ""
            For i = 1 To Len(sTitle)
                If Mid(sTitle, i, 1) = "a" Or Mid(sTitle, i, 1) = "b" Or Mid(sTitle, i, 1) = "c" Or _
                        Mid(sTitle, i, 1) = "d" Or Mid(sTitle, i, 1) = "e" Or Mid(sTitle, i, 1) = "f" Or _
                        Mid(sTitle, i, 1) = "g" Or Mid(sTitle, i, 1) = "h" Or Mid(sTitle, i, 1) = "i" Or _
                        Mid(sTitle, i, 1) = "j" Or Mid(sTitle, i, 1) = "k" Or Mid(sTitle, i, 1) = "l" Or _
                        Mid(sTitle, i, 1) = "m" Or Mid(sTitle, i, 1) = "n" Or Mid(sTitle, i, 1) = "o" Or _
                        Mid(sTitle, i, 1) = "p" Or Mid(sTitle, i, 1) = "q" Or Mid(sTitle, i, 1) = "r" Or _
                        Mid(sTitle, i, 1) = "s" Or Mid(sTitle, i, 1) = "t" Or Mid(sTitle, i, 1) = "u" Or _
                        Mid(sTitle, i, 1) = "v" Or Mid(sTitle, i, 1) = "w" Or Mid(sTitle, i, 1) = "x" Or _
                        Mid(sTitle, i, 1) = "y" Or Mid(sTitle, i, 1) = "z" Or _
                        Mid(sTitle, i, 1) = "A" Or Mid(sTitle, i, 1) = "B" Or Mid(sTitle, i, 1) = "C" Or _
                        Mid(sTitle, i, 1) = "D" Or Mid(sTitle, i, 1) = "E" Or Mid(sTitle, i, 1) = "F" Or _
                        Mid(sTitle, i, 1) = "G" Or Mid(sTitle, i, 1) = "H" Or Mid(sTitle, i, 1) = "I" Or _
                        Mid(sTitle, i, 1) = "J" Or Mid(sTitle, i, 1) = "K" Or Mid(sTitle, i, 1) = "L" Or _
                        Mid(sTitle, i, 1) = "M" Or Mid(sTitle, i, 1) = "N" Or Mid(sTitle, i, 1) = "O" Or _
                        Mid(sTitle, i, 1) = "P" Or Mid(sTitle, i, 1) = "Q" Or Mid(sTitle, i, 1) = "R" Or _
                        Mid(sTitle, i, 1) = "S" Or Mid(sTitle, i, 1) = "T" Or Mid(sTitle, i, 1) = "U" Or _
                        Mid(sTitle, i, 1) = "V" Or Mid(sTitle, i, 1) = "W" Or Mid(sTitle, i, 1) = "X" Or _
                        Mid(sTitle, i, 1) = "Y" Or Mid(sTitle, i, 1) = "Z" Or _
                        Mid(sTitle, i, 1) = "0" Or _
                        Mid(sTitle, i, 1) = "1" Or Mid(sTitle, i, 1) = "2" Or Mid(sTitle, i, 1) = "3" Or _
                        Mid(sTitle, i, 1) = "4" Or Mid(sTitle, i, 1) = "5" Or Mid(sTitle, i, 1) = "6" Or _
                        Mid(sTitle, i, 1) = "7" Or Mid(sTitle, i, 1) = "8" Or Mid(sTitle, i, 1) = "9" Or _
                        Mid(sTitle, i, 1) = "ä" Or Mid(sTitle, i, 1) = "ö" Or Mid(sTitle, i, 1) = "ü" Or _
                        Mid(sTitle, i, 1) = "Ä" Or Mid(sTitle, i, 1) = "Ö" Or Mid(sTitle, i, 1) = "Ü" Or _
                        Mid(sTitle, i, 1) = "é" Or Mid(sTitle, i, 1) = "à" Or _
                        Mid(sTitle, i, 1) = "è" Or Mid(sTitle, i, 1) = "ê" Or _
                        Mid(sTitle, i, 1) = "ô" Or Mid(sTitle, i, 1) = "â" Or _
                        Mid(sTitle, i, 1) = "_" Or Mid(sTitle, i, 1) = "," Or Mid(sTitle, i, 1) = "!" Or _
                        Mid(sTitle, i, 1) = ";" Or Mid(sTitle, i, 1) = "-" Or Mid(sTitle, i, 1) = "[" Or _
                        Mid(sTitle, i, 1) = "]" Or Mid(sTitle, i, 1) = "(" Or Mid(sTitle, i, 1) = ")" Or _
                        Mid(sTitle, i, 1) = "{" Or Mid(sTitle, i, 1) = "}" Or Mid(sTitle, i, 1) = "'" Or _
                        Mid(sTitle, i, 1) = "+" Or Mid(sTitle, i, 1) = "ç" Or _
                        Mid(sTitle, i, 1) = "%" Or Mid(sTitle, i, 1) = "&" Or Mid(sTitle, i, 1) = "=" Or _
                        Mid(sTitle, i, 1) = "^" Or Mid(sTitle, i, 1) = "#" Or Mid(sTitle, i, 1) = "@" Or _
                        Mid(sTitle, i, 1) = "§" Or Mid(sTitle, i, 1) = "°" Or Mid(sTitle, i, 1) = "$" Or Mid(sTitle, i, 1) = "£" _
                        Then
                    'nicht löschen,
                    sPreparedTitle = sPreparedTitle & Mid(sTitle, i, 1)
                Else
                    'löschen
                    sPreparedTitle = sPreparedTitle & " "
                End If
            Next
            ' An empty or Nothing title skips the loop, because Len returns 0, and returns an
            ' empty string.
            Return sPreparedTitle
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "PrepareFileNameWithoutSpectalCharacters", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the four checks one after another and appends a language text for each failed check to
    ''' a single message. The dialog appears only when at least one check failed, and start-up goes
    ''' on either way. The connection check also opens and closes the Jet connection to model.khm
    ''' through the shared Connection property.
    ''' </summary>
    Private Shared Sub CheckSystemRequirements()
        Try
            Dim bSystemOk As Boolean = True
            Dim bIERequiered As Boolean = False
            Dim bMDACRequiered As Boolean = False
            Dim bConnectionDBFiledRequiered As Boolean = False
            Dim sMessage As String = m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_SYSTEMCHECK_FAILD_BECAUSE) & vbCrLf & vbCrLf
            'Check internet explorer version
            If Not CheckInternetExplorer() Then
                sMessage = sMessage & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_CURRENT_INTERNET_EXPLORER_IS) & m_sIEVersion & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_NEEDED_INTERNET_EXPLORER) & clsMain.sMinIEVERSION & vbCrLf
                bSystemOk = False
                bIERequiered = True
            End If

            'Check MDAC version
            If Not CheckMDacVersion() Then
                sMessage = sMessage & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_CURRENT_MDAC_IS) & MDacVersion & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_NEEDED_MDAC) & clsMain.sMINMDACVERSION & "." & vbCrLf
                bSystemOk = False
                bMDACRequiered = True
            End If

            'Check cipher strength
            If Not CheckCipherStrength() Then
                sMessage = sMessage & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_ENCRYPTION_FAILD) & vbCrLf
                bSystemOk = False
            End If

            'Check connection to db
            If Not CheckConnectionToDB() Then
                sMessage = sMessage & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_JET_ENGINE_FAILD) & vbCrLf
                bSystemOk = False
                bConnectionDBFiledRequiered = True
            End If

            sMessage = sMessage & vbCrLf & m_ILanguages.GetLanguageText("clsMain", clsMain.i_msg_INSTELL_NEW_VERSION)

            'Display dialog, if necessary
            If Not bSystemOk Then
                Dim frm As New View.Forms.frmSystemRequirements(m_IConfig, sMessage)
                frm.ShowDialog()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsMain", "CheckSystemRequirements", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the Version value under HKLM and cuts it one character after the first dot, then
    ''' compares it numerically with sMinIEVERSION. Example: "6.0.2900.2180" has its dot at 2, so
    ''' nIndex becomes 3 and "6.0" gives 6.0 &gt;= 5.5, True. "5.01" becomes "5.0" and fails. A
    ''' missing key makes OpenSubKey return Nothing and GetValue throw, which the Catch turns into
    ''' False. A missing value compares equal to "" and also returns False.
    ''' </summary>
    Private Shared Function CheckInternetExplorer() As Boolean
        Try
            Dim nIndex As Integer
            Dim localKey As Microsoft.Win32.RegistryKey
            Dim Path As String = "SOFTWARE\Microsoft\Internet Explorer"

            localKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Path)
            IEVersion = localKey.GetValue("Version")
            If IEVersion = "" Then
                Return False
            End If

            ' Without a dot the loop ends with nIndex one past the length, and Left returns the
            ' whole string: "7" stays "7". Multi-digit majors keep their digits: "11.0.9600"
            ' becomes "11.0".
            For nIndex = 1 To IEVersion.Length
                If Mid$(IEVersion, nIndex, 1) = "." Then
                    nIndex = nIndex + 1
                    Exit For
                End If
            Next
            IEVersion = Left(IEVersion, nIndex)

            If Double.Parse(IEVersion, CultureInfo.InvariantCulture) >= Double.Parse(sMinIEVERSION, CultureInfo.InvariantCulture) Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like CheckInternetExplorer on the FullInstallVer value under the DataAccess key.
    ''' Example: "2.81.1117.0" becomes "2.8", which passes against 2.7, while "2.53" becomes "2.5"
    ''' and fails. The shortened text is left in MDacVersion for the failure message.
    ''' </summary>
    Private Shared Function CheckMDacVersion() As Boolean
        Try
            Dim nIndex As Integer
            Dim localKey As Microsoft.Win32.RegistryKey
            Dim Path As String = "SOFTWARE\Microsoft\DataAccess"

            localKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Path)
            MDacVersion = localKey.GetValue("FullInstallVer")
            If MDacVersion = "" Then
                Return False
            End If

            For nIndex = 1 To MDacVersion.Length
                If Mid$(MDacVersion, nIndex, 1) = "." Then
                    nIndex = nIndex + 1
                    Exit For
                End If
            Next
            MDacVersion = Left(MDacVersion, nIndex)

            If Double.Parse(MDacVersion, CultureInfo.InvariantCulture) >= Double.Parse(sMINMDACVERSION, CultureInfo.InvariantCulture) Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only whether constructing a TripleDESCryptoServiceProvider throws is tested; the instance
    ''' itself is not used.
    ''' </summary>
    Private Shared Function CheckCipherStrength() As Boolean
        Try
            Dim tdsp As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tests the Jet provider against model.khm in the startup folder. A missing file shows a plain
    ''' message and fails. Otherwise InitializeMainComponent builds and opens the connection, and it
    ''' is closed again here. Any failure makes CheckSystemRequirements add the database-engine
    ''' text.
    ''' </summary>
    Private Shared Function CheckConnectionToDB() As Boolean
        Try
            'check db existence
            If Not System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, clsMain.m_sDBMODELPATH)) Then
                'FILE_NOT_FOUND
                ' 5, "Datenbank konnte nicht gefunden werden"
                MsgBox("model.khm is not in Applicationfolder!")
                Return False
            End If

            'Retrieve required information
            If Not InitializeMainComponent() Then
                Return False
            End If

            'check connection to db
            If Not OpenCloseDataConnection(False) Then
                '2, "Datenbank kann nicht geöffnet werden"
                Return False
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a Jet 4.0 OLE DB connection string for model.khm in the startup folder, opened in
    ''' Share Deny None mode, and stores it and a new OleDbConnection in the shared properties. It
    ''' then opens the connection, which stays open until CheckConnectionToDB closes it. A missing
    ''' provider or file makes Open throw inside OpenCloseDataConnection, which returns False.
    ''' </summary>
    Private Shared Function InitializeMainComponent() As Boolean
        Try
            'Establish db connection
            clsMain.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password=;" & _
                                 "User ID=Admin;Data Source=" & System.IO.Path.Combine(Application.StartupPath, m_sDBMODELPATH) & ";Mode=Share Deny None;" & _
                                 "Extended Properties=;" & _
                                 "Jet OLEDB:System database=;" & _
                                 "OLE DB Services = -4;" & _
                                 "Jet OLEDB:Registry Path=;" & _
                                 "Jet OLEDB:Database Password=;" & _
                                 "Jet OLEDB:Engine Type=5;" & _
                                 "Jet OLEDB:Database Locking Mode=1;" & _
                                 "Jet OLEDB:Global Partial Bulk Ops=2;" & _
                                 "Jet OLEDB:Global Bulk Transactions=1;" & _
                                 "Jet OLEDB:New Database Password=;" & _
                                 "Jet OLEDB:Create System Database=False;" & _
                                 "Jet OLEDB:Encrypt Database=False;" & _
                                 "Jet OLEDB:Don't Copy Locale on Compact=False;" & _
                                 "Jet OLEDB:Compact Without Replica Repair=False;" & _
                                 "Jet OLEDB:SFP=False"

            clsMain.Connection = New System.Data.OleDb.OleDbConnection(clsMain.ConnectionString)
            If OpenCloseDataConnection(True) Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the shared connection when bOpen is True and the state is Closed, and closes it when
    ''' bOpen is False and the state is Open. Any other state is left alone and still returns True.
    ''' With no connection object, Exit Function returns the Boolean default, False. On an exception
    ''' an open connection is closed and False is returned.
    ''' </summary>
    Public Shared Function OpenCloseDataConnection(ByVal bOpen As Boolean) As Boolean
        Try
            If clsMain.Connection Is Nothing Then
                Exit Function
            Else
                If bOpen = False Then
                    If clsMain.Connection.State = ConnectionState.Open Then
                        clsMain.Connection.Close()
                    End If
                Else
                    If bOpen = True Then
                        If clsMain.Connection.State = ConnectionState.Closed Then
                            clsMain.Connection.Open()
                        End If
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            If clsMain.Connection.State = ConnectionState.Open Then
                clsMain.Connection.Close()
            End If
            Return False
        End Try
    End Function

End Class
