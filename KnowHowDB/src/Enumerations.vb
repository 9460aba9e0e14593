' Enumerations that callers name under other names than clsMain. Each one points at the value
' clsMain already has, so the database type, the licence and the edition keep one meaning:
' database type = clsMain.DBTypes, licence = clsMain.LI_TYPE_*, edition = clsMain.VERSION_TYPE_*.

#Region "Database type"
''' <summary>
''' Database type as GetDBType of the Access implementation returns it.
''' </summary>
Public Enum DatabaseTyp
    Access = clsMain.DBTypes.ACCESS
End Enum

Public Enum DBTypeList
    Access = clsMain.DBTypes.ACCESS
    SqlServer = clsMain.DBTypes.SQLSERVER
End Enum

Public Enum EnumDBType
    AccessDB = clsMain.DBTypes.ACCESS
    SqlDB = clsMain.DBTypes.SQLSERVER
End Enum

Public Enum enumSource
    eMsAccess = clsMain.DBTypes.ACCESS
    eMsSqlServer = clsMain.DBTypes.SQLSERVER
End Enum

Namespace DB
    Public Enum DBType
        Access = clsMain.DBTypes.ACCESS
        SQL = clsMain.DBTypes.SQLSERVER
    End Enum
End Namespace
#End Region

#Region "Licence and edition"
''' <summary>
''' The demo licence (no licence key); only LI_TYPE_FUL lifts the demo limits.
''' </summary>
Public Enum LicenseType
    Demo = clsMain.LI_TYPE_DEM
End Enum

Public Enum LicenceType
    DEMO_VERSION = clsMain.LI_TYPE_DEM
End Enum

''' <summary>
''' Edition that has no demo limit even without a licence (the Free edition).
''' </summary>
Public Enum LicenseVersion
    Build = clsMain.VERSION_TYPE_FREE
End Enum

''' <summary>
''' Edition names used by the configuration and the search list. FULL_VERSION is the edition
''' without a demo limit (Free); Demo, Light and Standard are the single-user editions that may
''' not add environments; CCMS and Concierge the multi-user editions with a server path.
''' </summary>
Public Enum VersionType
    FULL_VERSION = clsMain.VERSION_TYPE_FREE
    Demo = clsMain.VERSION_TYPE_FREE
    Light = clsMain.VERSION_TYPE_HOME
    Standard = clsMain.VERSION_TYPE_BUSINESS
    CCMS = clsMain.VERSION_TYPE_PROFESSIONAL
    Concierge = clsMain.VERSION_TYPE_ENTERPRISE
End Enum
#End Region

Namespace View.Forms

    ''' <summary>
    ''' Edition names of the export options; they follow the export formats of each edition
    ''' (Free and Home text only, Business adds DOC/RTF, Professional and Enterprise all).
    ''' </summary>
    Public Enum TypeOfView
        KnowHowDBEditor = clsMain.VERSION_TYPE_FREE
        KnowHowDBViewer = clsMain.VERSION_TYPE_HOME
        VB6Editor = clsMain.VERSION_TYPE_BUSINESS
        VB6Viewer = clsMain.VERSION_TYPE_PROFESSIONAL
        WebsiteEditor = clsMain.VERSION_TYPE_ENTERPRISE
    End Enum

    ''' <summary>
    ''' Pane that last had the focus, as LastSelectionDoneIn receives it.
    ''' </summary>
    Public Enum enumFocusPane
        ftv = 2
        lst = 3
        fav = 4
        ho = 9
    End Enum

    Public Enum enum_ToDo
        lch_Favoriten = enumFocusPane.fav
    End Enum

    Public Enum enumMainMenues
        mnuEditMenue = clsMain.MNU_EDIT_ID
    End Enum

    ''' <summary>
    ''' Document tabs with their own layout rules; no pane of this program sets them.
    ''' </summary>
    Public Enum DocumentViewTab
        Sourcecode = 5
        Textmodules = 6
    End Enum

    Public Enum ctrlDragDropEffects
        Move = clsMain.DragDropEffects.Move
        Copy = clsMain.DragDropEffects.Copy
    End Enum

    Public Enum ctrlDragedFrom
        ctrlTreeView = clsMain.KnowHowDBControl.frmTreeview_TreeView
    End Enum

End Namespace
