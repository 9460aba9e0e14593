' Dialog for creating or editing one link that belongs to a record, where the link's TypeID picks
' the layout: e-mail (5), file (1), homepage (4) or media (6). The constructor stores the data
' interfaces, decides new versus edit mode from the incoming LinkID, and then runs FormLoad, which
' localises the controls and copies the link's values into them. On OK the entered values are
' checked and normalised, then passed to AddLink or UpdateLink. The dialog closes with OK only
' after that call succeeds.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.View.Forms

Namespace View.Forms
Public Class frmLinksAdd

  Dim m_ILogError As ILogError
  Dim m_ILanguages As ILanguages

  Dim m_IDBData As DB.Common.IDBData
  Dim m_iDBSystem As DB.Common.IDBSystem
  Dim m_LinkItem As Model.DB.modLinks
  Dim m_guidRecordID As Guid

  ''' <summary>
  ''' Fixed once in the constructor, before FormLoad gives the link a fresh ID, so it still reports
  ''' a new link after LinkID is filled.
  ''' </summary>
  Dim m_bIsNewLink As Boolean

  ''' <summary>
  ''' Index of the window title text; the constants below are further indices into the language
  ''' texts stored under this form's name.
  ''' </summary>
  Dim i_FRMLINKS_TEXT As Short = 0

  Const i_LINKNAME_EMAIL As Short = 1
  Const i_LOCATION_EMAIL As Short = 2
  Const i_LINKNAME_FILE As Short = 3
  Const i_LOCATION_FILE As Short = 4
  Const i_LINKNAME_HOMEPAGE As Short = 5
  Const i_LOCATION_HOMEPAGE As Short = 6
  Const i_LINKNAME_MEDIA As Short = 7
  Const i_LOCATION_MEDIA As Short = 8
  Const i_LINKNAME_DESCRIPTION As Short = 9
  Const i_LOCATION_NUMBER As Short = 10
  Const i_LOCATION_OPTIONAL As Short = 11
  Const i_msg_PLEASE_INSERT_VALUE As Short = 12
  Const i_msg_PLEASE_INSERT_MEDIATYPE As Short = 13
  Const i_cmd_OK As Short = 14
  Const i_cmd_CANCEL As Short = 15
  Const i_gbx_LINK As Short = 16
  Const i_gbx_OPTIONS As Short = 17
  Const i_chk_COPYANDREFERENCELINK As Short = 18
  Const i_lbl_STANDARDPATHFORLINKS As Short = 19
  Const i_msg_COPY_PATH_LIKE_PATH_BEFORE As Short = 20

#Region "Public"

  ''' <summary>
  ''' InitializeComponent must run before FormLoad, because FormLoad writes text, visibility and
  ''' enabled state into the designer's controls.
  ''' </summary>
  Public Sub New(ByRef IDBData As DB.Common.IDBData, _
                ByRef LinkItem As Model.DB.modLinks, _
                ByVal guidRecordID As Guid, _
                ByRef IDBSystem As DB.Common.IDBSystem)


    InitializeComponent()

    m_ILogError = clsLogError.GetInstance()
    m_ILanguages = clsXmlLanguages.GetInstance()

    m_IDBData = IDBData
    m_iDBSystem = IDBSystem
    m_guidRecordID = guidRecordID
    m_LinkItem = LinkItem

    ' A LinkID still at its default value means the caller passed a link not yet stored, so the
    ' dialog works in add mode.
    If m_LinkItem.LinkID = Nothing Then
      m_bIsNewLink = True
    Else
      m_bIsNewLink = False
    End If

    If Not clsMain.ApplicationIcon Is Nothing Then
      Me.Icon = clsMain.ApplicationIcon
    End If

    FormLoad()

  End Sub

#End Region 'Konstruktor

