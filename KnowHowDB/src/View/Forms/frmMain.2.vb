' Sets up the main record window: the constructor stores the injected database, authorization,
' config and menu interfaces and gets the logging and language singletons, and the Load handler
' then builds everything else in a fixed order. Load checks the desktop and recycle bin in the
' database, applies texts, creates the child forms and wires them to each other, builds the
' docking panes, restores any saved layout and applies the user's design and text options. Only
' after that does it fill the tree, apply authorization and load the status bar and column order.
' SetAuthorization runs from the layout, design and load steps and shows or closes the history
' pane (ID 7) each time. Each method catches its own exceptions and passes them to
' clsLogError.ErrorOccured under its own name.
#Region " Imports "
Imports KnowHowDB.DB.Common
Imports KnowHowDB.View.Interface
Imports TXTextControl
Imports KnowHowDB.View.Forms
#End Region

Namespace View.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain_MenueClicks, _
               I_frmMain_MenueVisibility, _
               I_frmMain

#Region " Controls "
#End Region

#Region " Global variables "

#Region " Detailed form design (layout) "

#Region " Panes "
    ' docking design
    Private arrPanes(6) As Object

#End Region

#Region " Column sorting "
    Private m_bPageNumbersInitialized As Boolean = False
    Private m_tfHeaderAndFooterPages As New TXTextControl.TextField

#End Region

#End Region

    Private m_bControlKeyPressed As Boolean = False
    Private m_bVKeyPressed As Boolean = False

    Private m_bPictureFromClipboard As Boolean = False

    Private m_bShiftKeyPressed As Boolean = False

    Private m_iActiveControlID As Integer = 0
    Private m_iActiveRecordListIndex As Integer = 0

    Private m_bActiveRecordIsLocked As Boolean = False

    ' highlight colors
    Private HighlightColors(6) As System.Drawing.Color

#End Region

#Region " Public Class variables "

