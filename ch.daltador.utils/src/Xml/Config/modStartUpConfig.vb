' Plain holder for four startup strings (language, config path, language file path, startup
' environment), each read and written through its own property without checks.
Namespace Xml.Config

    Public Class modStartUpConfig

        Private m_s_StartUpLanguage As String
        ''' <summary>
        ''' A single config path here, unlike IConfig, which keeps separate local and server config
        ''' paths.
        ''' </summary>
        Private m_s_ConfigPath As String
        Private m_s_LanguagePath As String
        ''' <summary>
        ''' A string, not a modEnvironment object, so any lookup in the environment lists is left to
        ''' the caller.
        ''' </summary>
        Private m_s_StartUpEnvironment As String

        Public Property StartUpLanguage() As String
            Get
                Return m_s_StartUpLanguage
            End Get
            Set(ByVal value As String)
                m_s_StartUpLanguage = value
            End Set
        End Property

        Public Property ConfigPath() As String
            Get
                Return m_s_ConfigPath
            End Get
            Set(ByVal value As String)
                m_s_ConfigPath = value
            End Set
        End Property

        Public Property LanguagePath() As String
            Get
                Return m_s_LanguagePath
            End Get
            Set(ByVal value As String)
                m_s_LanguagePath = value
            End Set
        End Property

        Public Property StartUpEnvironment() As String
            Get
                Return m_s_StartUpEnvironment
            End Get
            Set(ByVal value As String)
                m_s_StartUpEnvironment = value
            End Set
        End Property

    End Class

End Namespace
