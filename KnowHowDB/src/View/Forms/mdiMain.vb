Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config

Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface
Imports XtremeCommandBars

Namespace View.Forms
''' <summary>
''' The main window: menu bar and tool bars (menu IDs of clsMain, captions from the language file
''' under "mdiMain" by menu ID), and frmMain with its panes inside. It decides which commands the
''' user may see (I_AppAuth: edition and TS_MenueAuthorization) and asks frmMain which are enabled;
''' clicks go to frmMain.ExecuteMenue except the commands of the window itself.
''' </summary>
Public Class mdiMain
    Implements I_mdiMain_Menue
    Implements I_AppAuth

#Region " Member Variables "

    ''' <summary>
    ''' The logger and the language texts are singletons fetched in the constructor; the
    ''' configuration, the two database interfaces and the splash form come from the caller.
    ''' </summary>
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IConfig As IConfig
    Private m_IDBSystem As IDBSystem
    Private m_IDBData As IDBData
    ''' <summary>
    ''' Gets progress text while the window loads and is closed and released once the window is
    ''' first shown.
    ''' </summary>
    Private m_frmSplash As frmSplash

    ''' <summary>
    ''' The same frmMain instance is held three ways: as the form to embed, as I_frmMain for enable
    ''' rules, execution and layouts, and as I_frmMain_MenueClicks for the window's own commands
    ''' that frmMain carries out.
    ''' </summary>
    Private m_frmMain As frmMain
    Private m_IfrmMain As I_frmMain
    Private m_IfrmMain_MenueClicks As I_frmMain_MenueClicks
    ''' <summary>
    ''' The update event asks frmMain only once its panes exist.
    ''' </summary>
    Private m_bfrmMainLoaded As Boolean = False

    Private m_MenueImage As clsMenueImage
    ''' <summary>
    ''' Holds only the tool bars made by AddToolBar, not the menu bar; showing or hiding the tool
    ''' bars and the text below icons work on this list alone.
    ''' </summary>
    Private m_ToolBars As New List(Of CommandBar)

    ''' <summary>
    ''' Set by AddToolBar when it creates the combo boxes; until then they are Nothing, so
    ''' FillFontCombos and the style and zoom methods need the tool bars built first.
    ''' </summary>
    Private m_cboFonts As CommandBarComboBox
    Private m_cboStyles As CommandBarComboBox
    Private m_cboFontHeight As CommandBarComboBox
    Private m_cboZoom As CommandBarComboBox

    ''' <summary>
    ''' Page view until the user picks another mode; the view mode buttons are checked by comparing
    ''' with this value, and it is written back to the user on closing.
    ''' </summary>
    Private m_iViewMode As Integer = clsMain.VIEW_VIEWMODE_PAGEVIEW

    ''' <summary>
    ''' Stored menu rights of the logged-in user and of each of his groups, by menu ID.
    ''' </summary>
    Private m_AppAuthUser As Dictionary(Of Integer, modAppAuth)
    ''' <summary>
    ''' One dictionary per group, added only for groups whose rights could be read;
    ''' IsMenueAuthorized treats a Nothing collection as holding no rights.
    ''' </summary>
    Private m_AppAuthUserGroups As List(Of Dictionary(Of Integer, modAppAuth))

    ''' <summary>
    ''' Sub menus: menu ID of the popup and the IDs it holds, in order. A negative ID starts a new
    ''' group (separator before it).
    ''' </summary>
    Private m_MenueStructure As New Dictionary(Of Integer, Integer())

    ''' <summary>
    ''' Top-level menus in the order they appear on the menu bar, so 2000 sits between 1500 and
    ''' 1600; each one must be a key of m_MenueStructure to become a popup.
    ''' </summary>
    Private Shared ReadOnly MENUEBAR_IDS() As Integer = {1100, 1200, 1300, 1400, 1500, 2000, 1600, 1700, 1800}
    ''' <summary>
    ''' Entries of the font height box; ActivateFontSizeInToolbarCombobox sets the text directly, so
    ''' a size not listed here can still be shown.
    ''' </summary>
    Private Shared ReadOnly FONT_SIZES() As Integer = {8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36, 48, 72}
    ''' <summary>
    ''' Entries of the zoom box, each written with a trailing "%", for example 150 becomes "150%".
    ''' </summary>
    Private Shared ReadOnly ZOOM_FACTORS() As Integer = {10, 25, 50, 75, 100, 125, 150, 200, 300, 400}

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The ByRef parameters are only read and stored; the fields hold the same objects the caller
    ''' passed.
    ''' </summary>
    Public Sub New(ByRef IConfig As IConfig, ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByRef Splash As frmSplash)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        m_IConfig = IConfig
        m_IDBSystem = IDBSystem
        m_IDBData = IDBData
        m_frmSplash = Splash

        ' Without an application icon the form keeps the icon it has after InitializeComponent.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
    End Sub

#End Region

#Region " Form Load / Close "

    Private Sub mdiMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not m_frmSplash Is Nothing Then m_frmSplash.UpdateSplash("Loading main window...")
            ' The title joins application name, version, edition, active environment and user
            ' name, for example "Name 1.0 - Professional DEMO - Test - jdoe" with each part taken
            ' from the calls shown.
            Me.Text = clsMain.APPLICATION_NAME & " " & clsMain.APPLICATION_VERSION & " - " & GetVersionName() & " - " & m_IConfig.EnvironmentActive.EnvironmentName & " - " & m_IDBSystem.LogedInUser.TS_User_UserName

            ' Rights are read before the bars and frmMain exist, so any authorization check made
            ' while frmMain loads already finds the user's and groups' stored rights.
            Call SetAuthorization()
            Call CreateMenues()

            ' frmMain fills the style combo box and asks for the image manager while it loads, so
            ' the bars exist first.
            m_frmMain = New frmMain(Me, m_IDBSystem, m_IDBData, Me, m_IConfig)
            m_IfrmMain = m_frmMain
            m_IfrmMain_MenueClicks = m_frmMain
            ' A form must not be top-level to be added to another control's Controls collection;
            ' WinForms throws otherwise.
            m_frmMain.TopLevel = False
            m_frmMain.Dock = DockStyle.Fill
            Me.pnlMain.Controls.Add(m_frmMain)
            ' The bars dock at the top; the window's content fills the rest.
            Me.pnlMain.BringToFront()
            m_frmMain.Show()
            AddHandler m_frmMain.FormClosing, AddressOf frmMain_FormClosing
            ' Only from here on do the Update and Execute handlers of the command bars consult
            ' frmMain; earlier events set visibility only or return at once.
            m_bfrmMainLoaded = True

            ' Writes "100%" into the zoom box, which was filled but left without a selection by
            ' FillFontCombos.
            Call SetZoomFactor(100)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "mdiMain_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub mdiMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Closing the splash only once the main window is visible avoids a gap with no window
            ' on screen; clearing the field keeps a second Shown from closing it again.
            If Not m_frmSplash Is Nothing Then
                m_frmSplash.Close()
                m_frmSplash = Nothing
            End If
            ' Activate brings the main window to the front after the splash form goes away.
            Me.Activate()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "mdiMain_Shown", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' frmMain saves the open record first; if the user cancels there, the window stays open.
    ''' Then the user's layouts and options are stored and the user is set offline.
    ''' </summary>
    Private Sub mdiMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clearing the loaded flag first keeps update events raised during the close from
            ' querying a frmMain that is shutting down.
            If Not m_frmMain Is Nothing AndAlso Not m_frmMain.IsDisposed Then
                m_bfrmMainLoaded = False
                m_frmMain.Close()
                ' IsDisposed tells whether frmMain's close went through; only when it did not and
                ' its FormClosing was cancelled is the flag restored and this window's close
                ' cancelled too, skipping the settings save.
                If Not m_frmMain.IsDisposed AndAlso m_bfrmMainClosingCancelled Then
                    m_bfrmMainClosingCancelled = False
                    m_bfrmMainLoaded = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            Call SaveUserSettings()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "mdiMain_FormClosing", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Written by frmMain_FormClosing during m_frmMain.Close() and read right after it by
    ''' mdiMain_FormClosing; reset to False once used.
    ''' </summary>
    Private m_bfrmMainClosingCancelled As Boolean = False

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            ' Handlers run in the order they were attached, so this one, added after frmMain was
            ' shown, sees e.Cancel as left by handlers attached before it.
            m_bfrmMainClosingCancelled = e.Cancel
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmMain_FormClosing", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SaveUserSettings()
        Try
            With m_IDBSystem.LogedInUser
                ' Bar and docking layouts are stored only with the user's option set; the other
                ' options below are stored on every close.
                If .TS_User_Design_SaveLayoutOnClosing Then
                    m_IDBSystem.SaveCommandBarsLayout(Me.AxCommandBars_mdiMain.SaveStateToString())
                    If Not m_IfrmMain Is Nothing Then m_IDBSystem.SaveDockingLayout(m_IfrmMain.GetDockingLayout())
                End If
                ' The current view mode is copied into the user first because
                ' SaveDiversMenueOptions reads it from the same object.
                .TS_User_View_ViewMode = m_iViewMode
                m_IDBSystem.SaveDiversMenueOptions(.TS_User_Design_ShowStatusBar, .TS_User_Design_ShowTextBelowIcons, .TS_User_Design_TaskPanelOnSearchExpanded, _
                                                   .TS_User_Design_Search_Column_Order, .TS_User_Design_Search_Column_Width, .TS_User_Design_LinkList_Column_Order, .TS_User_Design_LinkList_Column_Width, _
                                                   .TS_User_Design_MainList_Column_Order, .TS_User_Design_MainList_Column_Width, .TS_User_Design_HistList_Column_Order, .TS_User_Design_HistList_Column_Width, _
                                                   .TS_User_Search_Increment, .TS_User_Search_OnlyInTitle, .TS_User_Search_OnlyRecords, _
                                                   .TS_User_Search_ShowCategoryPath, .TS_User_Search_Combine, .TS_User_View_ViewMode, _
                                                   .TS_User_Mark_Found_Words, .TS_User_Search_In_Links, _
                                                   .TS_User_Export_Path, .TS_User_IndexServiceLocal)
                ' If any save before this throws, control jumps to the Catch and the user is not
                ' set offline.
                m_IDBSystem.SetUserOnOffline(.TS_User_UserID, False)
            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SaveUserSettings", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Menues and tool bars "

    Private Sub FillMenueStructure()
        ' Cleared first because Dictionary.Add throws on a key already present, so calling this
        ' twice would fail otherwise.
        m_MenueStructure.Clear()
        ' Each list gives the popup's entries in order; a negative value such as -1103 adds 1103
        ' with a separator above it, and a value that is itself a key, such as 1115, becomes a
        ' nested popup.
        m_MenueStructure.Add(1100, New Integer() {1101, 1114, 1112, 1102, -1103, 1105, 1113, 1104, -1108, 1109, 1115, -1111, 1106, 1107, -1110})
        m_MenueStructure.Add(1115, New Integer() {1116, 1117, 1118})
        m_MenueStructure.Add(1200, New Integer() {1201, 1202, -1205, 1206, 1207, 1208, 1209, 1211, -1218, 1219, -1203, 1204, 1220, -1212, 1213, 1238, 1210, -1214, -1226, 1227, 1232, 1235})
        m_MenueStructure.Add(1220, New Integer() {1222, 1223, 1224, 1225})
        m_MenueStructure.Add(1214, New Integer() {1215, 1216, 1217})
        m_MenueStructure.Add(1227, New Integer() {1228, 1229, 1230, 1231})
        m_MenueStructure.Add(1232, New Integer() {1233, 1234})
        m_MenueStructure.Add(1235, New Integer() {1236, 1237, 1239})
        m_MenueStructure.Add(1300, New Integer() {1314, 1315, 1316, -1330, 1333, -1306, -1313, 1335, 1336, -1301, 1302, 1303, 1304, 1305})
        m_MenueStructure.Add(1306, New Integer() {1307, 1308, 1309, 1310, 1311, 1312, 1334})
        m_MenueStructure.Add(1400, New Integer() {1401, 1409, 1415, 1406, -1407, 1408, -1402, 1403, 1404, 1405, -1410})
        m_MenueStructure.Add(1410, New Integer() {1411, 1412, 1413, 1414})
        m_MenueStructure.Add(1500, New Integer() {1501, 1512, 1511, 1510, -1502, 1503, 1504, -1505, 1506, 1507, 1514, -1508, 1509, -1513, 1515})
        m_MenueStructure.Add(2000, New Integer() {2001, 2007, -2011, 2012})
        m_MenueStructure.Add(2001, New Integer() {2002, 2003, 2004, 2005, 2006})
        m_MenueStructure.Add(2007, New Integer() {2008, 2009, 2010})
        m_MenueStructure.Add(1600, New Integer() {1601, 1605, -1614, 1620, -1615, 1621, -1619})
        m_MenueStructure.Add(1601, New Integer() {1602, 1603, 1604})
        m_MenueStructure.Add(1605, New Integer() {1606, 1607, 1608, 1609, 1610, 1612, 1613})
        m_MenueStructure.Add(1615, New Integer() {1616, 1617, 1618})
        m_MenueStructure.Add(1621, New Integer() {1622, 1623})
        m_MenueStructure.Add(1700, New Integer() {1701})
        m_MenueStructure.Add(1701, New Integer() {1702, 1703, 1704, 1705})
        ' An ID must never appear below itself in this tree, or AddMenueControl would recurse
        ' without end; -1900 is not a key, so it becomes a plain button after a separator.
        m_MenueStructure.Add(1800, New Integer() {1801, 1802, 1803, 1804, 1805, -1900, -1810})
    End Sub

    ''' <summary>
    ''' Builds menu bar and tool bars, applies the user's bar layout, theme and tool bar text
    ''' option. Every menu entry is kept in the menu image (user management lists them).
    ''' </summary>
    Private Sub CreateMenues()
        Try
            Call FillMenueStructure()
            ' A new menu image is made on each build so it lists only the controls of this build.
            m_MenueImage = New clsMenueImage
            ' DeleteAll removes every bar and control so the build starts empty; m_ToolBars is
            ' cleared to match.
            Me.AxCommandBars_mdiMain.DeleteAll()
            m_ToolBars.Clear()
            ' Icons are assigned before controls are added so each control finds its image by its
            ' ID.
            Me.AxCommandBars_mdiMain.Icons = Me.AxImageManager_mdiMain.Icons
            Call SetCommandBarsStyle()

            Dim iMenueID As Integer
            ' Each top-level ID is expanded recursively by AddMenueControl into its whole popup
            ' tree.
            For Each iMenueID In MENUEBAR_IDS
                AddMenueControl(Me.AxCommandBars_mdiMain.ActiveMenuBar.Controls, iMenueID)
            Next

            ' Tool bar entries use the same sign rule for separators; the combo IDs become combo
            ' boxes in AddToolBar, all other IDs become buttons.
            AddToolBar(clsMain.i_tlb_STANDARD_CAPTION_ID, New Integer() {1101, 1102, 1103, 1104, -1106, 1107, -1205, 1206, 1207, -1201, 1202, -1203, 1204, -1218, clsMain.i_TLB_STANDARD_cboZOOM_ID})
            AddToolBar(clsMain.i_tlb_FORMAT_CAPTION_ID, New Integer() {clsMain.i_TLB_FORMAT_cboSTYLES_ID, clsMain.i_TLB_FORMAT_cboFONT_ID, clsMain.i_TLB_FORMAT_cboHEIGHT_ID, -1502, 1503, 1504, -1505, 1506, 1507, 1514, -1510})
            AddToolBar(clsMain.i_tlb_VIEW_CAPTION_ID, New Integer() {1315, 1314, 1316, -1313, -1307, 1308, 1309, 1310, 1311, 1312})
            AddToolBar(clsMain.i_tlb_TABLE_CAPTION_ID, New Integer() {2002, -2003, 2004, 2005, 2006, -2008, 2009, 2010, -2011})

            ' Must follow AddToolBar, since it fills the combo boxes AddToolBar created and stored
            ' in the fields.
            Call FillFontCombos()
            ' The saved layout is applied only after all bars and controls exist, so it can be
            ' matched to them.
            Me.AxCommandBars_mdiMain.LoadStateFromString(m_IDBSystem.LogedInUser.TS_User_Design_CommandBarsLayout)
            ' Runs after the layout is loaded, so the user's text option is applied to the bars as
            ' loaded.
            Call SetTextBelowIcons(m_IDBSystem.LogedInUser.TS_User_Design_ShowTextBelowIcons)
            Me.AxCommandBars_mdiMain.RecalcLayout()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "CreateMenues", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one menu entry; an ID of m_MenueStructure becomes a sub menu with its entries.
    ''' </summary>
    Private Sub AddMenueControl(ByVal Controls As CommandBarControls, ByVal iMenueIDWithGroup As Integer)
        ' The sign only marks a separator; the control itself always gets the positive ID, for
        ' example -1205 gives control 1205 with BeginGroup set.
        Dim iMenueID As Integer = Math.Abs(iMenueIDWithGroup)
        If m_MenueStructure.ContainsKey(iMenueID) Then
            ' The caption comes from the language file under this form's name with the menu ID as
            ' key.
            Dim Popup As CommandBarPopup = Controls.Add(XTPControlType.xtpControlPopup, iMenueID, m_ILanguages.GetLanguageText(Me.Name, iMenueID))
            Popup.BeginGroup = (iMenueIDWithGroup < 0)
            Popup.DescriptionText = Popup.Caption
            ' The ContainsKey guard keeps the first control when an ID is built twice, so Add
            ' never throws on a duplicate.
            If Not m_MenueImage.PopUpList.ContainsKey(iMenueID) Then m_MenueImage.PopUpList.Add(iMenueID, Popup)
            For Each iSubMenueID As Integer In m_MenueStructure(iMenueID)
                ' Entries are added to the popup's own command bar, so the recursion builds nested
                ' popups to any depth.
                AddMenueControl(Popup.CommandBar.Controls, iSubMenueID)
            Next
        Else
            Dim Button As CommandBarButton = Controls.Add(XTPControlType.xtpControlButton, iMenueID, m_ILanguages.GetLanguageText(Me.Name, iMenueID))
            Button.BeginGroup = (iMenueIDWithGroup < 0)
            Button.DescriptionText = Button.Caption
            ' Only menu bar controls reach the menu image; tool bar controls made by AddToolBar
            ' are not added to it.
            If Not m_MenueImage.ButtonList.ContainsKey(iMenueID) Then m_MenueImage.ButtonList.Add(iMenueID, Button)
        End If
    End Sub

    Private Sub AddToolBar(ByVal iCaptionID As Integer, ByVal iControlIDs() As Integer)
        ' The tool bar's title comes from the language text of its caption ID and it docks at the
        ' top.
        Dim ToolBar As CommandBar = Me.AxCommandBars_mdiMain.Add(m_ILanguages.GetLanguageText(Me.Name, iCaptionID), XTPBarPosition.xtpBarTop)
        For Each iControlIDWithGroup As Integer In iControlIDs
            Dim iControlID As Integer = Math.Abs(iControlIDWithGroup)
            Dim Control As CommandBarControl
            Select Case iControlID
                ' The four combo IDs are caught here and stored in fields; every other ID becomes
                ' a plain button.
                Case clsMain.i_TLB_FORMAT_cboFONT_ID, clsMain.i_TLB_FORMAT_cboSTYLES_ID, clsMain.i_TLB_FORMAT_cboHEIGHT_ID, clsMain.i_TLB_STANDARD_cboZOOM_ID
                    Dim Combo As CommandBarComboBox = ToolBar.Controls.Add(XTPControlType.xtpControlComboBox, iControlID, m_ILanguages.GetLanguageText(Me.Name, iControlID))
                    Select Case iControlID
                        Case clsMain.i_TLB_FORMAT_cboFONT_ID : m_cboFonts = Combo : Combo.Width = 150
                        Case clsMain.i_TLB_FORMAT_cboSTYLES_ID : m_cboStyles = Combo : Combo.Width = 120
                        ' The height and zoom boxes use the drop-down list style with fixed
                        ' widths, unlike the font and style boxes.
                        Case clsMain.i_TLB_FORMAT_cboHEIGHT_ID : m_cboFontHeight = Combo : Combo.Width = 50 : Combo.DropDownListStyle = True
                        Case clsMain.i_TLB_STANDARD_cboZOOM_ID : m_cboZoom = Combo : Combo.Width = 60 : Combo.DropDownListStyle = True
                    End Select
                    Control = Combo
                Case Else
                    Control = ToolBar.Controls.Add(XTPControlType.xtpControlButton, iControlID, m_ILanguages.GetLanguageText(Me.Name, iControlID))
            End Select
            Control.BeginGroup = (iControlIDWithGroup < 0)
            ' The tool tip is the caption without accelerator marks, for example "&Save" becomes
            ' "Save".
            Control.ToolTipText = Replace(Control.Caption, "&", "")
        Next
        ' Only tool bars are kept in the list; the menu bar is reached through ActiveMenuBar.
        m_ToolBars.Add(ToolBar)
    End Sub

    Private Sub FillFontCombos()
        Try
            ' Each box is cleared before filling, so a repeated call does not add the entries
            ' twice.
            m_cboFonts.Clear()
            ' Lists every font family installed on the machine, by name.
            For Each oFontFamily As FontFamily In FontFamily.Families
                m_cboFonts.AddItem(oFontFamily.Name)
            Next
            m_cboFontHeight.Clear()
            For Each iSize As Integer In FONT_SIZES
                m_cboFontHeight.AddItem(iSize.ToString)
            Next
            m_cboZoom.Clear()
            For Each iZoom As Integer In ZOOM_FACTORS
                m_cboZoom.AddItem(iZoom.ToString & "%")
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillFontCombos", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' GUI surface IDs 1 to 5 as in frmMain.SetPopUpStyle; others get Office 2003.
    ''' </summary>
    Private Sub SetCommandBarsStyle()
        Try
            ' Cases 1, 3, 4 and 5 pick their themes; 2 and any other ID fall to Office 2003.
            Select Case m_IDBSystem.LogedInUser.TS_User_Design_GuiSurfaceID
                Case 1 : Me.AxCommandBars_mdiMain.VisualTheme = XTPVisualTheme.xtpThemeOfficeXP
                Case 3 : Me.AxCommandBars_mdiMain.VisualTheme = XTPVisualTheme.xtpThemeOffice2000
                Case 4 : Me.AxCommandBars_mdiMain.VisualTheme = XTPVisualTheme.xtpThemeNativeWinXP
                Case 5 : Me.AxCommandBars_mdiMain.VisualTheme = XTPVisualTheme.xtpThemeWhidbey
                Case Else : Me.AxCommandBars_mdiMain.VisualTheme = XTPVisualTheme.xtpThemeOffice2003
            End Select
            Me.AxCommandBars_mdiMain.RecalcLayout()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetCommandBarsStyle", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tool bar buttons show their caption below the (blank) icon only with the option set.
    ''' </summary>
    Private Sub SetTextBelowIcons(ByVal bShow As Boolean)
        Try
            ' Only buttons of the tool bars are touched; combo boxes and menu bar entries keep
            ' their captions.
            For Each ToolBar As CommandBar In m_ToolBars
                For Each Control As CommandBarControl In ToolBar.Controls
                    If Control.Type = XTPControlType.xtpControlButton Then
                        If bShow Then
                            ' With the option on, the caption is read again from the language file
                            ' by the control's ID; with it off, the caption is set to an empty
                            ' string.
                            Control.Caption = m_ILanguages.GetLanguageText(Me.Name, Control.Id)
                        Else
                            Control.Caption = ""
                        End If
                    End If
                Next
            Next
            Me.AxCommandBars_mdiMain.RecalcLayout()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetTextBelowIcons", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The menu image: every button and sub menu of the menu bar by ID.
    ''' </summary>
    Public ReadOnly Property MenueImage() As clsMenueImage
        Get
            ' Nothing until CreateMenues has run; replaced by a new object on each build.
            Return m_MenueImage
        End Get
    End Property

#End Region

#Region " CommandBars Events "

    ''' <summary>
    ''' Visible: the user may use the command (I_AppAuth). Enabled: frmMain's rules for the active
    ''' record; the window's own commands are always enabled and show their state as a check mark.
    ''' </summary>
    Private Sub AxCommandBars_mdiMain_Update(ByVal sender As Object, ByVal e As AxXtremeCommandBars._DCommandBarsEvents_UpdateEvent) Handles AxCommandBars_mdiMain.UpdateEvent
        Try
            ' Raised for each control while the bars refresh, so this runs often; failures are
            ' logged with False where the other handlers pass True.
            Dim iMenueID As Integer = e.control.Id
            ' Only IDs above the view tool bar's caption ID get visibility from the rights; it is
            ' set before the loaded check so rights apply even before frmMain exists.
            If iMenueID > clsMain.i_tlb_VIEW_CAPTION_ID Then e.control.Visible = GetAuthorization(iMenueID)
            If m_bfrmMainLoaded = False Then Exit Sub
            With m_IDBSystem.LogedInUser
                Select Case iMenueID
                    ' These three are never disabled: 1110 closes the window, 1301 resets the
                    ' layout and 1604 changes the user, all handled here rather than by frmMain.
                    Case 1301, 1604, 1110
                        e.control.Enabled = True
                    Case 1302
                        e.control.Enabled = True : e.control.Checked = .TS_User_Design_LockDocking
                    Case 1303
                        e.control.Enabled = True : e.control.Checked = .TS_User_Design_ShowStatusBar
                    Case 1304
                        ' Checked when at least one tool bar is visible, the same test the toggle
                        ' in Execute uses.
                        e.control.Enabled = True : e.control.Checked = ToolBarsVisible()
                    Case 1305
                        e.control.Enabled = True : e.control.Checked = .TS_User_Design_ShowTextBelowIcons
                    Case 1702, 1703, 1704, 1705
                        e.control.Enabled = True
                        ' Checked when the stored tab position matches the button's, for example
                        ' 1703 is checked when the position is RIGHT.
                        e.control.Checked = (.TS_User_Design_DockingTabPosition = GetTabPosition(iMenueID))
                    Case 1314, 1315, 1316
                        e.control.Enabled = m_IfrmMain.GetEnableDisableForMenue(iMenueID, True)
                        ' With the starting page view mode, 1315 is the one checked, since
                        ' GetViewModeOfMenue maps 1315 to page view.
                        e.control.Checked = (m_iViewMode = GetViewModeOfMenue(iMenueID))
                    Case clsMain.i_TLB_STANDARD_cboZOOM_ID
                        ' The zoom follows the rule of the view modes.
                        e.control.Enabled = m_IfrmMain.GetEnableDisableForMenue(1314, True)
                    Case Else
                        ' Popup IDs are always enabled so their sub menus can open; each entry
                        ' inside decides for itself.
                        If m_MenueStructure.ContainsKey(iMenueID) Then
                            e.control.Enabled = True
                        Else
                            e.control.Enabled = m_IfrmMain.GetEnableDisableForMenue(iMenueID, True)
                        End If
                End Select
            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AxCommandBars_mdiMain_Update", "", False, m_ILogError, ex)
        End Try
    End Sub

    Private Sub AxCommandBars_mdiMain_Execute(ByVal sender As Object, ByVal e As AxXtremeCommandBars._DCommandBarsEvents_ExecuteEvent) Handles AxCommandBars_mdiMain.Execute
        Try
            ' Clicks before frmMain is loaded, or while the window is closing, are ignored.
            If m_bfrmMainLoaded = False Then Exit Sub
            Dim iMenueID As Integer = e.control.Id
            With m_IDBSystem.LogedInUser
                Select Case iMenueID
                    Case 1110
                        Me.Close()
                    Case 1301
                        m_frmMain.ResetLayout()
                    Case 1302
                        ' Passes the opposite of the current lock setting, so each click toggles
                        ' it.
                        m_IfrmMain_MenueClicks.mnu_View_Lock_Panels_clicked(Not .TS_User_Design_LockDocking)
                    Case 1303
                        ' The user's setting is flipped first, then frmMain gets the new value.
                        .TS_User_Design_ShowStatusBar = Not .TS_User_Design_ShowStatusBar
                        m_IfrmMain_MenueClicks.mnu_View_Show_Statusbar_clicked(.TS_User_Design_ShowStatusBar)
                    Case 1304
                        ' Any visible tool bar counts as shown, so with two shown and two hidden a
                        ' click hides all four.
                        Dim bShow As Boolean = Not ToolBarsVisible()
                        For Each ToolBar As CommandBar In m_ToolBars
                            ToolBar.Visible = bShow
                        Next
                        Me.AxCommandBars_mdiMain.RecalcLayout()
                    Case 1305
                        .TS_User_Design_ShowTextBelowIcons = Not .TS_User_Design_ShowTextBelowIcons
                        Call SetTextBelowIcons(.TS_User_Design_ShowTextBelowIcons)
                    Case 1604
                        Call ChangeUser()
                    Case 1702, 1703, 1704, 1705
                        ' Stores the chosen position, then asks frmMain to apply the docking
                        ' design again so the new position takes effect.
                        .TS_User_Design_DockingTabPosition = GetTabPosition(iMenueID)
                        m_IfrmMain.SetDockingDesign(.TS_User_Design_DockingDesign)
                    Case clsMain.i_TLB_FORMAT_cboFONT_ID
                        m_IfrmMain_MenueClicks.tlb_Format_cboFonts_SelectedIndexChanged(m_cboFonts.Text)
                    Case clsMain.i_TLB_FORMAT_cboSTYLES_ID
                        m_IfrmMain_MenueClicks.tlb_Format_cboStyles_SelectedIndexChanged(m_cboStyles.Text)
                    Case clsMain.i_TLB_FORMAT_cboHEIGHT_ID
                        ' Text that is not a number is ignored, so a typed "abc" sends nothing to
                        ' frmMain.
                        If IsNumeric(m_cboFontHeight.Text) Then m_IfrmMain_MenueClicks.tlb_Format_cboFontHeight_SelectedIndexChanged(CInt(m_cboFontHeight.Text))
                    Case clsMain.i_TLB_STANDARD_cboZOOM_ID
                        m_IfrmMain_MenueClicks.tlb_Standard_cboZoom_SelectedIndexChanged(GetViewPercentage())
                        ' Writing the value back turns a bare "150" into "150%", and a value of 0
                        ' or less into "100%".
                        Call SetZoomFactor(GetViewPercentage())
                    Case Else
                        ' A popup ID has no action of its own, so nothing is sent to frmMain.
                        If m_MenueStructure.ContainsKey(iMenueID) Then Exit Sub
                        m_IfrmMain.ExecuteMenue(iMenueID)
                        ' After frmMain has switched the view, the window records the mode so the
                        ' check marks follow.
                        If iMenueID = 1314 Or iMenueID = 1315 Or iMenueID = 1316 Then SetViewMode(GetViewModeOfMenue(iMenueID))
                        ' After frmMain has run this command, the theme is applied again from the
                        ' user's surface ID.
                        If iMenueID = 1619 Then SetCommandBarsStyle()
                End Select
            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AxCommandBars_mdiMain_Execute", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Function ToolBarsVisible() As Boolean
        For Each ToolBar As CommandBar In m_ToolBars
            If ToolBar.Visible Then Return True
        Next
        ' No tool bars at all also counts as not visible.
        Return False
    End Function

    ''' <summary>
    ''' Tab position codes of TS_User_Design_DockingTabPosition (clsMain.TabAlignement).
    ''' </summary>
    Private Function GetTabPosition(ByVal iMenueID As Integer) As Integer
        Select Case iMenueID
            Case 1703 : Return clsMain.TabAlignement.RIGHT
            Case 1704 : Return clsMain.TabAlignement.LEFT
            Case 1705 : Return clsMain.TabAlignement.BOTTOM
            ' 1702 and any unknown ID give TOP.
            Case Else : Return clsMain.TabAlignement.TOP
        End Select
    End Function

    Private Function GetViewModeOfMenue(ByVal iMenueID As Integer) As Integer
        Select Case iMenueID
            Case 1314 : Return clsMain.VIEW_VIEWMODE_NORMAL
            Case 1316 : Return clsMain.VIEW_VIEWMODE_FLOATINGTEXT
            ' 1315 and any unknown ID give page view.
            Case Else : Return clsMain.VIEW_VIEWMODE_PAGEVIEW
        End Select
    End Function

    ''' <summary>
    ''' Saves everything as on closing and starts the program again, which logs a user on anew
    ''' (login dialog) and builds a new main window for him.
    ''' </summary>
    Private Sub ChangeUser()
        Try
            ' Close runs the FormClosing handler; when frmMain cancels, the window stays open and
            ' visible and no restart happens.
            Me.Close()
            ' Application.Restart shuts the program down and starts a new instance.
            If Me.IsDisposed Or Not Me.Visible Then Application.Restart()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ChangeUser", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " I_mdiMain_Menue "

    Public Sub AddStyleInCombobox(ByVal sStyleName As String, Optional ByVal sStyleIndex As Object = Nothing) Implements I_mdiMain_Menue.AddStyleInCombobox
        Try
            ' Without an index the style is appended; with one, the index is passed on as
            ' AddItem's second argument.
            If sStyleIndex Is Nothing Then
                m_cboStyles.AddItem(sStyleName)
            Else
                m_cboStyles.AddItem(sStyleName, sStyleIndex)
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AddStyleInCombobox", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ClearStyleInCombobox() Implements I_mdiMain_Menue.ClearStyleInCombobox
        Try
            m_cboStyles.Clear()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ClearStyleInCombobox", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ActivateStyle(ByVal sSelectedItem As String) Implements I_mdiMain_Menue.ActivateStyle
        Try
            ' The style box selects the entry FindItem returns for the given name.
            m_cboStyles.ListIndex = m_cboStyles.FindItem(sSelectedItem)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ActivateStyle", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ActivateFontInToolbarCombobox(ByVal sFontName As String) Implements I_mdiMain_Menue.ActivateFontInToolbarCombobox
        Try
            m_cboFonts.ListIndex = m_cboFonts.FindItem(sFontName)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ActivateFontInToolbarCombobox", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ActivateFontSizeInToolbarCombobox(ByVal iFontSize As Integer) Implements I_mdiMain_Menue.ActivateFontSizeInToolbarCombobox
        Try
            ' The text is set directly rather than selecting a list entry, so any size, for
            ' example 13, can be shown.
            m_cboFontHeight.Text = iFontSize.ToString
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ActivateFontSizeInToolbarCombobox", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The zoom in percent from the zoom box ("150%" or "150"); 100 when it holds no number.
    ''' </summary>
    Public Function GetViewPercentage() As Integer Implements I_mdiMain_Menue.GetViewPercentage
        Try
            ' Only "%" and surrounding blanks are removed before the number test, for example " 75
            ' % " gives 75.
            Dim sZoom As String = Replace(m_cboZoom.Text, "%", "").Trim
            ' IsNumeric also accepts decimals; "12.5" passes and CInt rounds it to 12.
            If IsNumeric(sZoom) Then Return CInt(sZoom)
            Return 100
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetViewPercentage", "", True, m_ILogError, ex)
            Return 100
        End Try
    End Function

    Public Sub PutViewPercentage(ByVal iViewPercentage As Integer) Implements I_mdiMain_Menue.PutViewPercentage
        Try
            Call SetZoomFactor(iViewPercentage)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "PutViewPercentage", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Function GetImageManager_MainMenue() As AxXtremeCommandBars.AxImageManager Implements I_mdiMain_Menue.GetImageManager_MainMenue
        ' The image manager exists from InitializeComponent on, so this can be called while
        ' frmMain is loading.
        Return Me.AxImageManager_mdiMain
    End Function

    ''' <summary>
    ''' A command runs only when the user may use it (I_AppAuth.GetAuthorization).
    ''' </summary>
    Public Function CheckExecuteMenue(ByVal iMenueID As Integer) As Boolean Implements I_mdiMain_Menue.CheckExecuteMenue
        Try
            ' Any failure counts as not allowed.
            Return GetAuthorization(iMenueID)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "CheckExecuteMenue", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 0 page view, 1 normal, 2 floating text (clsMain.VIEW_VIEWMODE_*); the menu checks it.
    ''' </summary>
    Public Function SetViewMode(ByVal iViewMode As Integer) As Boolean Implements I_mdiMain_Menue.SetViewMode
        Try
            ' The field drives the check marks of the view mode buttons; the user object carries
            ' the value to the save on closing.
            m_iViewMode = iViewMode
            m_IDBSystem.LogedInUser.TS_User_View_ViewMode = iViewMode
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetViewMode", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function SetZoomFactor(ByVal iZoomFactor As Integer) As Boolean Implements I_mdiMain_Menue.SetZoomFactor
        Try
            ' Zero or a negative factor falls back to 100, so the box never shows "0%".
            If iZoomFactor <= 0 Then iZoomFactor = 100
            m_cboZoom.Text = iZoomFactor.ToString & "%"
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetZoomFactor", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

#Region " I_AppAuth "

    Public Function GetVersionName() As String Implements I_AppAuth.GetVersionName
        Try
            Dim sVersionName As String
            Select Case clsMain.VType
                ' The free edition returns its text at once, without the demo suffix.
                Case clsMain.VERSION_TYPE_FREE : Return clsMain.VERSION_TYPE_FREE_TEXT
                Case clsMain.VERSION_TYPE_BUSINESS : sVersionName = clsMain.VERSION_TYPE_BUSINESS_TEXT
                Case clsMain.VERSION_TYPE_PROFESSIONAL : sVersionName = clsMain.VERSION_TYPE_PROFESSIONAL_TEXT
                Case clsMain.VERSION_TYPE_ENTERPRISE : sVersionName = clsMain.VERSION_TYPE_ENTERPRISE_TEXT
                ' Any edition code not listed is named as the home edition.
                Case Else : sVersionName = clsMain.VERSION_TYPE_HOME_TEXT
            End Select
            ' As on the splash screen: without a full licence the edition is a demo.
            If clsMain.LType <> clsMain.LI_TYPE_FUL Then sVersionName &= " DEMO"
            ' For example a Professional edition without a full licence gives the Professional
            ' text followed by " DEMO".
            Return sVersionName
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetVersionName", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The string ID is a menu ID written as text.
    ''' </summary>
    Public Function GetAuthorizationFor(ByVal sID As String) As Boolean Implements I_AppAuth.GetAuthorizationFor
        Try
            ' Text that is not a number is refused; for example "1203" checks menu 1203 and "abc"
            ' returns False.
            If IsNumeric(sID) Then Return GetAuthorization(CInt(sID))
            Return False
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetAuthorizationFor", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored menu rights of the logged-in user and of his groups.
    ''' </summary>
    Public Function SetAuthorization() As Boolean Implements I_AppAuth.SetAuthorization
        Try
            ' New collections on each call, so a repeated read leaves no rights of an earlier read
            ' behind.
            m_AppAuthUser = New Dictionary(Of Integer, modAppAuth)
            m_AppAuthUserGroups = New List(Of Dictionary(Of Integer, modAppAuth))
            ' The return value of this read is not used; whatever it put into the dictionary
            ' counts.
            m_IDBSystem.GetAppAuthUser(m_AppAuthUser, m_IDBSystem.LogedInUser.TS_User_UserID)
            For Each UserGroup As modUserGroup In m_IDBSystem.LogedInUser.UserGroups
                Dim AppAuthGroup As New Dictionary(Of Integer, modAppAuth)
                ' A group whose rights could not be read is left out and so restricts nothing.
                If m_IDBSystem.GetAppAuthUserGroup(AppAuthGroup, UserGroup.UserGroupID) Then m_AppAuthUserGroups.Add(AppAuthGroup)
            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetAuthorization", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function GetAuthorization(ByVal iMenueID As Integer) As Boolean Implements I_AppAuth.GetAuthorization
        Try
            ' The edition check comes first, so a command the edition lacks is refused even for a
            ' system administrator.
            If Not IsMenueAllowedInThisVersion(iMenueID) Then Return False
            Return IsMenueAuthorized(iMenueID, m_IDBSystem.LogedInUser.IsSystemAdministrator, m_AppAuthUser, m_AppAuthUserGroups)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetAuthorization", "", False, m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function IsMenueAllowedInThisVersion(ByVal iMenueID As Integer) As Boolean Implements I_AppAuth.IsMenueAllowedInThisVersion
        Return IsMenueAllowedInVersion(iMenueID, clsMain.VType, clsMain.LType)
    End Function

    ''' <summary>
    ''' A system administrator may use every command. Otherwise the user's own stored right
    ''' decides; without one, a command is allowed when one of his groups allows it or none of
    ''' them has a stored right for it (a command nobody restricted is allowed, as user management
    ''' shows it checked).
    ''' </summary>
    Public Shared Function IsMenueAuthorized(ByVal iMenueID As Integer, ByVal bIsSystemAdministrator As Boolean, _
                                             ByVal AppAuthUser As Dictionary(Of Integer, modAppAuth), _
                                             ByVal AppAuthUserGroups As List(Of Dictionary(Of Integer, modAppAuth))) As Boolean
        If bIsSystemAdministrator Then Return True
        ' The user's own stored right wins over every group: a stored False refuses even when a
        ' group allows the command.
        If Not AppAuthUser Is Nothing AndAlso AppAuthUser.ContainsKey(iMenueID) Then Return AppAuthUser(iMenueID).Authorized
        Dim bRestricted As Boolean = False
        If Not AppAuthUserGroups Is Nothing Then
            For Each AppAuthGroup As Dictionary(Of Integer, modAppAuth) In AppAuthUserGroups
                If AppAuthGroup.ContainsKey(iMenueID) Then
                    ' One allowing group is enough; for example group A refusing and group B
                    ' allowing gives True.
                    If AppAuthGroup(iMenueID).Authorized Then Return True
                    bRestricted = True
                End If
            Next
        End If
        ' Only when some group refuses and none allows is the result False; with no stored right
        ' anywhere it is True.
        Return Not bRestricted
    End Function

    ''' <summary>
    ''' What an edition offers: ordering the full version only without a full licence; the history
    ''' only in the Enterprise edition (as the history pane); users, their passwords, changing the
    ''' user and the rights on records only in the multi-user editions (Professional, Enterprise).
    ''' </summary>
    Public Shared Function IsMenueAllowedInVersion(ByVal iMenueID As Integer, ByVal iVType As Integer, ByVal iLType As Integer) As Boolean
        ' Shared, it depends only on the edition and licence codes passed in, not on this window's
        ' state.
        Select Case iMenueID
            Case clsMain.MNU_ORDER_FULLVERSION_ID
                ' Ordering the full version is offered exactly while the licence is not a full
                ' one.
                Return iLType <> clsMain.LI_TYPE_FUL
            Case clsMain.MNU_EDIT_HISTORY_ID, clsMain.MNU_EDIT_HISTORY_RECOVER_ID, clsMain.MNU_EDIT_HISTORY_DELETE_ID, clsMain.MNU_EDIT_HISTORY_OPEN_ID, _
                 clsMain.MNU_VIEW_PANES_HISTORY_ID, clsMain.MNU_TOOLS_HISTORY_ID
                Return iVType = clsMain.VERSION_TYPE_ENTERPRISE
            Case clsMain.MNU_TOOLS_USER_ID, clsMain.MNU_TOOLS_USER_MANAGE_ID, clsMain.MNU_TOOLS_USER_CHANGEPWD_ID, clsMain.MNU_TOOLS_USER_CHANGEUSER_ID, _
                 clsMain.MNU_EDIT_AUTHORIZATION_ID
                Return iVType = clsMain.VERSION_TYPE_PROFESSIONAL Or iVType = clsMain.VERSION_TYPE_ENTERPRISE
            Case Else
                ' Every command not listed above is available in every edition.
                Return True
        End Select
    End Function

#End Region

End Class
End Namespace