#Region "Private"

  Private Sub FormLoad()
    Try

      SetLanguageText()

      lblDescription.Text = m_ILanguages.GetLanguageText(Me.Name, i_LINKNAME_DESCRIPTION)
      lblNumber.Text = m_ILanguages.GetLanguageText(Me.Name, i_LOCATION_NUMBER)

      txtStandardPathForLinks.Text = m_iDBSystem.DBInformation.TS_System_LinkPath

      ' Each link type sets its own labels, prefilled values, browse button and copy options; a
      ' TypeID with no matching case leaves the designer defaults.
      Select Case m_LinkItem.TypeID
        Case 0

        Case 5
          lblLinkName.Text = m_ILanguages.GetLanguageText(Me.Name, i_LINKNAME_EMAIL)
          lblLocation.Text = m_ILanguages.GetLanguageText(Me.Name, i_LOCATION_EMAIL)

          cmdBrowseFile.Visible = False

          ' The stored address carries the mailto: prefix, which is hidden here for editing and
          ' put back in cmdOK_Click.
          txtLocation.Text = Replace(m_LinkItem.Location, "mailto:", "")
          txtLinkname.Text = m_LinkItem.LinkName

          chkCopyAndReferenceLink.Enabled = False
          lblStandardPathForLinks.Enabled = False
          txtStandardPathForLinks.Enabled = False

          txtLinkname.Focus()

        Case 1
          lblLinkName.Text = m_ILanguages.GetLanguageText(Me.Name, i_LINKNAME_FILE)
          lblLocation.Text = m_ILanguages.GetLanguageText(Me.Name, i_LOCATION_FILE)

          txtLocation.Text = m_LinkItem.Location
          txtLinkname.Text = m_LinkItem.LinkName

          cmdBrowseFile.Visible = True
          cmdBrowseFile.Focus()

          chkCopyAndReferenceLink.Enabled = True
          lblStandardPathForLinks.Enabled = True
          txtStandardPathForLinks.Enabled = True

        Case 4
          lblLinkName.Text = m_ILanguages.GetLanguageText(Me.Name, i_LINKNAME_HOMEPAGE)
          lblLocation.Text = m_ILanguages.GetLanguageText(Me.Name, i_LOCATION_HOMEPAGE)

          ' Only a new homepage link gets the URL prefix; an existing one shows its stored
          ' location.
          If m_LinkItem.LinkID = Nothing Then
            txtLocation.Text = "http://www."
          Else
            txtLocation.Text = m_LinkItem.Location
          End If

          txtLinkname.Text = m_LinkItem.LinkName

          cmdBrowseFile.Visible = False

          txtLinkname.Focus()

          chkCopyAndReferenceLink.Enabled = False
          lblStandardPathForLinks.Enabled = False
          txtStandardPathForLinks.Enabled = False

        Case 3
        Case 6
          lblLinkName.Text = m_ILanguages.GetLanguageText(Me.Name, i_LINKNAME_MEDIA)
          lblLocation.Text = m_ILanguages.GetLanguageText(Me.Name, i_LOCATION_MEDIA)

          cmdBrowseFile.Visible = False
          Call FillMediaTypes()
          cboLocation.Text = m_LinkItem.Location

          cboLinkName.Text = m_LinkItem.LinkName
          chkCopyAndReferenceLink.Enabled = False
          lblStandardPathForLinks.Enabled = False
          txtStandardPathForLinks.Enabled = False

          cboLinkName.Focus()
      End Select

      'ComboBox oder TextBox anzeigen?
      If m_LinkItem.TypeID = 6 Then
        ' Media links choose from combo boxes filled by FillMediaTypes; every other type uses the
        ' free text boxes.
        cboLinkName.Visible = True
        txtLinkname.Visible = False

        cboLocation.Visible = True
        txtLocation.Visible = False
      Else
        cboLinkName.Visible = False
        txtLinkname.Visible = True

        cboLocation.Visible = False
        txtLocation.Visible = True
      End If


      txtDescription.Text = m_LinkItem.Description
      txtNumber.Text = m_LinkItem.Number

      ' The new ID is created here so AddLink in cmdOK_Click receives it, and it is written into
      ' the passed link object itself.
      If m_LinkItem.LinkID = Nothing Then
        m_LinkItem.LinkID = System.Guid.NewGuid
      End If

      ' An existing link keeps its number, so both typing and fetching a new one are blocked.
      If m_bIsNewLink = False Then
        cmdGetNumber.Enabled = False
        txtNumber.Enabled = False
      End If

    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "FormLoad", "", True, m_ILogError, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Sets the captions shared by all link types; the type-specific label texts are set afterwards
  ''' in FormLoad.
  ''' </summary>
  Private Sub SetLanguageText()
    Try
      Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_FRMLINKS_TEXT)
      cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
      cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
      gbxLink.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_LINK)
      gbxOptions.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_OPTIONS)
      chkCopyAndReferenceLink.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_COPYANDREFERENCELINK)
      lblStandardPathForLinks.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_STANDARDPATHFORLINKS)

      Me.Refresh()
    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Each combo box is cleared and refilled only when its list call returns True; otherwise it
  ''' keeps its current items. The leading blank entry lets the user pick no value.
  ''' </summary>
  Private Sub FillMediaTypes()
    Try

      Dim str_MediaTypes As List(Of String)
      str_MediaTypes = New List(Of String)

      If m_IDBData.GetMediaNameList(str_MediaTypes) = True Then
        Me.cboLinkName.Items.Clear()
        Me.cboLinkName.Items.Add("")
        For Each item As String In str_MediaTypes
          Me.cboLinkName.Items.Add(item)
        Next
      End If


      Dim str_MediaLocations As List(Of String)
      str_MediaLocations = New List(Of String)

      If m_IDBData.GetMediaLocationList(str_MediaLocations) = True Then
        Me.cboLocation.Items.Clear()
        Me.cboLocation.Items.Add("")
        For Each item As String In str_MediaLocations
          Me.cboLocation.Items.Add(item)
        Next
      End If

    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "FillMediaTypes", "", True, m_ILogError, ex)
    End Try
  End Sub

