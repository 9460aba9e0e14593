' Holds one search term with a flag for whether it carried a leading minus sign; the class only
' stores the two values and neither strips the sign nor parses any text.
Imports System

Namespace Model.DB
Public Class modKnowHowSearchItem

    Private m_sSearchText As String
    Public Property SearchText() As String
        Get
            Return m_sSearchText
        End Get
        Set(ByVal Value As String)
            m_sSearchText = Value
        End Set
    End Property
    Private m_bMinusSignInFrontOfText As Boolean
    Public Property MinusSignInFrontOfText() As Boolean
        Get
            Return m_bMinusSignInFrontOfText
        End Get
        Set(ByVal Value As Boolean)
            m_bMinusSignInFrontOfText = Value
        End Set
    End Property

End Class
End Namespace