#Region " Forms "
#End Region

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Takes its collaborators from the caller instead of creating them. InitializeComponent must
    ''' run before anything touches a designer control, and the form icon is replaced only when
    ''' clsMain.ApplicationIcon is set; otherwise the designer icon stays.
    ''' </summary>
    Public Sub New(ByRef mdiMain As mdiMain, _
                   ByRef IDBSystem As KnowHowDB.DB.Common.IDBSystem, _
                   ByRef IDBData As KnowHowDB.DB.Common.IDBData, _
                   ByRef I_AppAuth As I_AppAuth, _
                   ByRef IConfig As ch.daltador.utils.Xml.Config.IConfig)
        ' Runs the Form base constructor before the designer builds the controls.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Instanzieren der Logerrorklasse
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance

        ' Instanzieren XmlLanguages
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance

        ' Instanzieren der DB-Klasse
        m_IDBSystem = IDBSystem
        m_IDBData = IDBData

        ' Instanzieren der config-Klasse
        m_IConfig = IConfig

        ' Initialisieren Interface für Menue
        m_I_mdiMain_Menue = mdiMain

        m_I_AppAuth = I_AppAuth
        ' specifiyng icon of this form
        If clsMain.ApplicationIcon IsNot Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
    End Sub

#End Region

#Region " Form Load "

    ''' <summary>
    ''' Load order matters: the database check comes first, the child forms are created before they
    ''' are wired to each other, and the panes exist before the saved layout, design and
    ''' authorization are applied to them. An exception at any step skips the rest of Load and is
    ''' only logged.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'specifiing the logo
            Me.SetLogo()

            ' A False result shows critical message 34 and leaves Load at once, so the child
            ' forms, panes, sorter and tree set up below are never created.
            If Not m_IDBData.CheckOrCreateDesktopAndRecyledBinInDB Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 34), MsgBoxStyle.Critical, "KnowHowDB")
                Exit Sub
            End If

            ' setzen der Sprache
            SetLanguageText()

            ' setzen des Desktops
            m_IDBData.SetDesktop()

            'Setting the correct Panel and default Panel (no record available)
            Me.m_iActivePanel = 8
            ' With m_iActivePanel 8, ShowCorrectPanel shows only pnlRecordClosed, so the empty "no
            ' record" panel is on screen until a record or list is shown.
            ShowCorrectPanel()    'mind. ist ein Panel immer sichtbar! Wird auch default eingestellt.

            ' Reuses the menu click handler with the user's saved status bar flag, so the menu
            ' item and the status bar start in the same state.
            Me.mnu_View_Show_Statusbar_clicked(m_IDBSystem.LogedInUser.TS_User_Design_ShowStatusBar)
            Call FillStylesInToolbarComboBox()
            Call SetPopUpStyle()

            'instanzieren der Forms
            m_IfrmLinks = New frmLinks(m_IDBSystem, m_IDBData, Me)
            ' Each child form gets the same database interfaces and this form as its owner; the
            ' picture preview form is built without them.
            m_IfrmSearch = New frmSearch(m_IDBSystem, m_IDBData, Me)
            m_IfrmTreeView = New frmTreeView(m_IDBSystem, m_IDBData, Me)
            m_IfrmListView = New frmListView(m_IDBSystem, m_IDBData, Me)
            m_IfrmFavorits = New frmFavorits(m_IDBSystem, m_IDBData, Me)
            m_IfrmPicturePreview = New frmPicturePreview()
            m_IfrmHistory = New frmHistory(m_IDBSystem, m_IDBData, Me)

            ' Initialisieren Interface für Suchformular
            m_IfrmSearch.PutListViewInerface(m_IfrmListView)
            ' The Put calls pass interfaces between children: search gets the list and tree, tree
            ' gets search, list and favourites get tree, and links gets the picture preview. All
            ' of them run after the seven forms above exist.
            m_IfrmSearch.PutTreeViewInerface(m_IfrmTreeView)

            ' Initialisieren des Interfaces zur FrmSearch
            m_IfrmTreeView.PutSearchInterface(m_IfrmSearch)

            ' Initialisieren Interface für Listview
            m_IfrmListView.PutTreeViewInterface(m_IfrmTreeView)

            ' Initialisieren Interface für TreeView und Favorites
            m_IfrmFavorits.PutTreeViewInterface(m_IfrmTreeView)

            ' Initialisieren Interface für PicturePreview
            m_IfrmLinks.PutPicturePreviewInterface(m_IfrmPicturePreview)

            'setzen der Formulare als inaktiv
            Me.m_IfrmLinks.SetFormInactive()
            ' Links, history and picture preview start inactive because no record is open yet.
            Me.m_IfrmHistory.SetFormInactive()
            Me.m_IfrmPicturePreview.SetFormInactive()

            ' Panes festlegen
            SetStandardLayoutWithPanes()

            ' The standard layout is always built first and acts as the fallback. When the user
            ' has a saved docking layout string, all panes are destroyed and rebuilt from that
            ' string instead.
            If m_IDBSystem.LogedInUser.TS_User_Design_DockingLayout <> "" Then
                AxDockingPane_frmMain.DestroyAll()
                AxDockingPane_frmMain.LoadStateFromString(m_IDBSystem.LogedInUser.TS_User_Design_DockingLayout)
            End If

            ' setzen Desgin docking
            SetDockingDesign(m_IDBSystem.LogedInUser.TS_User_Design_DockingDesign)

            ' Setzen der Textoptions (RulerBar, ViewMode)
            SetTextControlOptions()

            ' Initialise and Set ListviewColumnSorter (columns guid and create date)
            m_lvwColumnSorter = New ch.daltador.utils.Divers.clsListViewColumSorter(CShort(4).ToString() & ";" & _
                                                                                  CShort(6).ToString())
            ' The sorter above receives the text "4;6" built from CShort(4) and CShort(6), a
            ' semicolon list of column indexes; once assigned here, lstList sorts its items
            ' through it.
            lstList.ListViewItemSorter = m_lvwColumnSorter

            ' Fill Treeview
            m_IfrmTreeView.FillTreeView()

            ' Initialize OpenedRecordList
            m_OpenedRecordList = New System.Collections.Generic.List(Of modOpenedListItem)

            ' Setzen der entsprechenden Authorisation
            SetAuthorization()

            'Füllen der StatusBar durch aufrufen der dementsprechenden Sub
            FillStatusBar()

            ' Setting the Value of the Varible that gives us info ab RecordStatus
            Me.RecordIsClosed = True

            'load column orders
            SetColumnOrder()

            ' setzen Farben
            'Yellow
            HighlightColors(0) = Color.FromArgb(255, 255, 0)
            'Blue
            HighlightColors(1) = Color.FromArgb(153, 204, 255)
            'Orange
            HighlightColors(2) = Color.FromArgb(255, 204, 0)
            'rosa
            HighlightColors(3) = Color.FromArgb(255, 153, 204)
            'green
            HighlightColors(4) = Color.FromArgb(153, 204, 0)
            'vue/turquoise
            HighlightColors(5) = Color.FromArgb(0, 255, 255)
            'white/grey
            HighlightColors(6) = Color.FromArgb(224, 224, 224)


        Catch ex As Exception
            ' "FormLoad" is the name under which any failure in the whole load sequence is logged.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks only in the current working directory, by relative file name. The bFileExists guard
    ''' makes the first match win in the order gif, jpg, bmp, png; with both logo.jpg and logo.png
    ''' present, logo.jpg is used.
    ''' </summary>
    Private Function SetLogo() As Boolean
        Try
            Dim sFilePath As String = ""

            'Setting the Logo
            Dim bFileExists As Boolean = False

            ' And evaluates File.Exists even when a logo was already found; the guard on
            ' bFileExists is what keeps the earlier extension.
            If System.IO.File.Exists("logo.gif") And bFileExists = False Then
                bFileExists = True
                sFilePath = "logo.gif"
            End If

            If System.IO.File.Exists("logo.jpg") And bFileExists = False Then
                bFileExists = True
                sFilePath = "logo.jpg"
            End If

            If System.IO.File.Exists("logo.bmp") And bFileExists = False Then
                bFileExists = True
                sFilePath = "logo.bmp"
            End If

            If System.IO.File.Exists("logo.png") And bFileExists = False Then
                bFileExists = True
                sFilePath = "logo.png"
            End If

            If bFileExists Then
                ' Image.FromFile keeps the file open for as long as the image exists, so the logo
                ' file stays locked while the form shows it.
                Me.picLogo.Image = System.Drawing.Image.FromFile(sFilePath)
                Me.picLogo.Visible = True
                ' The logo and the "new record" link share the same spot: exactly one of the two
                ' is visible.
                llblNewRecord.Visible = False
            Else
                Me.picLogo.Visible = False
                llblNewRecord.Visible = True
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLogo", , True, m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills in texts for controls that the language file does not cover by default, looking each
    ''' one up by form name and a numeric key. The labels and the lch column captions get keys 9,
    ''' 11, 17 to 24 and 78.
    ''' </summary>
    Private Sub SetLanguageText()
        Try
            'setzen der Texte, welche nachträglich zum GUI eingefügt wurden
            llblNewRecord.Text = m_ILanguages.GetLanguageText(Me.Name, 9)
            llblReconnectDB.Text = m_ILanguages.GetLanguageText(Me.Name, 11)

            lchRecordID.Text = m_ILanguages.GetLanguageText(Me.Name, 17)
            lchTitle.Text = m_ILanguages.GetLanguageText(Me.Name, 18)
            lchFullPath.Text = m_ILanguages.GetLanguageText(Me.Name, 19)
            lchUserName.Text = m_ILanguages.GetLanguageText(Me.Name, 20)
            lchInsertDate.Text = m_ILanguages.GetLanguageText(Me.Name, 21)
            lchModifiedBy.Text = m_ILanguages.GetLanguageText(Me.Name, 22)
            lchModifiedDate.Text = m_ILanguages.GetLanguageText(Me.Name, 23)
            lchRecordType.Text = m_ILanguages.GetLanguageText(Me.Name, 24)
            lchShowRecordType.Text = m_ILanguages.GetLanguageText(Me.Name, 78)
            ' Repaints the form so the new captions show at once.
            Me.Refresh()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether the history pane (ID 7) may exist, using clsMain.VType and, for 4000, the
    ''' database history flag. VType 0, 1000, 2000 and 3000 always close it, and other values not
    ''' listed change nothing. The method runs several times during load, so it creates the pane
    ''' only when FindPane cannot find it.
    ''' </summary>
    Private Sub SetAuthorization()
        Dim paneToClose As XtremeDockingPane.Pane
        Dim iActivePaneID As Integer

        Try
            Select Case clsMain.VType
                Case 1000, 0
                    ' history is not available in this version
                    For Each paneToClose In Me.AxDockingPane_frmMain
                        If paneToClose.Id = 7 Then
                            paneToClose.Close()
                        End If
                    Next

                Case 2000
                    For Each paneToClose In Me.AxDockingPane_frmMain
                        If paneToClose.Id = 7 Then
                            paneToClose.Close()
                        End If
                    Next

                Case 3000
                    For Each paneToClose In Me.AxDockingPane_frmMain
                        If paneToClose.Id = 7 Then
                            paneToClose.Close()
                        End If
                    Next

                ' Only this type can show history, and only when the database has
                ' TS_System_History_Active set to something other than 0.
                Case 4000
                    If m_IDBSystem.DBInformation.TS_System_History_Active = 0 Then
                        'history is not showed
                        For Each paneToClose In Me.AxDockingPane_frmMain
                            If paneToClose.Id = 7 Then
                                paneToClose.Close()
                            End If
                        Next
                    Else
                        ' history exists
                        ' find Pane
                        Me.m_paneHistory = Me.AxDockingPane_frmMain.FindPane(7)

                        ' Happens when the current layout has no pane 7, for example after loading
                        ' a saved layout that lacks it; the new pane is docked below links and
                        ' tabbed with it.
                        If Me.m_paneHistory Is Nothing Then
                            ' pane has to be created
                            Me.m_paneHistory = Me.AxDockingPane_frmMain.CreatePane(7, 100, 200, XtremeDockingPane.DockingDirection.DockBottomOf, Me.m_paneLinks)
                            Me.m_paneHistory.Title = m_ILanguages.GetLanguageText(Me.Name, 15)

                            ' link with linkview
                            Me.m_paneHistory.AttachTo(Me.m_paneLinks)

                        Else
                            ' pane exists
                            For Each paneToClose In Me.AxDockingPane_frmMain
                                If paneToClose.Id = 7 Then
                                    ' A pane ID of 0 stands for "no active pane" and stops the
                                    ' focus from being restored below.
                                    If Me.AxDockingPane_frmMain.ActivePane Is Nothing Then
                                        iActivePaneID = 0
                                    Else
                                        iActivePaneID = Me.AxDockingPane_frmMain.ActivePane.Id
                                    End If

                                    ' show Pane if it is not closed
                                    If Me.m_paneHistory.Closed = False Then
                                        ' ShowPane brings pane 7 forward, which is why the pane
                                        ' that was active before is shown again right after it.
                                        Me.AxDockingPane_frmMain.ShowPane(7)
                                    End If

                                    ' set focus to Pane which has been active before
                                    If iActivePaneID <> 0 Then
                                        Me.AxDockingPane_frmMain.ShowPane(iActivePaneID)
                                    End If

                                End If
                            Next

                            ' goto correct tabpage
                            Me.m_paneLinks = Me.AxDockingPane_frmMain.FindPane(5)
                            ' m_paneLinks is looked up again by ID 5 so it points to the pane in
                            ' the current layout. If pane 5 is missing, the Closed check throws
                            ' and the error goes to the catch below.
                            If Me.m_paneLinks.Closed = False Then
                                Me.m_paneLinks.Select()
                            End If

                        End If
                    End If
            End Select

        Catch ex As Exception
            ' Failures here only get logged, so the pane state may stay partly changed.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetAuthorization", , True, m_ILogError, ex)
        End Try
    End Sub