#Region "Events"

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

    Try
      Dim str_Location As String = ""
      Dim str_LinkName As String = ""
      Dim guid_Null As System.Guid

      'Eingaben überprüfen
      If m_LinkItem.TypeID = 6 Then
        ' For media links only the media type is required; an empty location is accepted.
        If cboLinkName.Text = "" Then
          MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PLEASE_INSERT_MEDIATYPE), MsgBoxStyle.Exclamation, "KnowHowDB")
          cboLinkName.Focus()
          Exit Sub
        End If

        str_Location = cboLocation.Text
        str_LinkName = cboLinkName.Text

      Else
        ' Every non-media link needs both a name and a location; the first empty field gets the
        ' focus and the save is abandoned.
        If txtLinkname.Text = "" Then
          MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PLEASE_INSERT_VALUE), MsgBoxStyle.Exclamation, "KnowHowDB")
          txtLinkname.Focus()
          Exit Sub
        End If

        If txtLocation.Text = "" Then
          MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PLEASE_INSERT_VALUE), MsgBoxStyle.Exclamation, "KnowHowDB")
          txtLocation.Focus()
          Exit Sub
        End If

        str_Location = txtLocation.Text
        str_LinkName = txtLinkname.Text

        If m_LinkItem.TypeID = 5 Then
          If Not InStr(str_Location, "mailto:") <> 0 Then
            str_Location = "mailto:" & str_Location
          End If

        End If
      End If

      ' CInt throws when txtNumber holds no whole number; the exception is logged by the Catch
      ' below and DialogResult stays unset, so a modal dialog stays open.
      If m_bIsNewLink = True Then
        Call m_IDBData.AddLink(m_LinkItem.LinkID, _
                               m_guidRecordID, _
                               str_LinkName, _
                               str_Location, _
                               guid_Null, _
                               txtDescription.Text, _
                              CInt(txtNumber.Text), _
                              m_LinkItem.TypeID, _
                              "", _
                              chkCopyAndReferenceLink.Checked)
      Else
        Call m_IDBData.UpdateLink(m_LinkItem.LinkID, _
                                    m_guidRecordID, _
                                    str_LinkName, _
                                    str_Location, _
                                    guid_Null, _
                                    txtDescription.Text, _
                                    CInt(txtNumber.Text), _
                                    m_LinkItem.TypeID, _
                                    "", _
                                    chkCopyAndReferenceLink.Checked)
      End If

      ' Reached only when the add or update call did not throw; setting DialogResult closes a
      ' modally shown form and reports OK to the caller.
      DialogResult = Windows.Forms.DialogResult.OK

    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "cmdOK_Click", "", True, m_ILogError, ex)
    End Try
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Try
      DialogResult = Windows.Forms.DialogResult.Cancel
    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "cmdCancel_Click", "", True, m_ILogError, ex)
    End Try
  End Sub

  ''' <summary>
  ''' After a file is chosen, its full path becomes the location and its name without extension
  ''' becomes the link name; for example report.pdf in any folder yields report.
  ''' </summary>
  Private Sub cmdBrowseFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFile.Click

    Try
      Dim Temp_Link As String = ""

      If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
        Temp_Link = OpenFileDialog1.FileName
        txtLocation.Text = Temp_Link

        ' Focus moves to the name so the suggested name can be changed at once.
        txtLinkname.Text = IO.Path.GetFileNameWithoutExtension(Temp_Link)
        txtLinkname.Focus()
      End If

    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "cmdBrowseFile_Click", "", True, m_ILogError, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Suggests the next number after the highest one stored, for example 42 when the highest is 41;
  ''' the numeric result is converted to text on assignment.
  ''' </summary>
  Private Sub cmdGetNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetNumber.Click
    Try
      txtNumber.Text = m_IDBData.GetMaxLinkNumber() + 1
    Catch ex As Exception
      Call clsLogError.ErrorOccured(Me.Name(), "cmdGetNumber_Click", "", True, m_ILogError, ex)
    End Try
  End Sub

#End Region 'Events

#End Region 'Private

End Class
End Namespace
