Imports System.Reflection
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB

''' <summary>
''' The start-up path of clsMain: settings and environments read, login by edition (Home logs in
''' silently into the first local environment, Professional asks with frmLogin), and the repair of
''' an environment without database (frmDBPasswordCheck, then frmConfigEdit creates it).
''' Dialogs are answered by a timer that runs inside their modal loop.
''' </summary>
Public Class StartUpTests
    Inherits clsTestFolder

    ''' <summary>
    ''' Names of the dialogs answered, in answer order; the tests compare this order to the dialogs
    ''' they expect.
    ''' </summary>
    Private m_sAnswered As New List(Of String)

    ''' <summary>
    ''' Writes StartUpConfig.xml and one local environment, reads them as clsMain.main does and
    ''' hands the configuration to clsMain.
    ''' </summary>
    Private Function Prepare(ByVal iVType As Integer, ByVal sDataSource As String) As IConfig
        ' Later the tests copy "model.khm" and read StartUpConfig.xml and EnvironmentsLocal.xml by
        ' relative path, which resolves against the current directory; the tests take that to be
        ' this folder.
        File.Copy(clsMainWindowFixture.ModelDatabase(), Path.Combine(m_sFolder, "model.khm"))
        ' CONFIGPATHLOCAL points at the temp folder, where the environments file is read;
        ' LASTUSERNAME gives the user that Login passes to ConnectingAndLogin.
        WriteFile("StartUpConfig.xml", "<StartUpConfig><StartUpConfig><STARTUPLANGUAGE>en</STARTUPLANGUAGE><CONFIGPATHLOCAL>" & m_sFolder & "/</CONFIGPATHLOCAL>" & _
                  "<CONFIGPATHSERVER /><VTYPE>" & iVType & "</VTYPE><STARTUPENVIRONMENT /><LASTUSERNAME>SysAdmin</LASTUSERNAME>" & _
                  "<SHOWSYSTEMREQUIREMENT>0</SHOWSYSTEMREQUIREMENT><SHOWFREEEDITION>0</SHOWFREEEDITION><SHOWEDITIONS>0</SHOWEDITIONS></StartUpConfig></StartUpConfig>")
        ' One environment "e1" with DB_TYPE 0; an empty sDataSource gives the environment without
        ' database that the repair tests need.
        WriteFile("EnvironmentsLocal.xml", "<EnvironmentsLocal><EnvironmentsLocal><ENVIRONMENT_ID>e1</ENVIRONMENT_ID><ENVIRONMENT_NAME>(local)</ENVIRONMENT_NAME>" & _
                  "<DB_TYPE>0</DB_TYPE><DB_DATASOURCE>" & sDataSource & "</DB_DATASOURCE><DB_PASSWORD /><DB_USERID /><DB_INITIALCATALOG />" & _
                  "<DB_CONNECTIONSTRING /></EnvironmentsLocal></EnvironmentsLocal>")
        Dim IConfig As IConfig = clsConfig.GetInstance()
        Assert.True(IConfig.ReadStartUpConfigFromXml())
        IConfig.ReadEnvironmentsLocal(IConfig.GetEnvironmentsFilePathLocal)
        ' The edition written to VTYPE must come back from the file, or the login path would
        ' follow another edition.
        Assert.Equal(iVType, IConfig.XmlVType)
        ' clsMain keeps its configuration, languages and error log in private shared fields, which
        ' clsMain.main would fill.
        clsMainWindowFixture.SetShared("m_IConfig", IConfig)
        clsMainWindowFixture.SetShared("m_ILanguages", clsXmlLanguages.GetInstance())
        clsMainWindowFixture.SetShared("m_ILogError", ch.daltador.utils.Log.Error.clsLogError.GetInstance())
        clsMain.VType = IConfig.XmlVType
        clsMain.LType = clsMain.LI_TYPE_DEM
        Return IConfig
    End Function

    Private Function Login(ByVal Answers As Dictionary(Of String, Action(Of Form))) As Boolean
        Dim LoginInfo As New KnowHowDB.Model.DB.modLogin
        LoginInfo.UserName = clsConfig.GetInstance().LastUserName
        ' The timer ticks from the message loop of each dialog ConnectingAndLogin shows, which is
        ' how a modal dialog gets answered.
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick, Sub()
                                       For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           ' Only visible forms that have an answer are handled;
                                           ' any other form is left open.
                                           If frm.Visible AndAlso Answers.ContainsKey(frm.Name) Then
                                               Dim Answer As Action(Of Form) = Answers(frm.Name)
                                               ' The answer is removed before it runs, so each form
                                               ' name is answered once even if the form is shown
                                               ' again or a tick comes during the answer.
                                               Answers.Remove(frm.Name)
                                               m_sAnswered.Add(frm.Name)
                                               Answer(frm)
                                           End If
                                       Next
                                   End Sub
        tmrAnswer.Start()
        Try
            ' ConnectingAndLogin is private and shared, so it is called by reflection with the
            ' login info and its result unboxed with CBool.
            Return CBool(GetType(clsMain).GetMethod("ConnectingAndLogin", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {LoginInfo}))
        Finally
            ' The timer is stopped in Finally so it does not answer dialogs of a later test.
            tmrAnswer.Stop()
        End Try
    End Function

    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal sName As String) As T
        ' The search includes nested controls; a missing name throws because element 0 does not
        ' exist.
        Return CType(frm.Controls.Find(sName, True)(0), T)
    End Function

    Private Shared Function LogedInUserName() As String
        ' The logged-in user is read from clsMain's private shared system connection, which the
        ' login fills.
        Dim IDBSystem As KnowHowDB.DB.Common.IDBSystem = GetType(clsMain).GetField("m_IDBSystem", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return IDBSystem.LogedInUser.TS_User_UserName
    End Function

    <Fact>
    Public Sub HomeEdition_LogsInSilentlyWithLastUserIntoFirstLocalEnvironment()
        Dim sDB As String = Path.Combine(m_sFolder, "home.khd")
        Prepare(clsMain.VERSION_TYPE_HOME, sDB)
        ' The database is copied to the environment's path only after Prepare, so the login finds
        ' it in place.
        File.Copy("model.khm", sDB)

        ' Home needs no dialog, so the answers are empty and m_sAnswered must stay empty.
        Assert.True(Login(New Dictionary(Of String, Action(Of Form))))
        Assert.Empty(m_sAnswered)
        Assert.Equal("e1", clsConfig.GetInstance().EnvironmentActive.EnvironmentID)
        Assert.Equal("SysAdmin", LogedInUserName())
    End Sub

    <Fact>
    Public Sub ProfessionalEdition_AsksWithLoginDialog()
        Dim sDB As String = Path.Combine(m_sFolder, "pro.khd")
        Prepare(clsMain.VERSION_TYPE_PROFESSIONAL, sDB)
        File.Copy("model.khm", sDB)
        Dim Answers As New Dictionary(Of String, Action(Of Form))
        Answers.Add("frmLogin", Sub(frm)
                                    ' The first environment is chosen, then the user name is typed
                                    ' with no password before OK.
                                    Find(Of ComboBox)(frm, "cboEnvironment").SelectedIndex = 0
                                    Find(Of TextBox)(frm, "txtUsername").Text = "SysAdmin"
                                    Find(Of Button)(frm, "cmdOK").PerformClick()
                                End Sub)

        Assert.True(Login(Answers))
        Assert.Equal(New String() {"frmLogin"}, m_sAnswered.ToArray())
        Assert.Equal("SysAdmin", LogedInUserName())
        ' The chosen environment is written back to the start-up configuration as its start-up
        ' environment.
        Assert.Contains("<STARTUPENVIRONMENT>e1</STARTUPENVIRONMENT>", File.ReadAllText("StartUpConfig.xml"))
    End Sub

    <Fact>
    Public Sub MissingDatabase_IsRepairedThroughPasswordCheckAndConfigEdit()
        ' An empty data source gives an environment without database, which starts the repair
        ' path.
        Prepare(clsMain.VERSION_TYPE_HOME, "")
        Dim sNewDB As String = Path.Combine(m_sFolder, "new.khd")
        Dim Answers As New Dictionary(Of String, Action(Of Form))
        Answers.Add("frmDBPasswordCheck", Sub(frm) Find(Of Button)(frm, "cmdOK").PerformClick())
        Answers.Add("frmConfigEdit", Sub(frm)
                                         ' The option for a new database makes frmConfigEdit
                                         ' create the file at sNewDB and store its path in the
                                         ' environment.
                                         Find(Of RadioButton)(frm, "optConnectToNewDatabase").Checked = True
                                         Find(Of TextBox)(frm, "txtDataSource").Text = sNewDB
                                         Find(Of Button)(frm, "cmdOK").PerformClick()
                                     End Sub)

        Assert.True(Login(Answers))
        Assert.Equal(New String() {"frmDBPasswordCheck", "frmConfigEdit"}, m_sAnswered.ToArray())
        Assert.True(File.Exists(sNewDB))
        Assert.Contains(sNewDB, File.ReadAllText("EnvironmentsLocal.xml"))
        Assert.Equal("SysAdmin", LogedInUserName())
    End Sub

    <Fact>
    Public Sub MissingDatabase_CancelledRepairLeavesEnvironmentAndFails()
        Prepare(clsMain.VERSION_TYPE_HOME, "")
        Dim sEnvironments As String = File.ReadAllText("EnvironmentsLocal.xml")
        Dim Answers As New Dictionary(Of String, Action(Of Form))
        ' Cancelling the password check ends the login before frmConfigEdit is shown.
        Answers.Add("frmDBPasswordCheck", Sub(frm) Find(Of Button)(frm, "cmdCancel").PerformClick())

        Assert.False(Login(Answers))
        Assert.Equal(New String() {"frmDBPasswordCheck"}, m_sAnswered.ToArray())
        Assert.Equal("", clsConfig.GetInstance().EnvironmentActive.DBDataSource)
        ' The environment stays empty in memory and its file is unchanged on disk.
        Assert.Equal(sEnvironments, File.ReadAllText("EnvironmentsLocal.xml"))
    End Sub

End Class
