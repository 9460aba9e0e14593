Imports System.Reflection
Imports KnowHowDB
Imports KnowHowDB.View.Forms

''' <summary>
''' Which commands the main window shows (edition and stored menu rights) and which frmMain enables
''' (open or closed record, lock).
''' </summary>
Public Class MenueRulesTests

    ''' <summary>
    ''' Items alternate menu ID and authorized flag, e.g. Rights(1101, False, 1102, False) gives two
    ''' entries; an odd count runs past the array end and a repeated ID makes Add throw, while no
    ''' arguments give an empty dictionary.
    ''' </summary>
    Private Shared Function Rights(ByVal ParamArray Items() As Object) As Dictionary(Of Integer, modAppAuth)
        Dim dic As New Dictionary(Of Integer, modAppAuth)
        For i As Integer = 0 To Items.Length - 1 Step 2
            Dim oAuth As New modAppAuth
            oAuth.MenuID = CInt(Items(i))
            oAuth.Authorized = CBool(Items(i + 1))
            dic.Add(oAuth.MenuID, oAuth)
        Next
        Return dic
    End Function

    <Fact>
    Public Sub Edition_DecidesHistoryUsersAndOrder()
        ' The third argument is a license type: the demo license shows the order command in Home,
        ' the full license hides it; the other commands are decided by edition alone.
        Assert.False(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_TOOLS_HISTORY_ID, clsMain.VERSION_TYPE_PROFESSIONAL, 0))
        Assert.True(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_TOOLS_HISTORY_ID, clsMain.VERSION_TYPE_ENTERPRISE, 0))
        Assert.False(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_TOOLS_USER_MANAGE_ID, clsMain.VERSION_TYPE_HOME, 0))
        Assert.True(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_TOOLS_USER_MANAGE_ID, clsMain.VERSION_TYPE_PROFESSIONAL, 0))
        Assert.True(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_ORDER_FULLVERSION_ID, clsMain.VERSION_TYPE_HOME, clsMain.LI_TYPE_DEM))
        Assert.False(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_ORDER_FULLVERSION_ID, clsMain.VERSION_TYPE_HOME, clsMain.LI_TYPE_FUL))
        Assert.True(mdiMain.IsMenueAllowedInVersion(clsMain.MNU_FILE_NEW_RECORD_ID, clsMain.VERSION_TYPE_FREE, 0))
    End Sub

    <Fact>
    Public Sub StoredRights_UserBeforeGroupsAndUnrestrictedAllowed()
        Dim Groups As New List(Of Dictionary(Of Integer, modAppAuth))
        ' The first group denies 1101 and 1102, the second allows only 1102.
        Groups.Add(Rights(1101, False, 1102, False))
        Groups.Add(Rights(1102, True))

        ' The user's own row wins, a group may allow, an unrestricted command is allowed.
        Assert.True(mdiMain.IsMenueAuthorized(1101, False, Rights(1101, True), Groups))
        Assert.False(mdiMain.IsMenueAuthorized(1104, False, Rights(1104, False), Groups))
        ' Without a user row the group denial of 1101 holds.
        Assert.False(mdiMain.IsMenueAuthorized(1101, False, Rights(), Groups))
        ' One allowing group is enough for 1102 despite the other group's denial.
        Assert.True(mdiMain.IsMenueAuthorized(1102, False, Rights(), Groups))
        ' 1103 appears in no dictionary and is therefore allowed.
        Assert.True(mdiMain.IsMenueAuthorized(1103, False, Rights(), Groups))
        ' The system administrator may use everything.
        Assert.True(mdiMain.IsMenueAuthorized(1101, True, Rights(1101, False), Groups))
    End Sub

    <Fact>
    Public Sub frmMain_EnablesByRecordStateAndLock()
        ' The form is built without collaborators; only its menu rules, which read private flags,
        ' are exercised.
        Dim frm As New frmMain(Nothing, Nothing, Nothing, Nothing, Nothing)
        ' The private flags are set by reflection so the rules can be checked without opening or
        ' locking a record.
        Dim SetField = Sub(sName As String, oValue As Object) GetType(frmMain).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, oValue)
        ' Finally disposes the form even when an assertion fails.
        Try
            ' No record open: new entries and exit yes, save and print no, unknown IDs never.
            SetField("m_bRecordIsClosed", True)
            Assert.True(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_NEW_RECORD_ID, True))
            Assert.True(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_CLOSE_APPLICATION_ID, True))
            Assert.False(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_SAVE_RECORD_ID, True))
            Assert.False(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_PRINT_ID, True))
            Assert.False(frm.GetEnableDisableForMenue(9999, True))
            ' A record open: save and bold yes, unless another user has locked it.
            SetField("m_bRecordIsClosed", False)
            Assert.True(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_SAVE_RECORD_ID, True))
            Assert.True(frm.GetEnableDisableForMenue(clsMain.MNU_FORMAT_BOLD_ID, True))
            SetField("m_bActiveRecordIsLocked", True)
            Assert.False(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_SAVE_RECORD_ID, True))
            Assert.False(frm.GetEnableDisableForMenue(clsMain.MNU_FORMAT_BOLD_ID, True))
            ' A lock by another user disables editing commands but leaves printing enabled.
            Assert.True(frm.GetEnableDisableForMenue(clsMain.MNU_FILE_PRINT_ID, True))
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