#End Region

#Region " psc Reconnect DB "
    ''' <summary>
    ''' Any exception from ReconnectDatabase is logged here instead of reaching the user.
    ''' </summary>
    Private Sub llblReconnectDB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblReconnectDB.LinkClicked
        Try
            Me.ReconnectDatabase()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "llblReconnectDB_LinkClicked", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " Standard Layout Docking "

    ''' <summary>
    ''' Builds the default pane layout from scratch. Links (5) is docked at the bottom, picture (6)
    ''' to its right, and history (7) is tabbed onto links. Search (1) is docked left of the form,
    ''' with tree (2) below it and list (3) and favourites (4) tabbed onto tree. Pane IDs 5 and 7
    ''' must match the IDs that SetAuthorization looks up.
    ''' </summary>
    Private Sub SetStandardLayoutWithPanes()
        Try
            ' Clears any existing panes so that calling this again does not create duplicate IDs.
            AxDockingPane_frmMain.DestroyAll()
            AxDockingPane_frmMain.Icons = AxImageManager_frmMain.Icons

            ' Links	: ID 5
            ' Picture	: ID 6
            ' History	: ID 7
            Me.m_paneLinks = AxDockingPane_frmMain.CreatePane(5, 100, 200, XtremeDockingPane.DockingDirection.DockBottomOf, Nothing)
            Me.m_paneLinks.Title = m_ILanguages.GetLanguageText(Me.Name, 1)
            ' The icon IDs 3000 to 3006 refer to the image manager icons assigned to the docking
            ' control just above.
            Me.m_paneLinks.IconId = 3004

            Me.m_panePicture = AxDockingPane_frmMain.CreatePane(6, 40, 200, XtremeDockingPane.DockingDirection.DockRightOf, Me.m_paneLinks)
            Me.m_panePicture.Title = m_ILanguages.GetLanguageText(Me.Name, 3)
            Me.m_panePicture.IconId = 3005

            Me.m_paneHistory = AxDockingPane_frmMain.CreatePane(7, 100, 200, XtremeDockingPane.DockingDirection.DockBottomOf, Me.m_paneLinks)
            Me.m_paneHistory.Title = m_ILanguages.GetLanguageText(Me.Name, 15)
            Me.m_paneHistory.IconId = 3006

            Me.m_paneHistory.AttachTo(Me.m_paneLinks)

            ' show Links Pane
            Me.m_paneLinks.Selected = True

            AxDockingPane_frmMain.Icons = AxImageManager_frmMain.Icons

            ' Passing Me docks search against the form itself, not against another pane, so it
            ' becomes the root of the left-hand group.
            Me.m_paneSearch = AxDockingPane_frmMain.CreatePane(1, 300, 70, XtremeDockingPane.DockingDirection.DockLeftOf, Me)
            Me.m_paneSearch.Title = m_ILanguages.GetLanguageText(Me.Name, 4)
            Me.m_paneSearch.IconId = 3000

            Me.m_paneTreeView = AxDockingPane_frmMain.CreatePane(2, 300, 120, XtremeDockingPane.DockingDirection.DockBottomOf, Me.m_paneSearch)
            Me.m_paneTreeView.Title = m_ILanguages.GetLanguageText(Me.Name, 6)
            Me.m_paneTreeView.IconId = 3001

            Me.m_paneListView = AxDockingPane_frmMain.CreatePane(3, 300, 120, XtremeDockingPane.DockingDirection.DockBottomOf, Me.m_paneSearch)
            Me.m_paneListView.Title = m_ILanguages.GetLanguageText(Me.Name, 7)
            ' AttachTo turns list into a tab in the tree pane's group instead of a separate docked
            ' pane.
            Me.m_paneListView.AttachTo(Me.m_paneTreeView)
            Me.m_paneListView.IconId = 3002

            Me.m_paneFavorits = AxDockingPane_frmMain.CreatePane(4, 300, 120, XtremeDockingPane.DockingDirection.DockBottomOf, Me.m_paneTreeView)
            Me.m_paneFavorits.Title = m_ILanguages.GetLanguageText(Me.Name, 5)
            Me.m_paneFavorits.IconId = 3003
            Me.m_paneFavorits.AttachTo(Me.m_paneTreeView)

            ' show Search Pane
            Me.m_paneSearch.Selected = True

            ' if LockDocking, options of docking pane have to be changed
            ' otherwies entries are shown for locking parents
            ' thats very confusing
            If m_IDBSystem.LogedInUser.TS_User_Design_LockDocking Then
                ' With docking locked, the docking context and stickers are switched off and the
                ' default pane options are set to value 8, so the docking aids do not appear.
                AxDockingPane_frmMain.Options.AlphaDockingContext = False
                AxDockingPane_frmMain.Options.ShowDockingContextStickers = False
                AxDockingPane_frmMain.Options.DefaultPaneOptions = CType(8, XtremeDockingPane.PaneOptions)
            Else
                AxDockingPane_frmMain.Options.AlphaDockingContext = True
                AxDockingPane_frmMain.Options.ShowDockingContextStickers = True
            End If

            AxDockingPane_frmMain.TabPaintManager.StaticFrame = True
            AxDockingPane_frmMain.TabPaintManager.BoldSelected = True
            ' Tabs start at the top here, but SetDockingDesign later applies the user's own tab
            ' position.
            AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionTop

            ' show panes tree, list, favorite
            AxDockingPane_frmMain.ShowPane(2)

            'Call CheckPane
            Me.SetAuthorization()

            'docking realisieren
            AxDockingPane_frmMain.RecalcLayout()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetStandardLayoutWithPanes", , True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Design "

    ''' <summary>
    ''' Public entry through I_frmMain, so it can also run after load when the user changes the
    ''' design. It maps the design number to a docking visual theme and the user's tab position
    ''' setting to a side, then runs SetAuthorization again and recalculates the layout.
    ''' </summary>
    Public Sub SetDockingDesign(ByVal iDesign As Integer) Implements I_frmMain.SetDockingDesign
        Try
            ' falls noch gar nichts geladen wurde dies abbrechen
            If AxDockingPane_frmMain Is Nothing Then Exit Sub

            AxDockingPane_frmMain.Options.AnimationDelay = 0.001
            AxDockingPane_frmMain.Options.LunaColors = m_IDBSystem.LogedInUser.TS_User_Design_LunaColors
            AxDockingPane_frmMain.Options.ThemedFloatingFrames = True
            AxDockingPane_frmMain.TabPaintManager.ClientFrame = XtremeDockingPane.XTPTabClientFrame.xtpTabFrameSingleLine

            ' The design numbers do not match the theme values one to one: design 3 gives theme 4
            ' and design 5 gives theme 1. Any number outside 1 to 9, such as 0 or 10, falls back
            ' to theme 2, the same as design 6.
            Select Case iDesign
                Case 1
                    AxDockingPane_frmMain.VisualTheme = CType(0, XtremeDockingPane.VisualTheme)
                Case 2
                    AxDockingPane_frmMain.VisualTheme = CType(8, XtremeDockingPane.VisualTheme)
                Case 3
                    AxDockingPane_frmMain.VisualTheme = CType(4, XtremeDockingPane.VisualTheme)
                Case 5
                    AxDockingPane_frmMain.VisualTheme = CType(1, XtremeDockingPane.VisualTheme)
                Case 4
                    AxDockingPane_frmMain.VisualTheme = CType(3, XtremeDockingPane.VisualTheme)
                Case 6
                    AxDockingPane_frmMain.VisualTheme = CType(2, XtremeDockingPane.VisualTheme)
                Case 7
                    AxDockingPane_frmMain.VisualTheme = CType(7, XtremeDockingPane.VisualTheme)
                Case 8
                    AxDockingPane_frmMain.VisualTheme = CType(5, XtremeDockingPane.VisualTheme)
                Case 9
                    AxDockingPane_frmMain.VisualTheme = CType(6, XtremeDockingPane.VisualTheme)
                Case Else
                    AxDockingPane_frmMain.VisualTheme = CType(2, XtremeDockingPane.VisualTheme)
            End Select

            ' Setting values are 1 top, 2 right, 3 bottom and 4 left; any other value gives top.
            Select Case m_IDBSystem.LogedInUser.TS_User_Design_DockingTabPosition
                Case 1
                    AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionTop
                Case 3
                    AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionBottom
                Case 4
                    AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionLeft
                Case 2
                    AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionRight
                Case Else
                    AxDockingPane_frmMain.TabPaintManager.Position = XtremeDockingPane.XTPTabPosition.xtpTabPositionTop
            End Select

            ' Runs the history pane check again after the theme change.
            Me.SetAuthorization()

            'docking realisieren
            AxDockingPane_frmMain.RecalcLayout()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetDockingDesign", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the design to the search form. Called before Load has created m_IfrmSearch, the
    ''' call throws and the error is only logged.
    ''' </summary>
    Public Sub SetTaskPanelDesign(ByVal iDesign As Integer) Implements I_frmMain.SetTaskPanelDesign

        Try
            m_IfrmSearch.SetTaskPanelDesign(iDesign)
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetTaskPanelDesign", , True, m_ILogError, ex)
        End Try

    End Sub
