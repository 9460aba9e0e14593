Imports ch.daltador.utils.Log.Error

Namespace View.Divers
    ''' <summary>
    ''' Page setup of an editor document: paper size, orientation and margins are shown in
    ''' frmPageSetup and written back to the TextControl on OK.
    ''' </summary>
    Public Class clsPageSetup

        Private m_ILogError As ILogError

        Public Sub New()
            m_ILogError = clsLogError.GetInstance()
        End Sub

        ''' <summary>
        ''' Returns True when the user confirmed and the page settings were changed.
        ''' </summary>
        Public Function ShowDialog(ByRef TextControl As TXTextControl.TextControl) As Boolean
            Try
                Dim frm As New View.Forms.frmPageSetup(TextControl.PageSize, TextControl.PageMargins)
                If frm.ShowDialog() = DialogResult.OK Then
                    TextControl.PageSize = frm.PageSize
                    TextControl.PageMargins = frm.PageMargins
                    Return True
                End If
                Return False
            Catch ex As Exception
                clsLogError.ErrorOccured("clsPageSetup", "ShowDialog", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

    End Class
End Namespace
