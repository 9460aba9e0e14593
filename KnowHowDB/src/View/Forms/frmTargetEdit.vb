Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Lists the targets (bookmarks) of the document: one can be renamed or jumped to.
    ''' </summary>
    Public Class frmTargetEdit

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        Private m_TextControl As TXTextControl.TextControl
        ''' <summary>
        ''' Holds the targets in the same order as the items in lstTargets, so a list index picks
        ''' its target directly. FillTargets rebuilds both lists together, and the handlers below
        ''' depend on that order matching.
        ''' </summary>
        Private m_Targets As New List(Of TXTextControl.DocumentTarget)
#End Region

#Region "const"
        ''' <summary>
        ''' Each number selects a text for this form's Name in GetLanguageText, so changing a number
        ''' changes which language text is shown.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_TARGETS As Short = 1
        Const i_lbl_TARGETNAME As Short = 2
        Const i_cmd_RENAME As Short = 3
        Const i_cmd_GOTO As Short = 4
        Const i_cmd_CLOSE As Short = 5
        Const i_msg_TARGETNAME_EXISTS As Short = 6
        Const i_msg_ENTER_TARGETNAME As Short = 7
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The dialog reads, renames and scrolls to the targets of this control. FormLoad runs here
        ''' in the constructor, so the list is already filled when the dialog is shown.
        ''' </summary>
        Public Sub New(ByRef TextControl As TXTextControl.TextControl)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_TextControl = TextControl

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblTargets.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TARGETS)
                Me.lblTargetName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TARGETNAME)
                Me.cmdRename.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_RENAME)
                Me.cmdGoTo.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_GOTO)
                Me.cmdClose.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CLOSE)
                FillTargets()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub FillTargets()
            Try
                ' Both lists are cleared first, so a refill never leaves duplicate or outdated
                ' entries.
                m_Targets.Clear()
                lstTargets.Items.Clear()
                For Each Target As TXTextControl.DocumentTarget In m_TextControl.DocumentTargets
                    m_Targets.Add(Target)
                    lstTargets.Items.Add(Target.TargetName)
                Next
                ' Selecting the first item raises SelectedIndexChanged, which copies its name into
                ' txtTargetName. With no targets the index stays -1, and the next call disables
                ' the controls.
                If lstTargets.Items.Count > 0 Then lstTargets.SelectedIndex = 0
                SetControlsEnableDisable()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FillTargets", "", True, m_ILogError, exc)
            End Try
        End Sub

        ''' <summary>
        ''' Rename, Go to and the name box only work on a selected item; SelectedIndex -1 means none
        ''' is selected.
        ''' </summary>
        Private Sub SetControlsEnableDisable()
            cmdRename.Enabled = lstTargets.SelectedIndex >= 0
            cmdGoTo.Enabled = lstTargets.SelectedIndex >= 0
            txtTargetName.Enabled = lstTargets.SelectedIndex >= 0
        End Sub
#End Region

#Region "Handles"
        Private Sub lstTargets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTargets.SelectedIndexChanged
            Try
                If lstTargets.SelectedIndex >= 0 Then txtTargetName.Text = m_Targets(lstTargets.SelectedIndex).TargetName
                SetControlsEnableDisable()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "lstTargets_SelectedIndexChanged", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRename.Click
            Try
                Dim iIndex As Integer = lstTargets.SelectedIndex
                If iIndex < 0 Then Exit Sub
                ' The name is trimmed before it is checked and stored, so a name of spaces only
                ' counts as empty and nothing is changed.
                If Trim(txtTargetName.Text) = "" Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_TARGETNAME), MsgBoxStyle.Information, "KnowHowDB")
                    Exit Sub
                End If
                ' Every other target is compared with the trimmed new name, and the selected
                ' target is skipped. Typing the current name again, or only adding spaces around
                ' it, is therefore accepted.
                For i As Integer = 0 To m_Targets.Count - 1
                    If i <> iIndex And m_Targets(i).TargetName = Trim(txtTargetName.Text) Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_TARGETNAME_EXISTS), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If
                Next
                ' The new name is written straight into the document's target, so it stays renamed
                ' even if the dialog is later closed with Close.
                m_Targets(iIndex).TargetName = Trim(txtTargetName.Text)
                lstTargets.Items(iIndex) = m_Targets(iIndex).TargetName
                ' Setting the result to None keeps the dialog open after a rename, so more targets
                ' can be renamed or jumped to.
                Me.DialogResult = Windows.Forms.DialogResult.None
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdRename_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdGoTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGoTo.Click
            Try
                If lstTargets.SelectedIndex < 0 Then Exit Sub
                ' ScrollTo moves the text control's view to the chosen target; OK then closes the
                ' dialog.
                m_Targets(lstTargets.SelectedIndex).ScrollTo()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdGoTo_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
            Try
                ' Cancel only closes the dialog; renames already made stay in the document.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdClose_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
