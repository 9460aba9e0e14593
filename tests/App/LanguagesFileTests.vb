Imports System.Reflection
Imports ch.daltador.utils.Xml.Languages

''' <summary>
''' Reads the Languages.xml that the program ships (copied beside it, and from there beside the
''' tests) through clsXmlLanguages.
''' </summary>
Public Class LanguagesFileTests
    Inherits clsTestFolder

    ''' <summary>
    ''' The field initializer runs before the constructor body, so the constructor below can point
    ''' this instance at the file and read it before any test runs.
    ''' </summary>
    Private ReadOnly m_ILanguages As ILanguages = clsXmlLanguages.GetInstance()

    Public Sub New()
        ' The file is taken from the application base directory; the next assertion stops every
        ' test at once if the build did not copy it there.
        m_ILanguages.sXmlLanguageFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages.xml")
        Assert.True(File.Exists(m_ILanguages.sXmlLanguageFilePath))
        m_ILanguages.ActiveLanguage = New clsLanguage
        Assert.True(m_ILanguages.ReadLanguagesFromXml())
    End Sub

    <Theory>
    <InlineData("clsMain", 6, "The environment was not found.")>
    <InlineData("frmLogin", 1, "User name")>
    <InlineData("frmMain", 4, "Search")>
    <InlineData("mdiMain", 1100, "&File")>
    Public Sub GetLanguageText_ReturnsEnglishText(ByVal sSection As String, ByVal iID As Integer, ByVal sExpected As String)
        Assert.Equal(sExpected, m_ILanguages.GetLanguageText(sSection, iID))
    End Sub

    <Theory>
    <InlineData("clsMain")>
    <InlineData("frmLogin")>
    <InlineData("frmMain")>
    <InlineData("mdiMain")>
    Public Sub GetLanguageText_FindsEveryIDOfTheSection(ByVal sSection As String)
        ' An empty or missing section would let the loop pass without checking anything, so at
        ' least one row is required first.
        Assert.True(m_ILanguages.dsLanguages.Tables(sSection).Rows.Count > 0)
        For Each oRow As DataRow In m_ILanguages.dsLanguages.Tables(sSection).Rows
            Dim sText As String = m_ILanguages.GetLanguageText(sSection, CInt(oRow("ID")))
            ' A text counts as missing when it is empty or starts with the NoTextFound marker; the
            ' message names section and ID so the row can be found in the file.
            Assert.False(sText = "" Or sText.StartsWith("NoTextFound"), sSection & " " & oRow("ID").ToString)
        Next
    End Sub

    <Fact>
    Public Sub MenuSection_HasACaptionForEveryMenuID()
        For Each oField As FieldInfo In GetType(Global.KnowHowDB.clsMain).GetFields(BindingFlags.Public Or BindingFlags.Static)
            ' Only constants (IsLiteral) named MNU_ are checked; GetValue(Nothing) reads the
            ' shared constant, and each value must have a caption in the mdiMain section.
            If oField.IsLiteral AndAlso oField.Name.StartsWith("MNU_") Then
                Assert.DoesNotContain("NoTextFound", m_ILanguages.GetLanguageText("mdiMain", CInt(oField.GetValue(Nothing))))
            End If
        Next
    End Sub

    <Fact>
    Public Sub English_IsTheStandardLanguageAndFoundByItsDescription()
        Assert.Equal("en", m_ILanguages.StandardLanguage)
        ' UserLogin switches to the language whose description the user has stored.
        Assert.Equal("en", m_ILanguages.GetLanguageIDFromDescriotion("English"))
        Assert.StartsWith("http", m_ILanguages.GetLanguageText("frmFreeEditionAdvertising", 8))
    End Sub

End Class
