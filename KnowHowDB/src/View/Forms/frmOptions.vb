Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.View.Interface

Namespace View.Forms
    ''' <summary>
    ''' Options of the logged-in user (menu 1619): language, marking links, menu layout (GUI
    ''' surface), docking design, Luna colours and "show record after Enter". OK stores them with
    ''' IDBSystem.SaveOptions and applies them to the main window.
    ''' </summary>
    Public Class frmOptions

#Region "members"
        ''' <summary>
        ''' Each Catch block in this form passes this logger to clsLogError.ErrorOccured.
        ''' </summary>
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' Supplies LogedInUser, whose TS_User_* fields fill the controls in FormLoad and are
        ''' overwritten in cmdOK_Click only after SaveOptions has returned True.
        ''' </summary>
        Private m_IDBSystem As DB.Common.IDBSystem
        ''' <summary>
        ''' May be Nothing; cmdOK_Click then still saves and updates the user but skips applying the
        ''' designs to the main window.
        ''' </summary>
        Private m_IfrmMain As I_frmMain
#End Region

#Region "const"
        ''' <summary>
        ''' Text numbers looked up with GetLanguageText under the form's Name: 0 to 8 label the form
        ''' and its controls in SetLanguageText, while 9 and 10 are message texts used only in
        ''' cmdOK_Click.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_LANGUAGE As Short = 1
        Const i_lbl_MENUELAYOUT As Short = 2
        Const i_lbl_DOCKINGDESIGN As Short = 3
        Const i_chk_LUNACOLORS As Short = 4
        Const i_chk_MARKLINKS As Short = 5
        Const i_chk_SHOWRECORDAFTERENTER As Short = 6
        Const i_cmd_OK As Short = 7
        Const i_cmd_CANCEL As Short = 8
        Const i_msg_SAVE_FAILD As Short = 9
        Const i_msg_LANGUAGE_AFTER_RESTART As Short = 10

        ''' <summary>
        ''' Menu layouts in the order of their IDs 1-5 (frmMain.SetPopUpStyle).
        ''' </summary>
        Private ReadOnly MENUE_LAYOUTS As String() = {clsMain.GUI_SURFACE_ID_OFFICEXP_TEXT, clsMain.GUI_SURFACE_ID_OFFICE2003_TEXT, _
                                                      clsMain.GUI_SURFACE_ID_OFFICE2000_TEXT, clsMain.GUI_SURFACE_ID_WINDOWSXP_TEXT, _
                                                      clsMain.GUI_SURFACE_ID_WHIDBEY_TEXT}
        ''' <summary>
        ''' Task panel design that goes with each menu layout.
        ''' </summary>
        Private ReadOnly TASKPANEL_DESIGNS As Integer() = {clsMain.TaskPanelDesign.TaskPanelThemeOfficeXPPlain, clsMain.TaskPanelDesign.TaskPanelThemeOffice2003, _
                                                           clsMain.TaskPanelDesign.TaskPanelThemeOffice2000, clsMain.TaskPanelDesign.TaskPanelThemeNativeWinXP, _
                                                           clsMain.TaskPanelDesign.TaskPanelThemeToolboxWhidbey}
        ''' <summary>
        ''' Docking designs in the order of their IDs 1-9 (frmMain.SetDockingDesign).
        ''' </summary>
        Private ReadOnly DOCKING_DESIGNS As String() = {clsMain.DOCKING_DESIGN_DEFAULT_DESIGN, clsMain.DOCKING_DESIGN_EXPLORER_DESIGN, _
                                                        clsMain.DOCKING_DESIGN_GRIPPERED_DESIGN, clsMain.DOCKING_DESIGN_NATIVEWINXP_DESIGN, _
                                                        clsMain.DOCKING_DESIGN_OFFICE_DESIGN, clsMain.DOCKING_DESIGN_OFFICE2003_DESIGN, _
                                                        clsMain.DOCKING_DESIGN_SHORTCUTBAR2003_DESIGN, clsMain.DOCKING_DESIGN_VISIO_DESIGN, _
                                                        clsMain.DOCKING_DESIGN_WHIDBEY_DESIGN}
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The constructor only copies the two references into fields. Because FormLoad runs here,
        ''' the controls are filled from LogedInUser before the caller can show the form.
        ''' </summary>
        Public Sub New(ByRef IDBSystem As DB.Common.IDBSystem, ByRef IfrmMain As I_frmMain)
            MyBase.New()
            InitializeComponent()

            ' The logger and the language source are obtained through GetInstance rather than
            ' passed in.
            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_IDBSystem = IDBSystem
            m_IfrmMain = IfrmMain

            ' Without an application icon, the form keeps the icon set by InitializeComponent.
            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                ' Labels are translated before the lists are filled, so a failure in
                ' SetLanguageText is logged there and the lists are still loaded.
                SetLanguageText()

                With m_IDBSystem.LogedInUser
                    cboLanguage.Items.Clear()
                    ' Each language is added by its description, and the entry equal to the stored
                    ' user language is selected; if two descriptions match, the later one stays
                    ' selected because SelectedIndex is reassigned.
                    For Each Language As clsLanguage In m_ILanguages.AvailableLanguageList
                        Dim iIndex As Integer = cboLanguage.Items.Add(Language.LanguageDescription)
                        If Language.LanguageDescription = .TS_User_UserLanguage Then cboLanguage.SelectedIndex = iIndex
                    Next
                    ' An unknown or empty stored language falls back to the first entry; with an
                    ' empty language list nothing is selected.
                    If cboLanguage.SelectedIndex < 0 And cboLanguage.Items.Count > 0 Then cboLanguage.SelectedIndex = 0

                    cboMenueLayout.Items.Clear()
                    cboMenueLayout.Items.AddRange(MENUE_LAYOUTS)
                    ' IDs are 1-based and list indexes are 0-based; a stored ID of 3 selects index
                    ' 2, and a stored 0 or 7 falls back to ID 2, which is index 1.
                    cboMenueLayout.SelectedIndex = GetIndex(.TS_User_Design_GuiSurfaceID, MENUE_LAYOUTS.Length, 2)

                    cboDockingDesign.Items.Clear()
                    cboDockingDesign.Items.AddRange(DOCKING_DESIGNS)
                    ' Docking IDs outside 1 to 9 fall back to ID 6, which is index 5.
                    cboDockingDesign.SelectedIndex = GetIndex(.TS_User_Design_DockingDesign, DOCKING_DESIGNS.Length, 6)

                    chkLunaColors.Checked = .TS_User_Design_LunaColors
                    chkMarkLinks.Checked = .TS_User_Option_MarkLinks
                    chkShowRecordAfterEnter.Checked = .TS_User_Option_ShowRecordAfterEnterPressed
                End With
            Catch exc As Exception
                ' The error is logged and the form still opens, showing whatever was filled before
                ' the exception.
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        ''' <summary>
        ''' List index of a 1-based design ID; an unknown ID shows the default the main window uses.
        ''' </summary>
        Private Function GetIndex(ByVal iID As Integer, ByVal iCount As Integer, ByVal iDefaultID As Integer) As Integer
            ' Both callers pass a default inside 1 to iCount, so the result is always a valid
            ' index from 0 to iCount - 1.
            If iID < 1 Or iID > iCount Then iID = iDefaultID
            Return iID - 1
        End Function

        Private Sub SetLanguageText()
            Try
                ' Me.Name is the lookup key, so renaming the form changes which texts are found.
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblLanguage.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_LANGUAGE)
                Me.lblMenueLayout.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_MENUELAYOUT)
                Me.lblDockingDesign.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DOCKINGDESIGN)
                Me.chkLunaColors.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_LUNACOLORS)
                Me.chkMarkLinks.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_MARKLINKS)
                Me.chkShowRecordAfterEnter.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_SHOWRECORDAFTERENTER)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' Reverses GetIndex: index 2 becomes ID 3, the value SaveOptions stores.
                Dim iMenueLayout As Integer = cboMenueLayout.SelectedIndex + 1
                Dim iDockingDesign As Integer = cboDockingDesign.SelectedIndex + 1
                ' The language is stored by description, not by index, and is matched against
                ' LanguageDescription again further down.
                Dim sLanguage As String = cboLanguage.Text

                ' If saving fails, the user object and the main window are left unchanged, and the
                ' dialog stays open because DialogResult is not set.
                If Not m_IDBSystem.SaveOptions(sLanguage, chkMarkLinks.Checked, iMenueLayout, iDockingDesign, chkLunaColors.Checked, chkShowRecordAfterEnter.Checked) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SAVE_FAILD), MsgBoxStyle.Critical, "KnowHowDB")
                    Exit Sub
                End If

                ' Compared before the user field is overwritten; comparing afterwards would always
                ' give False.
                Dim bLanguageChanged As Boolean
                With m_IDBSystem.LogedInUser
                    bLanguageChanged = (.TS_User_UserLanguage <> sLanguage)
                    .TS_User_UserLanguage = sLanguage
                    .TS_User_Option_MarkLinks = chkMarkLinks.Checked
                    .TS_User_Design_GuiSurfaceID = iMenueLayout
                    ' The task panel design is not chosen on its own but follows the menu layout;
                    ' layout ID 2 stores TASKPANEL_DESIGNS(1), the Office 2003 theme.
                    .TS_User_Design_TaskPanelDesign = TASKPANEL_DESIGNS(iMenueLayout - 1)
                    .TS_User_Design_DockingDesign = iDockingDesign
                    .TS_User_Design_LunaColors = chkLunaColors.Checked
                    .TS_User_Option_ShowRecordAfterEnterPressed = chkShowRecordAfterEnter.Checked
                End With

                'Apply to the main window
                If Not m_IfrmMain Is Nothing Then
                    ' The main window is updated only after the user fields already hold the new
                    ' values.
                    m_IfrmMain.SetDockingDesign(iDockingDesign)
                    m_IfrmMain.SetTaskPanelDesign(TASKPANEL_DESIGNS(iMenueLayout - 1))
                    m_IfrmMain.SetPopUpStyle()
                End If

                'Texts of windows opened from now on are in the new language
                If bLanguageChanged Then
                    ' Without an Exit, every matching description in turn becomes the active
                    ' language; if there is no match, the active language stays as it was.
                    For Each Language As clsLanguage In m_ILanguages.AvailableLanguageList
                        If Language.LanguageDescription = sLanguage Then m_ILanguages.ActiveLanguage = Language
                    Next
                    ' The text is fetched after switching, so this message already appears in the
                    ' new language.
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_LANGUAGE_AFTER_RESTART), MsgBoxStyle.Information, "KnowHowDB")
                End If

                ' Set last, so any exception above leaves the dialog open instead of closing it
                ' with OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Closes without saving; neither the database nor the user fields nor the main
                ' window are touched.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
