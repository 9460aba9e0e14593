Imports KnowHowDB
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms

''' <summary>
''' Editing the open entry's text through the menu commands as the menu bar gives them,
''' each checked in the editor and in the RTF saved to the database; then rules and error paths.
''' </summary>
Public Class JobsEditorTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    Private m_guidEntry As Guid

    Private Function Editor() As TXTextControl.TextControl
        Return Find(Of TXTextControl.TextControl)(frmMain, "TextControl1")
    End Function

    ''' <summary>Starts the window with entry "Note" (this text) on the desktop, opened, text focused and clicked.</summary>
    Private Sub OpenEntry(Optional ByVal sText As String = "alpha beta gamma")
        Start()
        Dim Item As New modKnowHowItem
        Assert.True(DB.MakeNewEntry(Guid.Empty, DB.Desktop.RecordID, "k", "Note", "", "{\rtf1 " & sText & "}", sText, "", Item))
        m_guidEntry = Item.RecordID
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        ClickNode("Note")
        Raise(frmMain, "TextControl1_GotFocus", Editor, EventArgs.Empty)
        Raise(frmMain, "TextControl1_MouseDown", Editor, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>Saves the entry (menu) and returns the RTF the database holds.</summary>
    Private Function SavedRtf() As String
        Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Dim Item As New modKnowHowItem
        Assert.True(DB.GetRecord(m_guidEntry, False, False, Item))
        Return Item.Divers
    End Function

    Private Function Changed() As Boolean
        Return GetField(Of Boolean)(frmMain, "m_bOpenRecordChanged")
    End Function

    ''' <summary>Selects the first occurrence of this text.</summary>
    Private Sub SelectText(ByVal sText As String)
        Editor.Select(Editor.Text.IndexOf(sText), sText.Length)
    End Sub

    ''' <summary>The next editor dialog with a property grid gets this change of its object, then OK.</summary>
    Private Sub AnswerProperties(Of T)(ByVal Change As Action(Of T))
        Answer("InputBox", Sub(frm)
                               Change(CType(AllControls(frm).OfType(Of PropertyGrid)().First().SelectedObject, T))
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                           End Sub)
    End Sub

#End Region

#Region "Jobs"

    ''' <summary>Select all, copy, paste, undo, redo, cut, Ctrl+V, paste as plain text.</summary>
    <Fact>
    Public Sub ClipboardUndoRedoSelectAll()
        OpenEntry()
        Execute(clsMain.MNU_EDIT_SELECT_ALL_ID)
        Assert.Equal("alpha beta gamma", Editor.Selection.Text)
        SelectText("beta")
        Execute(clsMain.MNU_EDIT_COPY_ID)
        Editor.Select(Editor.Text.Length, 0)
        Execute(clsMain.MNU_EDIT_PASTE_ID)
        Assert.Equal("alpha beta gammabeta", Editor.Text)
        SelectText("alpha ")
        Execute(clsMain.MNU_EDIT_CUT_ID)
        Assert.Equal("beta gammabeta", Editor.Text)
        Execute(clsMain.MNU_EDIT_UNDO_ID)
        Assert.Equal("alpha beta gammabeta", Editor.Text)
        Execute(clsMain.MNU_EDIT_REDO_ID)
        Assert.Equal("beta gammabeta", Editor.Text)
        ' Ctrl+V at the end of a line with a next one: the caret stands after the pasted text
        Editor.Select(4, 0)
        Editor.Selection.Text = vbCrLf
        Editor.Select(4, 0)
        Raise(Editor.Controls.OfType(Of RichTextBox)().Single(), "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
        Assert.Equal("betaalpha " & vbCrLf & " gammabeta", Editor.Text)
        Assert.Equal(10, Editor.Selection.Start)
        Clipboard.SetText("plain")
        Editor.Select(0, 0)
        Execute(clsMain.MNU_EDIT_PASTE_TEXT_ID)
        Assert.True(Changed())
        Assert.Contains("plainbetaalpha", SavedRtf())
    End Sub

    ''' <summary>
    ''' The format painter takes the selection's format; the next text selected with the
    ''' mouse gets it, once (and a selection up to a line end does not reach into the next line).
    ''' </summary>
    <Fact>
    Public Sub FormatPainter_TakesTheSelectionsFormat()
        OpenEntry("alpha beta gamma\par delta")
        SelectText("beta")
        Execute(clsMain.MNU_FORMAT_BOLD_ID)
        Execute(clsMain.MNU_EDIT_GET_FORMAT_ID)
        For Each sWord As String In {"gamma" & vbCrLf, "alpha"}
            SelectText(sWord)
            Raise(frmMain, "TextControl1_MouseUp", Editor, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Next
        Assert.False(Editor.Selection.Bold)
        SelectText("delta")
        Assert.False(Editor.Selection.Bold)
        SelectText("gamma")
        Assert.True(Editor.Selection.Bold)
        Assert.Contains("\b gamma", SavedRtf())
    End Sub

    ''' <summary>Find selects the hit; replace all replaces every word.</summary>
    <Fact>
    Public Sub FindAndReplace()
        OpenEntry("one two one")
        Answer("frmFind", Sub(frm)
                              Find(Of TextBox)(frm, "txtFindOnFind").Text = "two"
                              Press(frm, "cmdFindOnFind")
                              frm.Close()
                          End Sub)
        Execute(clsMain.MNU_EDIT_FIND_ID)
        DoEvents(500)
        Assert.Equal("two", Editor.Selection.Text)
        Answer("frmFind", Sub(frm)
                              Find(Of TextBox)(frm, "txtFindOnReplace").Text = "one"
                              Find(Of TextBox)(frm, "txtReplaceOnReplace").Text = "six"
                              Press(frm, "cmdReplaceAllOnReplace")
                              frm.Close()
                          End Sub)
        Execute(clsMain.MNU_EDIT_REPLACE_ID)
        DoEvents(500)
        Assert.Equal("six two six", Editor.Text)
        Messages.Clear()
        Assert.Contains("six two six", SavedRtf())
    End Sub

    ''' <summary>Bold, italic, underline and a bigger font are saved in the RTF.</summary>
    <Fact>
    Public Sub CharacterFormatting_IsSaved()
        OpenEntry()
        SelectText("beta")
        Dim iSize As Integer = Editor.Selection.FontSize
        Execute(clsMain.MNU_FORMAT_BOLD_ID)
        Execute(clsMain.MNU_FORMAT_ITALIC_ID)
        Execute(clsMain.MNU_FORMAT_UNDERLINED_ID)
        Execute(clsMain.MNU_FORMAT_FONT_BIGGER_ID)
        Assert.Equal(iSize + 20, Editor.Selection.FontSize)
        Dim sRtf As String = SavedRtf()
        Assert.Matches("\\b\\i\\ul|\\ul\\b\\i|\\b\\ul\\i|\\i\\b\\ul", sRtf.Replace(" ", ""))
        Assert.Contains("\fs" & CStr((iSize + 20) \ 10), sRtf)
        ClickNode("Note")
        SelectText("beta")
        Assert.True(Editor.Selection.Bold)
    End Sub

    ''' <summary>With the caret on the last, empty line (all text selected and cut): the formats apply to the text typed there.</summary>
    <Fact>
    Public Sub CharacterFormatting_OnTheLastEmptyLine()
        OpenEntry()
        SelectText("alpha beta gamma")
        Execute(clsMain.MNU_EDIT_CUT_ID)
        Execute(clsMain.MNU_FORMAT_BOLD_ID)
        Execute(clsMain.MNU_FORMAT_ITALIC_ID)
        Execute(clsMain.MNU_FORMAT_UNDERLINED_ID)
        frmMain.tlb_Format_cboFonts_SelectedIndexChanged("Courier New")
        frmMain.tlb_Format_cboFontHeight_SelectedIndexChanged(14)
        Editor.Selection.Text = "typed"
        Dim sRtf As String = SavedRtf()
        Assert.Matches("(\\(b|i|ul|fs28)){4}typed", sRtf.Replace(" ", ""))
        Assert.Contains("Courier New;", sRtf)
    End Sub

    ''' <summary>The alignments (justified too), the paragraph dialog's indent and spacing and the list
    ''' dialog's bullets are saved and read again.</summary>
    <Fact>
    Public Sub ParagraphAlignment_IsSaved()
        OpenEntry("first\par second\par third")
        SelectText("first")
        Execute(clsMain.MNU_FORMAT_CENTERED_ID)
        SelectText("second")
        Execute(clsMain.MNU_FORMAT_RIGHTALIGNED_ID)
        SelectText("third")
        Execute(clsMain.MNU_FORMAT_JUSTIFYALIGNED_ID)
        AnswerProperties(Of TXTextControl.ParagraphFormat)(Sub(f)
                                                                f.LeftIndent = 720
                                                                f.TopDistance = 240
                                                            End Sub)
        Execute(clsMain.MNU_FORMAT_FONT_PARAGRAPHS_ID)
        AnswerProperties(Of TXTextControl.ListFormat)(Sub(f) f.Type = 1)
        Execute(clsMain.MNU_FORMAT_FONT_IDENT_ID)
        Dim sRtf As String = SavedRtf()
        Assert.Contains("\qc", sRtf)
        Assert.Contains("\qr", sRtf)
        Assert.Contains("\qj\li720\sb240{\*\pn\pnlvlblt", sRtf)
        ClickNode("Note")
        SelectText("third")
        Assert.Equal(3, Editor.Selection.ParagraphFormat.Alignment)
        Assert.Equal(720, Editor.Selection.ParagraphFormat.LeftIndent)
        Assert.Equal(1, Editor.Selection.ListFormat.Type)
    End Sub

    ''' <summary>The view modes and control characters switch the editor.</summary>
    <Fact>
    Public Sub ViewModeAndControlChars()
        OpenEntry()
        Execute(clsMain.MNU_VIEW_VIEWMODE_PAGEVIEW_ID)
        Assert.Equal(TXTextControl.ViewMode.PageView, Editor.ViewMode)
        Execute(clsMain.MNU_VIEW_VIEWMODE_NORMAL_ID)
        Assert.Equal(TXTextControl.ViewMode.Normal, Editor.ViewMode)
        Dim bChars As Boolean = Editor.ControlChars
        Execute(clsMain.MNU_VIEW_CONTROL_CHARS_ID)
        Assert.NotEqual(bChars, Editor.ControlChars)
    End Sub

    ''' <summary>200 % in the zoom combo shows the text about twice as wide (font hinting varies), also the next text opened; the
    ''' fonts are saved at their size.</summary>
    <Fact>
    Public Sub Zoom_ShownAndFontsSavedAtTheirSize()
        OpenEntry()
        SelectText("beta")
        Execute(clsMain.MNU_FORMAT_BOLD_ID)
        Dim sSize As String = System.Text.RegularExpressions.Regex.Match(SavedRtf(), "\\fs\d+").Value
        Dim Box As RichTextBox = Editor.Controls.OfType(Of RichTextBox)().Single()
        Dim iWidth As Integer = Box.GetPositionFromCharIndex(Box.TextLength - 1).X
        CType(frmMain, KnowHowDB.View.Interface.I_frmMain_MenueClicks).tlb_Standard_cboZoom_SelectedIndexChanged(200)
        Assert.InRange(Box.GetPositionFromCharIndex(Box.TextLength - 1).X, iWidth * 1.6, iWidth * 2.4)
        Execute(clsMain.MNU_FORMAT_UNDERLINED_ID)
        Assert.Equal(sSize, System.Text.RegularExpressions.Regex.Match(SavedRtf(), "\\fs\d+").Value)
        ClickNode("Note")
        Assert.InRange(Box.GetPositionFromCharIndex(Box.TextLength - 1).X, iWidth * 1.6, iWidth * 2.4)
    End Sub

    ''' <summary>A page break (a second page in the header's page count) and a header with the page number
    ''' (page view asked) are saved.</summary>
    <Fact>
    Public Sub PageBreakAndHeader_AreSaved()
        OpenEntry()
        Editor.Select(5, 0)
        Execute(clsMain.MNU_INSERT_PAGEBREAK_ID)
        AnswerMessage("Yes")
        Execute(clsMain.MNU_INSERT_HEADERANDFOOTER_INSERT_STANDARD_ID)
        Assert.Equal(TXTextControl.ViewMode.PageView, Editor.ViewMode)
        Execute(clsMain.MNU_INSERT_HEADERANDFOOTER_PAGES_ID)
        Execute(clsMain.MNU_VIEW_HEADERANDFOOTER_SWITCH_ID)
        Dim sRtf As String = SavedRtf()
        Assert.Contains("\page", sRtf)
        Assert.Contains("\header", sRtf)
        Assert.Contains("NUMPAGES}{\fldrslt 2}", sRtf)
        Execute(clsMain.MNU_EDIT_DELETE_ALL_HEADERANDFOOTER_ID)
        Assert.DoesNotContain("\header", SavedRtf())
    End Sub

    ''' <summary>Page view shows the header above the text and the footer below it; text typed
    ''' into the header and a page number put into the footer the user entered are saved.</summary>
    <Fact>
    Public Sub HeaderAndFooter_EditedInPageView_AreSaved()
        OpenEntry()
        AnswerMessage("Yes")
        Execute(clsMain.MNU_INSERT_HEADERANDFOOTER_INSERT_STANDARD_ID)
        Dim Shown As List(Of RichTextBox) = AllControls(Editor).OfType(Of RichTextBox)().Where(Function(b) b.Parent IsNot Editor()).ToList()
        Shown.Single(Function(b) b.Parent.Dock = DockStyle.Top).AppendText(" typed")
        Shown.Single(Function(b) b.Parent.Dock = DockStyle.Bottom).Focus()
        Execute(clsMain.MNU_INSERT_HEADERANDFOOTER_CURRPAGE_ID)
        Assert.True(Changed())
        Dim sRtf As String = SavedRtf()
        Assert.Matches("\\header\\pard\\plain [^}]* typed\\par", sRtf)
        Assert.Matches("\\footer\\pard\\plain [^{}]*\{\\field\{\\\*\\fldinst PAGE", sRtf)
    End Sub

    ''' <summary>A target (on its own a change of the entry) and a hyperlink are inserted and saved.</summary>
    <Fact>
    Public Sub HyperlinkAndTarget_AreSaved()
        OpenEntry()
        Editor.Select(0, 0)
        Answer("frmTargetInsert", Sub(frm)
                                      Find(Of TextBox)(frm, "txtTargetName").Text = "top"
                                      Press(frm, "cmdOK")
                                  End Sub)
        Execute(clsMain.MNU_INSERT_TARGET_ID)
        Assert.Equal(1, Editor.DocumentTargets.Cast(Of Object)().Count())
        Assert.True(Changed())
        Editor.Select(Editor.Text.Length, 0)
        Answer("frmHyperlinks", Sub(frm)
                                    Find(Of TextBox)(frm, "txtText").Text = " site"
                                    Find(Of TextBox)(frm, "txtAddress").Text = "http://example.org/"
                                    Press(frm, "cmdOK")
                                End Sub)
        Execute(clsMain.MNU_INSERT_HYPERLINK_ID)
        Assert.Equal(1, Editor.HypertextLinks.Cast(Of Object)().Count())
        Dim sRtf As String = SavedRtf()
        Assert.Contains("http://example.org/", sRtf)
        Assert.Contains("top", sRtf)
    End Sub

    ''' <summary>The chosen date goes into the text that had the focus before the dialog; Cancel writes nothing.</summary>
    <Fact>
    Public Sub InsertDate_IntoTheText()
        OpenEntry()
        Editor.Focus()
        Editor.Select(0, 0)
        Answer("frmInsertDate", Sub(frm)
                                    Find(Of MonthCalendar)(frm, "MonthCalendar1").SetDate(New Date(2024, 3, 5))
                                    Press(frm, "cmdAcceptDate")
                                End Sub)
        Execute(clsMain.MNU_INSERT_DATE_ID)
        Assert.StartsWith(New Date(2024, 3, 5).ToShortDateString(), Editor.Text)
        ' the dialog closed without a date writes nothing over the selection
        Editor.Focus()
        SelectText("alpha")
        Answer("frmInsertDate", Sub(frm) frm.Close())
        Execute(clsMain.MNU_INSERT_DATE_ID)
        Assert.Contains("alpha", Editor.Text)
    End Sub

    ''' <summary>A 2 x 3 table, text typed into its first cell, a row added below and a column to the right with
    ''' the caret kept in its cell, saved as an RTF table; then the caret's column deleted, the middle row clicked and
    ''' deleted leave one copy of each row, and a click in it and Delete Table remove the whole table.</summary>
    <Fact>
    Public Sub Table_CreatedAndSaved()
        OpenEntry()
        Editor.Select(Editor.Text.Length, 0)
        Answer("frmCreateNewTable", Sub(frm)
                                        Find(Of NumericUpDown)(frm, "numRowCount").Value = 2
                                        Find(Of NumericUpDown)(frm, "numColumCount").Value = 3
                                        Press(frm, "cmdOK")
                                    End Sub)
        Execute(clsMain.MNU_TABLE_INSERT_TABLE_ID)
        Assert.Equal(1, Editor.Tables.Count)
        Editor.Selection.Text = "typed"
        Dim iCaret As Integer = Editor.Selection.Start
        Execute(clsMain.MNU_TABLE_INSERT_ROWS_BELOW_ID)
        Execute(clsMain.MNU_TABLE_INSERT_COLUMS_RIGHT_ID)
        Assert.Equal(iCaret, Editor.Selection.Start)
        Dim sRtf As String = SavedRtf()
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(sRtf, "\\row\b").Count)
        Assert.Equal(12, System.Text.RegularExpressions.Regex.Matches(sRtf, "\\cellx").Count)
        Assert.Matches("\\intbl\s*typed\\cell", sRtf)
        Execute(clsMain.MNU_TABLE_DELETE_COLUMN_ID)
        Assert.DoesNotContain("typed", Editor.Text)
        Dim Box As RichTextBox = Editor.Controls.OfType(Of RichTextBox)().Single()
        Dim ClickMiddleRow = Sub() Raise(Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, Box.GetPositionFromCharIndex(Box.Text.IndexOf(vbLf, Box.Text.IndexOf("gamma") + 6) + 1).Y + 2, 0))
        ClickMiddleRow()
        Execute(clsMain.MNU_TABLE_DELETE_ROW_ID)
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(SavedRtf(), "\\row\b").Count)
        SelectText("alpha beta gamma")
        ClickMiddleRow()
        Execute(clsMain.MNU_TABLE_DELETE_TABLE_ID)
        Assert.DoesNotContain("\trowd", SavedRtf())
    End Sub

    ''' <summary>A right click in the text opens the editor's menu; its entries do the commands.</summary>
    <Fact>
    Public Sub ContextMenu_DoesItsCommands()
        OpenEntry()
        SelectText("gamma")
        Raise(frmMain, "TextControl1_MouseClick", Editor, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Dim Bars As Object = GetField(Of Object)(frmMain, "_AxCommandBars_frmMain")
        Bars.Item(Bars.Count).FindControl(Id:=clsMain.MNU_FORMAT_BOLD_ID).Execute()
        DoEvents(100)
        Assert.True(Editor.Selection.Bold)
        Assert.True(Changed())
    End Sub

    ''' <summary>Preview and print without a printer change nothing; landscape page setup is saved.</summary>
    <Fact>
    Public Sub PageSetupPreviewPrint()
        OpenEntry()
        Dim Mode As TXTextControl.ViewMode = Editor.ViewMode
        Execute(clsMain.MNU_FILE_PRINT_ID)
        Answer("InputBox", Sub(frm) frm.Close())
        Execute(clsMain.MNU_FILE_PRINT_PREVIEW_ID)
        Assert.Equal(Mode, Editor.ViewMode)
        Assert.False(Changed())
        Answer("frmPageSetup", Sub(frm)
                                   Find(Of RadioButton)(frm, "optLandscape").Checked = True
                                   Press(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_FILE_PAGESETUP_ID)
        Assert.True(Changed())
        Assert.True(Editor.PageSize.Width > Editor.PageSize.Height)
        Assert.Matches("\\paperw1[5-9]\d\d\d\\paperh1[01]\d\d\d", SavedRtf())
    End Sub

    ''' <summary>A style of the document chosen in the styles dialog with the caret in a paragraph applies its
    ''' attributes to the paragraph, so does one made there (New); the style combo lists the styles.</summary>
    <Fact>
    Public Sub FormattingStyle_ChosenAndListed()
        OpenEntry("{\stylesheet{\s0 Normal;}{\s1\b\i\fs28 Heading;}}alpha beta gamma\par delta")
        Editor.Select(8, 0)
        Dim sStyle As String = ""
        Answer("InputBox", Sub(frm)
                               Dim List As ListBox = AllControls(frm).OfType(Of ListBox)().First()
                               List.SelectedIndex = List.Items.Count - 1
                               sStyle = CStr(List.SelectedItem)
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                           End Sub)
        Execute(clsMain.MNU_FORMAT_STYLE_ID)
        Assert.Equal("Heading", sStyle)
        Assert.Equal(8, Editor.Selection.Start)
        SelectText("alpha")
        Assert.Equal(sStyle, Editor.Selection.FormattingStyle)
        Assert.True(Editor.Selection.Bold And Editor.Selection.Italic)
        Assert.Equal(280, Editor.Selection.FontSize)
        SelectText("delta")
        Answer("InputBox", Sub(frm)
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.Text = "New").PerformClick()
                               CType(AllControls(frm).OfType(Of PropertyGrid)().First().SelectedObject, TXTextControl.ParagraphStyle).Underline = TXTextControl.FontUnderlineStyle.Single
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                           End Sub)
        Execute(clsMain.MNU_FORMAT_STYLE_ID)
        Assert.Equal(TXTextControl.FontUnderlineStyle.Single, Editor.Selection.Underline)
        Dim sRtf As String = SavedRtf()
        Assert.Contains("Heading;", sRtf)
        Assert.Matches("\\s101\\ul\\f\d+\\fs\d+ Style 3;", sRtf)
        Assert.True(GetField(Of Object)(MainWindow, "m_cboStyles").ListCount > 0)
    End Sub

    ''' <summary>A picture chosen in the file dialog is inserted at the end of the text (a change of the entry) and
    ''' saved as a file beside the entry; it is there again when the entry is opened again.</summary>
    <Fact>
    Public Sub InsertPicture_SavedAsFile()
        OpenEntry()
        Using Bmp As New Bitmap(20, 10)
            Bmp.Save(Path.Combine(m_sFolder, "dot.png"), Imaging.ImageFormat.Png)
        End Using
        ' the dialog starts in the test folder (Mono's default, ~/Desktop, does not exist here)
        GetField(Of OpenFileDialog)(frmMain, "_OpenFileDialogGraphic").InitialDirectory = m_sFolder
        Editor.Select(Editor.Text.Length, 0)
        Answer("InputBox", Sub(frm)
                               DoEvents(500)
                               AllControls(frm).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path.Combine(m_sFolder, "dot.png")
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                           End Sub)
        Execute(clsMain.MNU_INSERT_GRAPHIC_ID)
        Assert.Equal(1, Editor.Images.Cast(Of Object)().Count())
        Assert.True(Changed())
        Assert.Contains("INCLUDEPICTURE", SavedRtf())
        Assert.NotEmpty(Directory.GetFiles(m_sFolder, m_guidEntry.ToString() & "_1.png", SearchOption.AllDirectories))
        ClickNode("Note")
        Assert.Equal(1, Editor.Images.Cast(Of Object)().Count())
    End Sub

    ''' <summary>Insert text frame, then press, drag and release draws a frame; the text typed into it is
    ''' saved and read again with it.</summary>
    <Fact>
    Public Sub TextFrame_DrawnWithTheMouse()
        OpenEntry()
        Execute(clsMain.MNU_INSERT_TEXTFRAME_ID)
        Raise(frmMain, "TextControl1_MouseDown", Editor, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(frmMain, "TextControl1_MouseMove", Editor, New MouseEventArgs(MouseButtons.Left, 0, 110, 60, 0))
        Raise(frmMain, "TextControl1_MouseUp", Editor, New MouseEventArgs(MouseButtons.Left, 1, 110, 60, 0))
        Dim Frames As IList = GetField(Of IList)(Editor.TextFrames, "Items")
        Assert.Equal(1, Frames.Count)
        Assert.Equal(New Size(1500, 750), CType(Frames(0), TXTextControl.TextFrame).Size)
        Assert.True(Changed())
        Assert.False(GetField(Of Boolean)(frmMain, "m_bInsertTextFrame"))
        AllControls(Editor).OfType(Of TextBox)().Single().Text = "in the frame"
        Assert.Contains("{\shptxt in the frame}", SavedRtf())
        ClickNode("Note")
        Assert.Equal(New Size(1500, 750), CType(Frames(0), TXTextControl.TextFrame).Size)
        Assert.Equal("in the frame", AllControls(Editor).OfType(Of TextBox)().Single().Text)
    End Sub

#End Region

#Region "Rules"

    ''' <summary>Bigger/smaller font needs a selection; with none the size stays.</summary>
    <Fact>
    Public Sub FontBigger_WithoutSelection_DoesNothing()
        OpenEntry()
        Editor.Select(2, 0)
        Dim iSize As Integer = Editor.Selection.FontSize
        Execute(clsMain.MNU_FORMAT_FONT_BIGGER_ID)
        Assert.Equal(iSize, Editor.Selection.FontSize)
        Assert.False(Changed())
    End Sub

    ''' <summary>A cancelled date, table or target changes nothing.</summary>
    <Fact>
    Public Sub CancelledDialogs_ChangeNothing()
        OpenEntry()
        Answer("frmCreateNewTable", Sub(frm) Press(frm, "cmdCancel"))
        Execute(clsMain.MNU_TABLE_INSERT_TABLE_ID)
        Answer("frmTargetInsert", Sub(frm) Press(frm, "cmdCancel"))
        Execute(clsMain.MNU_INSERT_TARGET_ID)
        Assert.Equal(0, Editor.Tables.Count)
        Assert.Equal(0, Editor.DocumentTargets.Cast(Of Object)().Count())
        Assert.Equal("alpha beta gamma", Editor.Text)
        Assert.False(Changed())
    End Sub

    ''' <summary>Header commands in normal view ask first; No keeps the view and adds no header.</summary>
    <Fact>
    Public Sub HeaderInNormalView_No_KeepsTheView()
        OpenEntry()
        Execute(clsMain.MNU_VIEW_VIEWMODE_NORMAL_ID)
        AnswerMessage("No")
        Execute(clsMain.MNU_INSERT_HEADERANDFOOTER_INSERT_STANDARD_ID)
        Assert.Contains(Answered, Function(s) s.StartsWith("MsgBox"))
        Assert.Equal(TXTextControl.ViewMode.Normal, Editor.ViewMode)
        Assert.DoesNotContain("\header", SavedRtf())
    End Sub

#End Region

End Class
