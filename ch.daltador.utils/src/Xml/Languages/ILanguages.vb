' Contract for the language service: load the language XML into a DataSet, fetch a text by class
' and numeric ID, and convert between language IDs and descriptions using AvailableLanguageList.
Imports ch.daltador.utils.Xml.Common

Namespace Xml.Languages

    Public Interface ILanguages
        Inherits IXml

        Function ReadLanguagesFromXml() As Boolean
        Function GetLanguageText(ByVal sClass As String, ByVal iLanguageID As Integer) As String

        Function GetLanguageIDFromDescriotion(ByVal sDescription As String) As String
        Function GetLanguageDescriotionFromID(ByVal sLanguageID As String) As String

        Property sXmlLanguageFilePath() As String
        Property dsLanguages() As DataSet
        Property StandardLanguage() As String
        Property ActiveLanguage() As clsLanguage
        Property AvailableLanguageList() As List(Of clsLanguage)

    End Interface

End Namespace
