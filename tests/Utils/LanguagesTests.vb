Imports ch.daltador.utils.Xml.Languages

Public Class LanguagesTests
    Inherits clsTestFolder

    Private ReadOnly m_ILanguages As ILanguages = clsXmlLanguages.GetInstance()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh Languages.xml with the
    ''' columns en and de. The clsXML section holds the language descriptions.
    ''' </summary>
    Public Sub New()
        m_ILanguages.sXmlLanguageFilePath = WriteFile("Languages.xml", "<Languages>" & _
            "<clsXML><ID>0</ID><en>English</en><de>German</de></clsXML>" & _
            "<frmLogin><ID>0</ID><en>Login</en><de>Anmeldung</de></frmLogin>" & _
            "<frmLogin><ID>1</ID><en>User name</en><de>Benutzername</de></frmLogin></Languages>")
        ' The active language starts as a new object, and reading is expected to fill it with the
        ' first column.
        m_ILanguages.ActiveLanguage = New clsLanguage
        Assert.True(m_ILanguages.ReadLanguagesFromXml())
    End Sub

    ''' <summary>
    ''' The cases show that the section lookup ignores case. A missing ID yields a placeholder
    ''' naming the class and ID, while a missing section yields one with only the ID.
    ''' </summary>
    <Theory>
    <InlineData("frmLogin", 1, "User name")>
    <InlineData("FRMLOGIN", 1, "User name")>
    <InlineData("frmLogin", 9, "NoTextFound Class: frmLogin, ID: 9")>
    <InlineData("frmNone", 1, "NoTextFound ID:1")>
    Public Sub GetLanguageText_ReturnsTextOrPlaceholder(ByVal sSection As String, ByVal iID As Integer, ByVal sExpected As String)
        Assert.Equal(sExpected, m_ILanguages.GetLanguageText(sSection, iID))
    End Sub

    <Fact>
    Public Sub ReadLanguages_DefaultsToFirstLanguageColumn()
        Assert.Equal("en", m_ILanguages.StandardLanguage)
        Assert.Equal("en", m_ILanguages.ActiveLanguage.LanguageID)
        ' The description is mapped back to its column name through the clsXML row, so "German"
        ' gives "de".
        Assert.Equal("de", m_ILanguages.GetLanguageIDFromDescriotion("German"))
    End Sub

End Class
