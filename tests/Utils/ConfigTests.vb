Imports ch.daltador.utils.Cryptography
Imports ch.daltador.utils.Xml.Config

Public Class ConfigTests
    Inherits clsTestFolder

    ''' <summary>
    ''' The config object comes from GetInstance and is not reset between tests. Each test therefore
    ''' writes its own file into the test folder and reads it before asserting, so the checked
    ''' values come from that file.
    ''' </summary>
    Private ReadOnly m_IConfig As IConfig = clsConfig.GetInstance()

    ''' <summary>
    ''' sShowFlags is spliced in as raw XML. Passing "" leaves SHOWFREEEDITION and SHOWEDITIONS out
    ''' entirely, and with an empty sVType this gives the older layout used by the third test.
    ''' </summary>
    Private Function StartUpXml(ByVal sVType As String, ByVal sShowFlags As String) As String
        Return "<StartUpConfig><StartUpConfig><STARTUPLANGUAGE>en</STARTUPLANGUAGE><CONFIGPATHLOCAL>cfg</CONFIGPATHLOCAL>" & _
               "<CONFIGPATHSERVER /><VTYPE>" & sVType & "</VTYPE><STARTUPENVIRONMENT /><LASTUSERNAME>SysAdmin</LASTUSERNAME>" & _
               "<SHOWSYSTEMREQUIREMENT>0</SHOWSYSTEMREQUIREMENT>" & sShowFlags & "</StartUpConfig></StartUpConfig>"
    End Function

    ''' <summary>
    ''' The row element is named after sTable, and its name and data source are built from sID, so
    ''' "e1" gives "Name e1" and "/db/e1.khd". An empty sPassword gives an empty DB_PASSWORD
    ''' element.
    ''' </summary>
    Private Function EnvironmentRow(ByVal sTable As String, ByVal sID As String, ByVal sPassword As String) As String
        Return "<" & sTable & "><ENVIRONMENT_ID>" & sID & "</ENVIRONMENT_ID><ENVIRONMENT_NAME>Name " & sID & "</ENVIRONMENT_NAME>" & _
               "<DB_TYPE>0</DB_TYPE><DB_DATASOURCE>/db/" & sID & ".khd</DB_DATASOURCE><DB_PASSWORD>" & sPassword & "</DB_PASSWORD>" & _
               "<DB_USERID /><DB_INITIALCATALOG /><DB_CONNECTIONSTRING /></" & sTable & ">"
    End Function

    <Fact>
    Public Sub ReadStartUpConfig_ReadsValuesAndEndsPathsWithBackslash()
        ' The test folder is the current directory, so ReadStartUpConfigFromXml is expected to
        ' find the file by name without being given a path.
        WriteFile("StartUpConfig.xml", StartUpXml("1000", "<SHOWFREEEDITION>0</SHOWFREEEDITION><SHOWEDITIONS>0</SHOWEDITIONS>"))

        Assert.True(m_IConfig.ReadStartUpConfigFromXml())
        Assert.Equal("en", m_IConfig.StartUpLanguage)
        ' A backslash is expected on the local path ("cfg" becomes "cfg\"), while the empty server
        ' path stays "" with none added.
        Assert.Equal("cfg\", m_IConfig.GetConfigPathLocal())
        Assert.Equal("", m_IConfig.GetConfigPathServer())
        ' The VTYPE text "1000" is expected back as the integer 1000.
        Assert.Equal(1000, m_IConfig.XmlVType)
        Assert.Equal("SysAdmin", m_IConfig.LastUserName)
        Assert.Equal("0", m_IConfig.ShowEditions)
    End Sub

    <Fact>
    Public Sub WriteStartUpConfig_ChangesGivenValuesAndKeepsDashedOnes()
        WriteFile("StartUpConfig.xml", StartUpXml("1000", "<SHOWFREEEDITION>0</SHOWFREEEDITION><SHOWEDITIONS>0</SHOWEDITIONS>"))
        m_IConfig.ReadStartUpConfigFromXml()

        ' Every argument except the fourth is "-". The test expects those values to stay as stored
        ' and only the fourth, "env1", to change, which the assertion on StartUpEnvironment
        ' confirms.
        Assert.True(m_IConfig.WriteStartUpConfigToXml("-", "-", "-", "env1", "-", "-", "-", "-", "-"))
        m_IConfig.SetConfigPathServer("srv")
        ' Clearing the environment in memory means the check for "env1" can only pass if the value
        ' was read back from the file.
        m_IConfig.StartUpEnvironment = ""

        Assert.True(m_IConfig.ReadStartUpConfigFromXml())
        Assert.Equal("env1", m_IConfig.StartUpEnvironment)
        ' The server path set after the write is expected to survive the reread, with the
        ' backslash added.
        Assert.Equal("srv\", m_IConfig.GetConfigPathServer())
        Assert.Equal("SysAdmin", m_IConfig.LastUserName)
        Assert.Equal(1000, m_IConfig.XmlVType)
    End Sub

    <Fact>
    Public Sub ReadStartUpConfig_OldLayoutGetsShowFlagsAndSavesThem()
        WriteFile("StartUpConfig.xml", StartUpXml("", ""))

        ' Reading the old layout is expected to succeed even though VTYPE is empty and both show
        ' flags are absent.
        Assert.True(m_IConfig.ReadStartUpConfigFromXml())
        ' An empty VTYPE element is expected to read as 0.
        Assert.Equal(0, m_IConfig.XmlVType)
        Assert.Equal("1", m_IConfig.ShowFreeEdition)
        Assert.Equal("1", m_IConfig.ShowEditions)
        ' Reading has a side effect on disk: the file is expected to be rewritten with both flags
        ' set to "1". The relative name resolves against the test folder.
        Dim sSaved As String = File.ReadAllText("StartUpConfig.xml")
        Assert.Contains("<SHOWFREEEDITION>1</SHOWFREEEDITION>", sSaved)
        Assert.Contains("<SHOWEDITIONS>1</SHOWEDITIONS>", sSaved)
    End Sub

    <Fact>
    Public Sub EnvironmentsLocal_AddEditRemoveWriteAndReadBack()
        Dim sPath As String = WriteFile("EnvironmentsLocal.xml", "<EnvironmentsLocal>" & EnvironmentRow("EnvironmentsLocal", "e1", "") & _
                                        EnvironmentRow("EnvironmentsLocal", "e2", "") & "</EnvironmentsLocal>")
        Assert.True(m_IConfig.ReadEnvironmentsLocal(sPath))
        Assert.Equal(2, m_IConfig.EnvironmentsLocal.Count)

        ' The DB type is passed as the string "1" and is expected back later as the integer 1.
        Assert.True(m_IConfig.AddEnvironmentLocal("e3", "Three", "1", "host", "", "kb", "KnowHowDB", ""))
        Assert.True(m_IConfig.EditEnvironmentLocal("e1", "One", "0", "/db/one.khd", "", "", "", ""))
        Assert.True(m_IConfig.RemoveEnvironmentLocal("e2"))
        ' Writing and then rereading checks that the add, edit and remove reached the file, not
        ' only the list in memory.
        Assert.True(m_IConfig.WriteEnvironmentLocalToXml(sPath))

        Assert.True(m_IConfig.ReadEnvironmentsLocal(sPath))
        Dim lEnvironments As List(Of modEnvironment) = m_IConfig.EnvironmentsLocal
        ' The expected order shows the edited "e1" keeping its place and the added "e3" coming
        ' after it.
        Assert.Equal({"e1", "e3"}, lEnvironments.Select(Function(o) o.EnvironmentID))
        Assert.Equal("One", lEnvironments(0).EnvironmentName)
        Assert.Equal("/db/one.khd", lEnvironments(0).DBDataSource)
        Assert.Equal(1, lEnvironments(1).DBType)
        Assert.Equal("host", lEnvironments(1).DBDataSource)
        Assert.Equal("kb", lEnvironments(1).DBUserID)
        Assert.Equal("KnowHowDB", lEnvironments(1).DBInitialCatalog)
        ' Entries read through ReadEnvironmentsLocal are expected to be flagged as local.
        Assert.True(lEnvironments(1).IsLocalEnvironment)
    End Sub

    <Fact>
    Public Sub SetEnvironmentActive_DecryptsStoredPassword()
        ' The password is encrypted with the same cryptography instance that SetEnvironmentActive
        ' is expected to decrypt with. "s1" has an empty password.
        Dim sCipher As String = clsCryptographyInit.GetInstance().EncryptString("geheim")
        Dim sPath As String = WriteFile("EnvironmentsServer.xml", "<EnvironmentsServer>" & EnvironmentRow("EnvironmentsServer", "s1", "") & _
                                        EnvironmentRow("EnvironmentsServer", "s2", sCipher) & "</EnvironmentsServer>")
        Assert.True(m_IConfig.ReadEnvironmentsServer(sPath))

        Assert.True(m_IConfig.SetEnvironmentActive("s2", False))

        Assert.Equal("s2", m_IConfig.EnvironmentActive.EnvironmentID)
        ' The active environment is expected to carry the decrypted text, not the stored cipher.
        Assert.Equal("geheim", m_IConfig.EnvironmentActive.DBPassword)
        Assert.False(m_IConfig.EnvironmentActive.IsLocalEnvironment)
    End Sub

End Class
