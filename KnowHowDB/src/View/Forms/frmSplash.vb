Imports ch.daltador.utils.Log.Error

Namespace View.Forms
''' <summary>
''' Start-up screen. It shows before the language file is read, so its texts come from the caller
''' (clsMain.main) and not from Languages.xml. mdiMain closes it once the main window is up.
''' </summary>
Public Class frmSplash

#Region " Member Variables "

    Private m_ILogError As ILogError
    ''' <summary>
    ''' True while the screen stands for the start-up; then only mdiMain closes it. Otherwise a
    ''' click closes it. It is never top-most, so the start-up dialogs stay in front of it.
    ''' </summary>
    Private m_bStartUp As Boolean

#End Region

#Region " Constructor "

    Public Sub New(ByVal bStartUp As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_bStartUp = bStartUp

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        FormLoad()
    End Sub

#End Region

#Region " Forms / Controls "

    Private Sub FormLoad()
        Try
            Me.Text = clsMain.APPLICATION_NAME
            Me.lblApplicationName.Text = clsMain.APPLICATION_NAME
            Me.lblApplicationVersion.Text = "Version " & clsMain.APPLICATION_VERSION

            ' The same logo files as the main window, first one found wins; without one the
            ' application name stands alone.
            Dim sLogo As String
            For Each sLogo In New String() {"logo.gif", "logo.jpg", "logo.bmp", "logo.png"}
                If System.IO.File.Exists(sLogo) Then
                    Me.picLogo.Image = System.Drawing.Image.FromFile(sLogo)
                    Exit For
                End If
            Next
            Me.picLogo.Visible = Not Me.picLogo.Image Is Nothing
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", False, m_ILogError, ex)
        End Try
    End Sub

    Private Sub frmSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, lblStatus.Click, lblVersionType.Click, picLogo.Click
        Try
            If Not m_bStartUp Then Me.Close()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmSplash_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Shows the current start-up step and paints it at once, since the steps block the UI thread.
    ''' </summary>
    Public Sub UpdateSplash(ByVal sText As String)
        Try
            Me.lblStatus.Text = sText
            Me.lblStatus.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "UpdateSplash", "", False, m_ILogError, ex)
        End Try
    End Sub

    Public Sub UpdateVersionType(ByVal sText As String)
        Try
            Me.lblVersionType.Text = sText
            Me.lblVersionType.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "UpdateVersionType", "", False, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
