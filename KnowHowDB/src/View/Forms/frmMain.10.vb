#Region " Imports "

Imports KnowHowDB.DB.Common
Imports KnowHowDB.View.Interface

Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

#End Region
Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain, I_frmMain_MenueClicks, I_frmMain_MenueVisibility
#Region "Variables"

    '// ****
    '// * Declaration of the system variables
    '// ****

    ' For the textframe
    ' **
    ' * Variables for TextControl text format
    ' **

#End Region
#Region "TextControl methods"

#Region "RTF Functions"

    Private Sub ShowFontDialog()
        ' *************************************************************************
        ' * Displays the font dialog.
        ' *************************************************************************
        Try
            ' Show the font dialog
            Me.TextControl1.FontDialog()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowFontDialog", "", True, m_ILogError, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Serialises the control's document as RTF into the ByRef sDivers and returns True. False
    ''' comes either from a missing image folder, with sDivers untouched, or from a logged
    ''' exception.
    ''' </summary>
    Private Function GetTextControlText(ByRef sDivers As String, ByRef TextControl As TXTextControl.TextControl) As Boolean
        Try
            Dim oSave As New TXTextControl.SaveSettings
            Dim sImagePathLib As String = ""
            Dim sImagePathWork As String = ""

            ' Page size and margins are stored with the RTF so the page layout survives a reload.
            oSave.PageMargins = TextControl.PageMargins
            oSave.PageSize = TextControl.PageSize
            ' Both folder variables start from the same setting, TS_System_ImagePath.
            sImagePathLib = m_IDBSystem.DBInformation.TS_System_ImagePath
            sImagePathWork = m_IDBSystem.DBInformation.TS_System_ImagePath

            ' Check if we have a picture inside the TextControl
            If TextControl.Images.Count > 0 Then
                ' Check if we have a picture added
                Dim bImageAdded As Boolean = False
                Dim oImage As TXTextControl.Image

                ' Only images with SaveMode Extract are written out as separate files, so only
                ' they need the image folder. If there are none, the folders are not checked at
                ' all.
                For Each oImage In TextControl.Images
                    If oImage.SaveMode = TXTextControl.ImageSaveMode.Extract Then
                        bImageAdded = True
                        Exit For
                    End If
                Next

                If bImageAdded Then
                    If sImagePathLib = sImagePathWork Then
                        ' The message is this form's language text with ID 71 followed by the
                        ' folder, and the save is abandoned before anything is written.
                        If Not System.IO.Directory.Exists(sImagePathLib) Or Not System.IO.Directory.Exists(sImagePathLib) Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 71) & ": " & sImagePathLib, vbCritical, "KnowHowDB")
                            Return False
                        End If
                    Else
                        If Not System.IO.Directory.Exists(sImagePathLib) Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 71) & ": " & sImagePathLib, vbCritical, "KnowHowDB")
                            Return False
                        End If

                        If Not System.IO.Directory.Exists(sImagePathWork) Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 71) & ": " & sImagePathWork, vbCritical, "KnowHowDB")
                            Return False
                        End If
                    End If
                End If
            End If

            ' After the check, an empty setting or a lone backslash becomes the program's start
            ' folder, the same fallback the link pane uses for link paths.
            If sImagePathLib = "" Or sImagePathLib = "\" Then
                sImagePathLib = Application.StartupPath
            End If

            If sImagePathWork = "" Or sImagePathWork = "\" Then
                sImagePathWork = Application.StartupPath
            End If

            ' A trailing backslash is added so the record ID can be appended directly.
            If Not sImagePathLib.EndsWith("\") Then sImagePathLib &= "\"
            If Not sImagePathWork.EndsWith("\") Then sImagePathWork &= "\"

            ' Extracted images go into a subfolder named after the active record's ID, for example
            ' "C:\Img\" plus the ID and "\". This requires IDBData.ActiveRecord to be set when
            ' saving.
            oSave.ImageSavePath = sImagePathLib & m_IDBData.ActiveRecord.RecordID.ToString & "\"
            oSave.DocumentBasePath = sImagePathWork
            ' Writes the RTF into the ByRef string using the settings assembled above.
            TextControl.Save(sDivers, TXTextControl.StringStreamType.RichTextFormat, oSave)

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetTextControlText", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function
    Private Sub PasteOnlyAsText()
        Try
            ' Only plain text is taken from the clipboard, so formatting and images in it are
            ' dropped and the pasted text takes the format at the cursor.
            Dim iData As IDataObject = Clipboard.GetDataObject()

            ' Check for Text.
            If iData.GetDataPresent(DataFormats.Text) Then
                ' Setting Selection.Text replaces the current selection, or inserts at the cursor
                ' when nothing is selected. Without text on the clipboard nothing happens.
                TextControl1.Selection.Text = CType(iData.GetData(DataFormats.Text), String)
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "PasteOnlyAsText", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub GetTextFormat()
        Try
            ' Copies the selection's format into the m_ fields, which SetTextFormat later writes
            ' onto another selection. m_bFontAvail marks that a captured format is waiting.
            m_bFontAvail = True
            m_sFontName = TextControl1.Selection.FontName
            m_iFontSize = TextControl1.Selection.FontSize
            m_cFontColor = TextControl1.Selection.ForeColor
            m_sFormattingStyle = TextControl1.Selection.FormattingStyle
            m_FontUnderlineStyle = TextControl1.Selection.Underline
            m_bFontBold = TextControl1.Selection.Bold
            m_bFontItalic = TextControl1.Selection.Italic
            m_bFontStrikeout = TextControl1.Selection.Strikeout
            m_FontListFormat = TextControl1.Selection.ListFormat
            m_FontParagraphFormat = TextControl1.Selection.ParagraphFormat
            m_cFontTextBackColor = TextControl1.Selection.TextBackColor
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetTextFormat", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub SetTextFormat()
        Try
            ' The captured format is consumed here: clearing m_bFontAvail means one capture is
            ' applied once.
            m_bFontAvail = False
            ' The formatting style is set first, so the font, colour and emphasis written after it
            ' are the values left on the selection.
            TextControl1.Selection.FormattingStyle = m_sFormattingStyle
            TextControl1.Selection.FontName = m_sFontName
            TextControl1.Selection.FontSize = m_iFontSize
            TextControl1.Selection.ForeColor = m_cFontColor
            TextControl1.Selection.Underline = m_FontUnderlineStyle
            TextControl1.Selection.Bold = m_bFontBold
            TextControl1.Selection.Italic = m_bFontItalic
            TextControl1.Selection.Strikeout = m_bFontStrikeout
            TextControl1.Selection.ListFormat = m_FontListFormat
            TextControl1.Selection.ParagraphFormat = m_FontParagraphFormat
            ' Marks the open record as changed, because the text's format was altered.
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetTextFormat", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region
#Region "Finding Functions"

    Private Sub TextControlFind()
        Try
            ' frmFind gets mode 0 here and mode 1 in TextControlReplace. Both work directly on
            ' TextControl1 and are shown modeless, so the user can keep editing while the dialog
            ' is open.
            Dim frm As New frmFind(0, TextControl1)

            frm.Show()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControlFind", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub TextControlReplace()
        Try
            Dim frm As New frmFind(1, TextControl1)

            frm.Show()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControlFind", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region
#Region "StyleToolbar"

    Private Sub FillStylesInToolbarComboBox()
        ' *************************************************************************
        ' * Fills the style toolbar combobox with all available stylenames.
        ' *************************************************************************
        Try
            ' The combobox is emptied first so repeated calls do not add duplicates. Paragraph
            ' styles are listed before inline styles, both by name only.
            m_I_mdiMain_Menue.ClearStyleInCombobox()

            ' Add all styles
            For Each lstyle As TXTextControl.FormattingStyle In TextControl1.ParagraphStyles
                m_I_mdiMain_Menue.AddStyleInCombobox(lstyle.Name, Nothing)
            Next

            For Each lstyle As TXTextControl.InlineStyle In TextControl1.InlineStyles
                m_I_mdiMain_Menue.AddStyleInCombobox(lstyle.Name, Nothing)
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillStylesInToolbarComboBox", "", True, m_ILogError, ex)
        End Try
    End Sub


#End Region

#End Region
#Region "Tablefunctions"

    Private Sub CreateNewTable()
        Try
            ' The dialog fills this dictionary. On OK it must hold "RowCount" and "ColumnCount";
            ' otherwise the lookup throws and ends in the log with no table added.
            Dim dTableSizes As New Dictionary(Of String, Integer)
            Dim frm As New frmCreateNewTable(dTableSizes)

            Select Case frm.ShowDialog
                Case System.Windows.Forms.DialogResult.OK
                    ' Adds a table with the chosen numbers of rows and columns; Cancel does
                    ' nothing.
                    TextControl1.Tables.Add(dTableSizes("RowCount"), dTableSizes("ColumnCount"))
                Case System.Windows.Forms.DialogResult.Cancel
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "CreateNewTable", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub InsertColumn(ByVal bRight As Boolean)
        ' *************************************************************************
        ' * Inserts a column at the active cursor position.
        ' *************************************************************************
        Try
            ' GetItem without arguments yields the table at the current input position, or Nothing
            ' when the cursor is outside a table, in which case nothing happens.
            Dim oTable As TXTextControl.Table = TextControl1.Tables.GetItem()

            If Not IsNothing(oTable) Then
                ' False inserts the new column to the left of the current one, True to the right.
                Select Case bRight
                    Case False
                        oTable.Columns.Add(TXTextControl.TableAddPosition.Before)
                    Case True
                        oTable.Columns.Add(TXTextControl.TableAddPosition.After)
                End Select
                ' Refresh redraws the control so the new column shows at once.
                TextControl1.Refresh()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertColumn", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub InsertRow(ByVal bAbove As Boolean)
        ' *************************************************************************
        ' * Inserts a row at the active cursor position.
        ' *************************************************************************
        Try
            Dim oTable As TXTextControl.Table = TextControl1.Tables.GetItem()

            If Not IsNothing(oTable) Then
                ' False adds one row below the current row, True one row above.
                Select Case bAbove
                    Case False
                        oTable.Rows.Add(TXTextControl.TableAddPosition.After, 1)
                    Case True
                        oTable.Rows.Add(TXTextControl.TableAddPosition.Before, 1)
                End Select
                TextControl1.Refresh()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertRow", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub DeleteTable()
        ' *************************************************************************
        ' * Delete a table at the active cursor position.
        ' *************************************************************************
        Try
            Dim oTable As TXTextControl.Table = TextControl1.Tables.GetItem()

            If Not IsNothing(oTable) Then
                ' Selecting the whole table first makes Rows.Remove take every row, which removes
                ' the table itself.
                oTable.Select()
                oTable.Rows.Remove()

                ' Refresh
                TextControl1.Refresh()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "DeleteTable", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub DeleteColumnRow(ByVal bColumn As Boolean)
        ' *************************************************************************
        ' * Deletes a column or row in the table at the active cursor position.
        ' *************************************************************************
        Try
            Dim oTable As TXTextControl.Table = TextControl1.Tables.GetItem()

            If Not IsNothing(oTable) Then
                ' Removes the current row (False) or column (True) of the table at the cursor.
                ' Unlike the insert methods, no Refresh follows.
                Select Case bColumn
                    Case False
                        oTable.Rows.Remove()
                    Case True
                        oTable.Columns.Remove()
                End Select
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "DeleteColumnRow", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub EditTable()
        ' *************************************************************************
        ' * Edit the active table.
        ' *************************************************************************
        Try
            Dim oTable As TXTextControl.Table = TextControl1.Tables.GetItem()

            ' The format dialog opens only when the cursor is inside a table.
            If Not IsNothing(oTable) Then
                TextControl1.TableFormatDialog()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "EditTable", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub AutofitTable()
        Dim iColSize() As Int32
        Dim oCell As TXTextControl.TableCell
        Dim iLength As Int32
        Dim iPosition As Int32

        Try
            ' Nothing is done outside a table, or for a table that contains nested tables.
            If TextControl1.Tables.GetItem Is Nothing Then Exit Sub
            If TextControl1.Tables.GetItem.NestedTables.Count > 0 Then Exit Sub
            ' One width slot per column, with index 0 for column 1.
            ReDim iColSize(TextControl1.Tables.GetItem.Columns.Count - 1)

            ' For each cell, every character position is looked up in Lines, which yields the line
            ' holding that character. The widest text among those lines becomes the cell's width;
            ' a line of several characters is checked once per character, which gives the same
            ' maximum.
            For Each oCell In TextControl1.Tables.GetItem.Cells
                iLength = 0

                For iPosition = oCell.Start To oCell.Start + oCell.Length - 1
                    If TextControl1.Lines.GetItem(iPosition).TextBounds.Width > iLength Then
                        iLength = TextControl1.Lines.GetItem(iPosition).TextBounds.Width
                    End If
                Next iPosition

                ' Each column keeps its widest cell width. oCell.Column counts from 1, hence the
                ' minus one.
                If iLength > iColSize.GetValue(oCell.Column - 1) Then
                    iColSize.SetValue(iLength, oCell.Column - 1)
                End If
            Next oCell

            ' Each column is then resized to its widest content.
            ResizeTable(iColSize, TextControl1.Tables.GetItem)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AutofitTable", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub ResizeTable(ByVal colSize() As Int32, ByVal table As TXTextControl.Table)
        Dim i As Int32
        Dim j As Int32
        Dim iNumberOfColumns As Int32

        Try
            iNumberOfColumns = table.Columns.Count

            ' i walks the one-based table columns while j walks the zero-based array from 0, so
            ' column 1 reads colSize(0).
            For i = 1 To iNumberOfColumns
                ' A zero width, as from a column of empty cells, keeps the current width. Any
                ' other width gets 200 added, so a widest line of 1500 gives 1700.
                If colSize.GetValue(j) = 0 Then
                    ' do nothing -> keep width
                Else
                    ' resize the column
                    table.Columns.GetItem(i).Width = CInt(colSize.GetValue(j) + 200)
                End If

                j += 1
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ResizeTable", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region
#Region "Linkfunctions"

    Private Sub InsertHyperlink()
        Try
            ' frmHyperlinks works directly on TextControl1. Afterwards all links are recoloured,
            ' so a new link shows blue and underlined.
            Dim frm As New frmHyperlinks(TextControl1)

            frm.ShowDialog()
            HighlightHyperlinks(TextControl1)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertHyperlink", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub InsertTarget()
        ' *************************************************************************
        ' * Inserts a target bookmark at the active cursor position.
        ' *************************************************************************
        Try
            Dim dTargetName As New Dictionary(Of String, String)

            ' The dialog reads and writes the name through the key "TargetName", preset to "".
            dTargetName.Add("TargetName", "")

            Dim frm As New frmTargetInsert(dTargetName)

            Select Case frm.ShowDialog
                Case System.Windows.Forms.DialogResult.OK
                    ' On OK a bookmark with the entered name is added; document links reach it
                    ' through TextControl1_DocumentLinkClicked.
                    Dim myDocumentTarget As New TXTextControl.DocumentTarget(dTargetName("TargetName"))
                    TextControl1.DocumentTargets.Add(myDocumentTarget)
                Case System.Windows.Forms.DialogResult.Cancel
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertTarget", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub EditHyperlink()
        Try
            Dim frm As New frmHyperlinks(TextControl1)

            ' OK, Cancel and Yes all recolour the links, so the display follows whatever the
            ' dialog changed. Any other result skips the recolouring.
            Select Case frm.ShowDialog
                Case System.Windows.Forms.DialogResult.OK
                    HighlightHyperlinks(TextControl1)
                Case System.Windows.Forms.DialogResult.Cancel
                    HighlightHyperlinks(TextControl1)
                Case System.Windows.Forms.DialogResult.Yes
                    HighlightHyperlinks(TextControl1)
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "EditHyperlink", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub EditTarget()
        ' *************************************************************************
        ' * Edit a target bookmark.
        ' *************************************************************************
        Try
            Dim frm As New frmTargetEdit(TextControl1)

            frm.ShowDialog()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "EditTarget", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub HighlightHyperlinks(ByVal tx As TXTextControl.TextControl, Optional ByVal Highlight As Boolean = True)
        ' *************************************************************************
        ' * Highlights all hyperlinks that exist in the document.
        ' *************************************************************************
        Dim iLength As Int32
        Dim iStart As Int32

        Try
            ' The selection is saved because ShowLink moves it over each link. Restoring it at the
            ' end leaves the user's cursor and selection unchanged.
            iStart = tx.Selection.Start
            iLength = tx.Selection.Length

            ' Highlight all hyperlinks
            For Each HyperTextLink As TXTextControl.HypertextLink In tx.HypertextLinks
                ShowLink(tx, HyperTextLink, Highlight)
            Next

            ' Highlight all document links
            For Each DocumentLink As TXTextControl.DocumentLink In tx.DocumentLinks
                ShowLink(tx, DocumentLink, Highlight)
            Next

            ' Reset selection
            tx.Selection.Start = iStart
            tx.Selection.Length = iLength
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HighlightHyperlinks", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub ShowLink(ByVal tx As TXTextControl.TextControl, ByVal Link As TXTextControl.TextField, ByVal Highlight As Boolean)
        ' *************************************************************************
        ' * Shows a specific Link
        ' *************************************************************************
        Try
            ' Select link
            tx.Selection.Start = Link.Start - 1
            ' The start above is one lower because Link.Start counts from 1 while Selection.Start
            ' counts from 0, so the selection covers exactly the link's text.
            tx.Selection.Length = Link.Length

            ' The formatting is applied through the selection, so it changes only the link's
            ' characters.
            If Highlight Then
                ' Highlight link
                tx.Selection.ForeColor = Color.Blue
                tx.Selection.Underline = TXTextControl.FontUnderlineStyle.Single
            Else
                ' Show as a text
                tx.Selection.ForeColor = Color.Black
                tx.Selection.Underline = TXTextControl.FontUnderlineStyle.None
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowLink", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub TextControl1_DocumentLinkClicked(ByVal sender As Object, ByVal e As TXTextControl.DocumentLinkEventArgs) Handles TextControl1.DocumentLinkClicked
        ' *************************************************************************
        ' * Scrolls to the target bookmark when a link to a target is clicked
        ' *************************************************************************
        Try
            ' Scrolls to the bookmark that the clicked document link points to.
            e.DocumentLink.DocumentTarget.ScrollTo()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_DocumentLinkClicked", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub TextControl1_HypertextLinkClicked(ByVal sender As Object, ByVal e As TXTextControl.HypertextLinkEventArgs) Handles TextControl1.HypertextLinkClicked
        ' *************************************************************************
        ' * Opens the link target. A leading \\ is removed first.
        ' *************************************************************************
        Try
            ' For example, "\\docs\a.txt" becomes "docs\a.txt": Mid from character 3 for Length
            ' minus 2 characters keeps everything after the two backslashes.
            Dim sLink As String = e.HypertextLink.Target.ToString

            If sLink.StartsWith("\\") Then
                sLink = Mid(sLink, 3, sLink.Length - 2)
            End If
            ' Process.Start hands the target to the shell, which opens it with the program
            ' registered for it. A failure is only logged.
            System.Diagnostics.Process.Start(sLink)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_HypertextLinkClicked", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Function makeUrl(ByVal nStartPosition As Integer, ByVal nEndPosition As Integer) As Boolean
        Try
            ' The range runs from nStartPosition up to but not including nEndPosition, so 10 and
            ' 25 select 15 characters.
            TextControl1.Selection.Start = nStartPosition
            TextControl1.Selection.Length = nEndPosition - nStartPosition
            ' Only text that is not already a hypertext link is converted; otherwise False is
            ' returned and the selection stays as it is.
            If TextControl1.HypertextLinks.GetItem Is Nothing Then
                TextControl1.Selection.ForeColor = Color.Blue
                TextControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.Single

                ' The selected text becomes both the visible text and the target of the new link.
                ' The plain text is then deleted and the link is added in its place. An exception
                ' returns the default False.
                Dim link As New TXTextControl.HypertextLink(TextControl1.Selection.Text, TextControl1.Selection.Text)
                TextControl1.Selection.Text = ""
                TextControl1.HypertextLinks.Add(link)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "makeUrl", "", True, m_ILogError, ex)
        End Try
    End Function

#End Region
#Region "Materiallistfunctions"

    Private Sub InsertTextFrame()
        Try
            ' A toggle: one call turns frame-insert mode on and shows a cross cursor, the next
            ' call turns it off.
            m_bInsertTextFrame = Not m_bInsertTextFrame
            If m_bInsertTextFrame Then
                TextControl1.Cursor = Cursors.Cross
            Else
                TextControl1.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertTextFrame", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub InsertTextFrame_MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' In frame-insert mode, each mouse down adds a new 100 by 100 bordered panel at the
            ' click point as a child control of TextControl1. The mode stays on, so further clicks
            ' add further panels.
            If m_bInsertTextFrame Then
                TextControl1.Cursor = Cursors.Cross

                ' m_pnlTextFramePanel holds only the most recent panel; earlier panels remain in
                ' TextControl1.Controls.
                m_pnlTextFramePanel = New Panel
                m_pnlTextFramePanel.Location = New Point(e.X, e.Y)
                m_pnlTextFramePanel.Size = New Size(100, 100)
                m_pnlTextFramePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                TextControl1.Controls.Add(m_pnlTextFramePanel)
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "InsertTextFrame_MouseDown", "", True, m_ILogError, ex)
        End Try
    End Sub


#End Region

End Class
End Namespace