#End Region

#Region " Setting options about TextControl "
    ''' <summary>
    ''' Connects the two ruler bars and applies the user's view settings. The menu's view mode and
    ''' the TextControl view mode are always set together so they stay in step. Scale unit 0 (cm)
    ''' and 1 (inch) map to ruler units 1 and 3, and any other value leaves the ruler unit
    ''' unchanged.
    ''' </summary>
    Private Sub SetTextControlOptions()
        Try
            ' Handling the RulerBars
            ' ======================
            ' Horizontal RulerBar
            TextControl1.RulerBar = RulerBar1
            ' Vertical RulerBar
            TextControl1.VerticalRulerBar = RulerBar2

            ' User view modes 0, 1 and 2 map to TextControl view modes 3, 2 and 1; any other value
            ' is treated like 0.
            Select Case m_IDBSystem.LogedInUser.TS_User_View_ViewMode
                Case 0  'page layout
                    Me.m_I_mdiMain_Menue.SetViewMode(0)
                    Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                Case 1 'normal
                    Me.m_I_mdiMain_Menue.SetViewMode(1)
                    Me.TextControl1.ViewMode = CType(2, TXTextControl.ViewMode)
                Case 2 'online
                    Me.m_I_mdiMain_Menue.SetViewMode(2)
                    Me.TextControl1.ViewMode = CType(1, TXTextControl.ViewMode)
                Case Else
                    Me.m_I_mdiMain_Menue.SetViewMode(0)
                    Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
            End Select

            Select Case m_IDBSystem.LogedInUser.TS_User_View_ScaleUnit
                Case 0 'cm
                    Me.TextControl1.RulerBar.ScaleUnit = CType(1, TXTextControl.RulerBarScaleUnit)
                Case 1 'inch
                    Me.TextControl1.RulerBar.ScaleUnit = CType(3, TXTextControl.RulerBarScaleUnit)
            End Select

            ' Shows or hides control characters (such as paragraph marks) according to the user's
            ' setting.
            Me.TextControl1.ControlChars = m_IDBSystem.LogedInUser.TS_User_View_ControlChars

            Me.TextControl1.Refresh()

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetTextControlOptions", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " Changing Panel of Textcontrol "
    ''' <summary>
    ''' Shows exactly one of three panels for m_iActivePanel: 8 shows the closed-record panel, 9 the
    ''' list view and 10 the text control. Any other value acts like 8. The reconnect panel is
    ''' hidden in every case, so this method never shows it; with m_iActivePanel = 10, only
    ''' pnlTextControl is left visible.
    ''' </summary>
    Private Sub ShowCorrectPanel()
        Try
            Select Case Me.m_iActivePanel
                Case 8 ' no record available
                    pnlRecordClosed.Visible = True
                    pnlListView.Visible = False
                    pnlTextControl.Visible = False
                    pnlReconnect.Visible = False

                Case 9 ' listview
                    pnlRecordClosed.Visible = False
                    pnlListView.Visible = True
                    pnlTextControl.Visible = False
                    pnlReconnect.Visible = False

                Case 10 ' textcontrol
                    pnlRecordClosed.Visible = False
                    pnlListView.Visible = False
                    pnlTextControl.Visible = True
                    pnlReconnect.Visible = False

                Case Else
                    pnlRecordClosed.Visible = True
                    pnlListView.Visible = False
                    pnlTextControl.Visible = False
                    pnlReconnect.Visible = False

            End Select
        Catch ex As Exception
            ' A failure here is only logged, so panels set before the error keep their new
            ' visibility.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ShowCorrectPanel", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
