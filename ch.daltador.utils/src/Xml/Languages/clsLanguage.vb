' Pairs a language ID, which clsXmlLanguages reads from a column name and later uses as a column
' name in its text tables, with the description taken from the first row of that column.
Namespace Xml.Languages

    Public Class clsLanguage

        Private m_sLanguageDescription As String
        Private m_sLanguageID As String

        Public Property LanguageDescription() As String
            Get
                Return m_sLanguageDescription
            End Get
            Set(ByVal value As String)
                m_sLanguageDescription = value
            End Set
        End Property

        Public Property LanguageID() As String
            Get
                Return m_sLanguageID
            End Get
            Set(ByVal value As String)
                m_sLanguageID = value
            End Set
        End Property

    End Class

End Namespace
