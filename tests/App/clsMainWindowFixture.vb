Imports System.Reflection
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.View.Forms
Imports KnowHowDB.View.Interface

''' <summary>
''' Base of the tests that work in the main window: a temp folder with model.khm, Languages.xml,
''' StartUpConfig.xml and one local environment on a copy of model.khm; Start logs SysAdmin in
''' through clsDBAccessImpl and sets clsMain's shared state as clsMain.main does, then shows
''' mdiMain (which loads frmMain and its panes). A timer answers dialogs by form name (Answer);
''' any other modal form (a message box) is recorded in Messages and closed. Dispose closes the
''' window and the database and fails the test if a message was left unchecked.
''' </summary>
Public MustInherit Class clsMainWindowFixture
    Inherits clsTestFolder
    Implements IDisposable

    Public Const SYSADMIN As String = "SysAdmin"
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answered As New List(Of String)
    Private ReadOnly m_Answers As New Dictionary(Of String, Queue(Of Action(Of Form)))
    Private ReadOnly m_Answering As New HashSet(Of Form)
    Private WithEvents m_tmrDialogs As New Timer With {.Interval = 100, .Enabled = True}
    Public IConfig As IConfig
    Public DB As clsDBAccessImpl
    Public MainWindow As mdiMain

#Region "Helpers"

    Public Shared Function ModelDatabase() As String
        Dim sBase As String = AppDomain.CurrentDomain.BaseDirectory
        For Each sPath As String In New String() {Path.Combine(sBase, "model.khm"), Path.Combine(sBase, "../../../KnowHowDB/src/bin/Debug/model.khm")}
            If File.Exists(sPath) Then Return Path.GetFullPath(sPath)
        Next
        Throw New FileNotFoundException("model.khm")
    End Function

    ''' <summary>
    ''' A private or shared member of the program (frmMain's panes, clsMain's fields).
    ''' </summary>
    Public Shared Function GetField(Of T)(ByVal oObject As Object, ByVal sName As String, Optional ByVal tType As Type = Nothing) As T
        If tType Is Nothing Then tType = oObject.GetType()
        Return CType(tType.GetField(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(oObject), T)
    End Function

    Public Shared Sub SetShared(ByVal sName As String, ByVal oValue As Object)
        GetType(clsMain).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).SetValue(Nothing, oValue)
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal ctl As Control, ByVal sName As String) As T
        Return CType(ctl.Controls.Find(sName, True)(0), T)
    End Function

    Public Shared Sub Press(ByVal ctl As Control, ByVal sButton As String)
        Find(Of Button)(ctl, sButton).PerformClick()
    End Sub

    ''' <summary>A control and all controls below it.</summary>
    Public Shared Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) New Control() {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' The next visible form of this name is handed to the action (answers queue up per name).
    ''' Unnamed forms: a message box is "MsgBox", the VB InputBox "InputBox".
    ''' </summary>
    Public Sub Answer(ByVal sFormName As String, ByVal Action As Action(Of Form))
        If Not m_Answers.ContainsKey(sFormName) Then m_Answers.Add(sFormName, New Queue(Of Action(Of Form)))
        m_Answers(sFormName).Enqueue(Action)
    End Sub

    ''' <summary>
    ''' The next message box is answered with the button of this text ("Yes", "No", "OK", ...).
    ''' </summary>
    Public Sub AnswerMessage(ByVal sButton As String)
        Answer("MsgBox", Sub(frm) frm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick())
    End Sub

    ''' <summary>
    ''' The next InputBox gets this text and OK.
    ''' </summary>
    Public Sub AnswerInput(ByVal sText As String)
        Answer("InputBox", Sub(frm)
                               frm.Controls.OfType(Of TextBox)().First().Text = sText
                               frm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                           End Sub)
    End Sub

    Private Shared Function FormKey(ByVal frm As Form) As String
        If frm.Name <> "" Then Return frm.Name
        If frm.GetType().Name.Contains("MessageBox") Then Return "MsgBox"
        Return "InputBox"
    End Function

    ''' <summary>
    ''' A message box's text (drawn, not a control), else the texts of the form's controls.
    ''' </summary>
    Public Shared Function FormText(ByVal frm As Form) As String
        Dim Field As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If Not Field Is Nothing Then Return CStr(Field.GetValue(frm))
        Return String.Join(" ", frm.Controls.Cast(Of Control)().Select(Function(c) c.Text))
    End Function

    Private Sub m_tmrDialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrDialogs.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not frm.Visible OrElse m_Answering.Contains(frm) Then Continue For
            Dim sKey As String = FormKey(frm)
            If m_Answers.ContainsKey(sKey) AndAlso m_Answers(sKey).Count > 0 Then
                ' the main window is answered once it has loaded frmMain
                If TypeOf frm Is mdiMain AndAlso Not GetField(Of Boolean)(frm, "m_bfrmMainLoaded") Then Continue For
                Answered.Add(sKey & ": " & FormText(frm))
                ' answered from the message loop, not inside this tick, so that a message box the
                ' answer brings up is handled by the next ticks
                Dim Action As Action(Of Form) = m_Answers(sKey).Dequeue()
                m_Answering.Add(frm)
                frm.BeginInvoke(New MethodInvoker(Sub()
                                                      Try
                                                          Action(frm)
                                                      Catch ex As Exception
                                                          Messages.Add("Answer to " & sKey & " failed: " & ex.ToString())
                                                          If frm.Visible Then frm.Close()
                                                      Finally
                                                          m_Answering.Remove(frm)
                                                      End Try
                                                  End Sub))
            ElseIf frm.Modal Then
                Messages.Add(sKey & ": " & FormText(frm))
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lets the window handle its pending events (timers, layout).
    ''' </summary>
    Public Shared Sub DoEvents(Optional ByVal iMilliseconds As Integer = 0)
        Dim dEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do
            Application.DoEvents()
            If Now >= dEnd Then Exit Do
            Threading.Thread.Sleep(10)
        Loop
    End Sub

#End Region

#Region "Start"

    ''' <summary>
    ''' Writes StartUpConfig.xml (show flags off) and EnvironmentsLocal.xml with one Access
    ''' environment "e1", reads them as clsMain.main does and hands them to clsMain.
    ''' </summary>
    Public Function Prepare(ByVal iVType As Integer, ByVal sDataSource As String) As IConfig
        File.Copy(ModelDatabase(), Path.Combine(m_sFolder, "model.khm"), True)
        File.Copy(Path.Combine(Path.GetDirectoryName(ModelDatabase()), "Languages.xml"), Path.Combine(m_sFolder, "Languages.xml"), True)
        WriteFile("StartUpConfig.xml", "<StartUpConfig><StartUpConfig><STARTUPLANGUAGE>en</STARTUPLANGUAGE><CONFIGPATHLOCAL>" & m_sFolder & "/</CONFIGPATHLOCAL>" & _
                  "<CONFIGPATHSERVER /><VTYPE>" & iVType & "</VTYPE><STARTUPENVIRONMENT /><LASTUSERNAME>SysAdmin</LASTUSERNAME>" & _
                  "<SHOWSYSTEMREQUIREMENT>0</SHOWSYSTEMREQUIREMENT><SHOWFREEEDITION>0</SHOWFREEEDITION><SHOWEDITIONS>0</SHOWEDITIONS></StartUpConfig></StartUpConfig>")
        WriteFile("EnvironmentsLocal.xml", "<EnvironmentsLocal><EnvironmentsLocal><ENVIRONMENT_ID>e1</ENVIRONMENT_ID><ENVIRONMENT_NAME>(local)</ENVIRONMENT_NAME>" & _
                  "<DB_TYPE>0</DB_TYPE><DB_DATASOURCE>" & sDataSource & "</DB_DATASOURCE><DB_PASSWORD /><DB_USERID /><DB_INITIALCATALOG />" & _
                  "<DB_CONNECTIONSTRING /></EnvironmentsLocal></EnvironmentsLocal>")
        IConfig = clsConfig.GetInstance()
        Assert.True(IConfig.ReadStartUpConfigFromXml())
        IConfig.ReadEnvironmentsLocal(IConfig.GetEnvironmentsFilePathLocal)
        Dim ILanguages As ILanguages = clsXmlLanguages.GetInstance()
        ILanguages.ActiveLanguage.LanguageID = IConfig.StartUpLanguage
        ILanguages.sXmlLanguageFilePath = Path.Combine(m_sFolder, "Languages.xml")
        ILanguages.ReadLanguagesFromXml()
        SetShared("m_IConfig", IConfig)
        SetShared("m_ILanguages", ILanguages)
        SetShared("m_ILogError", ch.daltador.utils.Log.Error.clsLogError.GetInstance())
        clsMain.VType = IConfig.XmlVType
        clsMain.LType = clsMain.LI_TYPE_DEM
        Return IConfig
    End Function

    ''' <summary>
    ''' Prepare, login of SysAdmin into "e1" (a copy of model.khm), the session defaults of
    ''' clsMain.main (image and link folder, here in the temp folder), then the main window.
    ''' Enterprise demo by default: every pane and command of the jobs is there.
    ''' </summary>
    Public Sub Start(Optional ByVal iVType As Integer = clsMain.VERSION_TYPE_ENTERPRISE)
        Dim sDB As String = Path.Combine(m_sFolder, "test.khd")
        Prepare(iVType, sDB)
        File.Copy(ModelDatabase(), sDB, True)
        Assert.True(IConfig.SetEnvironmentActive("e1", True))
        DB = clsDBAccessImpl.GetInstance()
        Dim bConnected As Boolean
        Assert.True(DB.SetDBConnection(IConfig.EnvironmentActive))
        DB.ConnectDatabase(bConnected, False)
        Assert.True(bConnected)
        Assert.True(DB.UserLogin(SYSADMIN, ""))
        SetShared("m_IDBSystem", DB)
        SetShared("m_IDBData", DB)
        DB.DBInformation.TS_System_ImagePath = m_sFolder & "\pics\"
        DB.DBInformation.TS_System_LinkPath = m_sFolder & "\links\"
        Directory.CreateDirectory(Path.Combine(m_sFolder, "pics"))
        Directory.CreateDirectory(Path.Combine(m_sFolder, "links"))
        DB.SetDBInfo()
        MainWindow = New mdiMain(IConfig, DB, DB, Nothing)
        clsMain.mdiMain = MainWindow
        MainWindow.Show()
        DoEvents(200)
        Assert.NotNull(frmMain)
    End Sub

    Public ReadOnly Property frmMain() As frmMain
        Get
            Return GetField(Of frmMain)(MainWindow, "m_frmMain")
        End Get
    End Property

    Public ReadOnly Property IfrmMain() As I_frmMain
        Get
            Return frmMain
        End Get
    End Property

    ''' <summary>
    ''' A pane form of frmMain by its field name, e.g. Pane(Of frmTreeView)("m_IfrmTreeView").
    ''' </summary>
    Public Function Pane(Of T)(ByVal sField As String) As T
        Return GetField(Of T)(frmMain, sField)
    End Function

    ''' <summary>
    ''' The category tree of the tree pane and the contents list of frmMain (panel 9).
    ''' </summary>
    Public ReadOnly Property Tree() As TreeView
        Get
            Return Find(Of TreeView)(Pane(Of Form)("m_IfrmTreeView"), "trvTreeView")
        End Get
    End Property

    Public ReadOnly Property MainList() As ListView
        Get
            Return Find(Of ListView)(frmMain, "lstList")
        End Get
    End Property

    ''' <summary>
    ''' The first tree node with this text (depth first), Nothing if none.
    ''' </summary>
    Public Function Node(ByVal sText As String, Optional ByVal Nodes As TreeNodeCollection = Nothing) As modTreeNode
        If Nodes Is Nothing Then Nodes = Tree.Nodes
        For Each n As TreeNode In Nodes
            If n.Text = sText Then Return CType(n, modTreeNode)
            Dim Found As modTreeNode = Node(sText, n.Nodes)
            If Not Found Is Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A left click on a tree node, as frmTreeView's NodeMouseClick does it: open, then select.
    ''' </summary>
    Public Function ClickNode(ByVal sText As String) As modTreeNode
        Dim n As modTreeNode = Node(sText)
        Assert.NotNull(n)
        If IfrmMain.OpenSelectedRecord(n.RecordID, n.RecordType, n.Text, True, False, True) Then Tree.SelectedNode = n
        DoEvents(50)
        Return n
    End Function

    ''' <summary>
    ''' Calls a private event handler of the program as Windows Forms would raise it.
    ''' </summary>
    Public Shared Sub Raise(ByVal oTarget As Object, ByVal sHandler As String, ByVal ParamArray Args() As Object)
        oTarget.GetType().GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oTarget, Args)
        DoEvents(50)
    End Sub

    ''' <summary>
    ''' Drops the data on a tree node as a drag would end there: DragEnter, then DragDrop at the
    ''' node's screen point. iKeyState 8 = Ctrl held.
    ''' </summary>
    Public Sub DropOnNode(ByVal sTitle As String, ByVal Data As IDataObject, Optional ByVal iKeyState As Integer = 0)
        Dim ptNode As Point = Tree.PointToScreen(New Point(Node(sTitle).Bounds.X + 2, Node(sTitle).Bounds.Y + 2))
        Dim frmTree As Form = Pane(Of Form)("m_IfrmTreeView")
        Dim e As New DragEventArgs(Data, iKeyState, ptNode.X, ptNode.Y, DragDropEffects.All, DragDropEffects.None)
        Raise(frmTree, "trvTreeView_DragEnter", Tree, e)
        Raise(frmTree, "trvTreeView_DragDrop", Tree, e)
    End Sub

    ''' <summary>
    ''' A menu command as the menu bar gives it to frmMain.
    ''' </summary>
    Public Sub Execute(ByVal iMenueID As Integer)
        IfrmMain.ExecuteMenue(iMenueID)
        DoEvents(100)
    End Sub

    Private Sub DisposeFixture() Implements IDisposable.Dispose
        Try
            If Not MainWindow Is Nothing AndAlso Not MainWindow.IsDisposed Then
                ' an entry left changed by the test is not asked for
                If Not frmMain Is Nothing Then GetType(frmMain).GetField("m_bOpenRecordChanged", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmMain, False)
                MainWindow.Close()
                MainWindow.Dispose()
            End If
            clsMain.mdiMain = Nothing
            If Not DB Is Nothing Then
                DB.CloseRecord()
                DB.CloseDatabaseConnection()
            End If
        Finally
            m_tmrDialogs.Dispose()
            ' the program's error log tells where a reported error came from
            If Messages.Count > 0 AndAlso File.Exists("Log.txt") Then Messages.Add(File.ReadAllText("Log.txt"))
            MyBase.Dispose()
        End Try
        Assert.True(Messages.Count = 0, String.Join(vbLf, Messages))
    End Sub

#End Region

End Class
