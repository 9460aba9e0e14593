Namespace View.Forms
    ''' <summary>
    ''' Model of frmSendTo: the chosen file type, 1 PDF, 2 DOC, 3 RTF, 4 TXT, 5 HTML (0 = none).
    ''' </summary>
    Public Class modSendTo
        Private m_iFileType As Integer = 0
        Public Property FileType() As Integer
            Get
                Return m_iFileType
            End Get
            Set(ByVal value As Integer)
                m_iFileType = value
            End Set
        End Property
    End Class
End Namespace
