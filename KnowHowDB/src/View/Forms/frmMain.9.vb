' Part of the main form that restores and records the main list's column layout and drives header,
' footer, page-number, image and text-frame editing in TextControl1. SetColumnOrder reads the
' logged-in user's semicolon-separated order and width strings and applies them to lstList.
' ShowOrder writes an order array back into that same order string, so the two share that user
' property as their exchange format. The header/footer routines share m_ActiveHeaderFooter: the
' HeaderFooterActivated handler and the insert and goto routines set it, the delete routines clear
' it, and the switch and page-number routines act only on what it holds. Every routine catches its
' own exceptions, and most of them pass those exceptions to clsLogError.
Imports KnowHowDB.View.[Interface]
Imports KnowHowDB.DB.Common
Imports TXTextControl
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.DB.Common.clsMain

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Implements Interface Declarations"

    Implements I_frmMain_MenueClicks
    Implements I_frmMain_MenueVisibility
    Implements I_frmMain

#End Region

#Region "Private Member Declaration"


#End Region

#Region "Columns"

#End Region

#Region "Private Member Information"
    ''' <summary>
    ''' Applies the logged-in user's stored column order and widths to lstList. An empty order
    ''' string keeps the identity order 0..9. Any entry that does not convert to Integer throws; the
    ''' exception is caught and logged, and everything after it, including the widths, is skipped.
    ''' </summary>
    Private Sub SetColumnOrder()
        Try
            Dim intArray() As Integer
            Dim AnzColumns As Integer
            Dim col0, col1, col2, col3, col4, col5, col6, col7, col8, col9 As Integer
            Dim _tmp As String() = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}
            Dim _tmp_width As String()
            If (m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Order <> "") Then
                _tmp = Split(m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Order, ";")
            End If
            ' Each guard keeps a short list from indexing past the split array, and positions with
            ' no entry keep the Integer default 0. For example, "2;0;1" gives col0=2, col1=0,
            ' col2=1 and col3..col9=0. The string entries are converted implicitly to Integer.
            If _tmp.GetUpperBound(0) >= 0 Then col0 = _tmp(0)
            If _tmp.GetUpperBound(0) >= 1 Then col1 = _tmp(1)
            If _tmp.GetUpperBound(0) >= 2 Then col2 = _tmp(2)
            If _tmp.GetUpperBound(0) >= 3 Then col3 = _tmp(3)
            If _tmp.GetUpperBound(0) >= 4 Then col4 = _tmp(4)
            If _tmp.GetUpperBound(0) >= 5 Then col5 = _tmp(5)
            If _tmp.GetUpperBound(0) >= 6 Then col6 = _tmp(6)
            If _tmp.GetUpperBound(0) >= 7 Then col7 = _tmp(7)
            If _tmp.GetUpperBound(0) >= 8 Then col8 = _tmp(8)
            If _tmp.GetUpperBound(0) >= 9 Then col9 = _tmp(9)

            ' The array always has ten slots, but the message below reads only the first
            ' AnzColumns of them, because its count argument is lstList.Columns.Count.
            intArray = New Integer() {col0, col1, col2, col3, col4, col5, col6, col7, col8, col9}
            AnzColumns = lstList.Columns.Count
            ' LVM_SETCOLUMNORDERARRAY is the Win32 list-view message that sets the left-to-right
            ' display order of columns. Its wParam is the count and its lParam is the array of
            ' column indexes, so entry n names the column shown at position n. Refresh repaints
            ' the headers in the new order.
            SendMessage(lstList.Handle, _
                LVM_SETCOLUMNORDERARRAY, AnzColumns, intArray)
            lstList.Refresh()

            ' Widths are assigned by their position in the string, not by display order: entry 0
            ' goes to lchRecordID and entry 9 to lchRecordIsDeleted. For example, "80;40" sets
            ' only lchRecordID to 80 and lchRecordType to 40 and leaves the other widths
            ' unchanged.
            If (m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Width <> "") Then
                _tmp_width = Split(m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Width, ";")
                If _tmp_width.GetUpperBound(0) >= 0 Then lchRecordID.Width = _tmp_width(0)
                If _tmp_width.GetUpperBound(0) >= 1 Then lchRecordType.Width = _tmp_width(1)
                If _tmp_width.GetUpperBound(0) >= 2 Then lchTitle.Width = _tmp_width(2)
                If _tmp_width.GetUpperBound(0) >= 3 Then lchShowRecordType.Width = _tmp_width(3)
                If _tmp_width.GetUpperBound(0) >= 4 Then lchFullPath.Width = _tmp_width(4)
                If _tmp_width.GetUpperBound(0) >= 5 Then lchUserName.Width = _tmp_width(5)
                If _tmp_width.GetUpperBound(0) >= 6 Then lchInsertDate.Width = _tmp_width(6)
                If _tmp_width.GetUpperBound(0) >= 7 Then lchModifiedBy.Width = _tmp_width(7)
                If _tmp_width.GetUpperBound(0) >= 8 Then lchModifiedDate.Width = _tmp_width(8)
                If _tmp_width.GetUpperBound(0) >= 9 Then lchRecordIsDeleted.Width = _tmp_width(9)
            End If


        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetColumnOrder", "", True, m_ILogError, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a display-order array into the same semicolon-separated form that SetColumnOrder
    ''' parses and stores it on the logged-in user. Columns(n).Index is the column's position in the
    ''' collection, so each entry is written as the index it was given: {2,0,1} becomes "2;0;1". An
    ''' empty array stores "". An index outside the column collection throws and is logged, and the
    ''' stored order stays unchanged.
    ''' </summary>
    Private Sub ShowOrder(ByVal colOrder() As Integer)
        Dim i As Integer
        Dim listOrder As String
        Try
            listOrder = ""
            For i = 0 To colOrder.Length - 1
                ' The first entry gets no leading separator; each later entry is prefixed with
                ' ";".
                If listOrder = "" Then
                    listOrder = lstList.Columns(colOrder(i)).Index.ToString
                Else
                    listOrder = listOrder & ";" & lstList.Columns(colOrder(i)).Index.ToString
                End If
            Next i

            m_IDBSystem.LogedInUser.TS_User_Design_MainList_Column_Order = listOrder
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowOrder", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "TextControl"

#Region "TextControl-Events"

    ''' <summary>
    ''' Keeps m_ActiveHeaderFooter in step with whichever header or footer the control reports as
    ''' activated, so the switch and page-number routines act on the part the user is editing.
    ''' </summary>
    Private Sub TextControl1_HeaderFooterActivated(ByVal sender As Object, ByVal e As TXTextControl.HeaderFooterEventArgs) Handles TextControl1.HeaderFooterActivated
        Try
            m_ActiveHeaderFooter = e.HeaderFooter
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_HeaderFooterActivated", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Headers and Footers"
    ''' <summary>
    ''' Makes sure the default footer and default header exist for all pages, creating each missing
    ''' one with a localized placeholder text, and ends with the default header active. The footer
    ''' is handled first, so m_ActiveHeaderFooter ends up holding the header. A header or footer
    ''' that already exists keeps its content.
    ''' </summary>
    Private Sub HeaderAndFooterInsertStandard()
        Try
            TextControl1.HeadersAndFooters.Styles = TXTextControl.HeaderFooterStyles.AllPages

            m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter)
            If IsNothing(m_ActiveHeaderFooter) = True Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.DefaultFooter)
                ' The item is fetched again after Add so the field holds the new item, whose
                ' selection text is then set.
                m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter)
                m_ActiveHeaderFooter.Selection.Text = m_ILanguages.GetLanguageText(Me.Name, 65)
            End If
            m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader)
            If IsNothing(m_ActiveHeaderFooter) = True Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.DefaultHeader)
                m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader)
                m_ActiveHeaderFooter.Selection.Text = m_ILanguages.GetLanguageText(Me.Name, 66)
            End If
            ' HeaderAndFooterGotoStandardHeader calls back into this method when the header is
            ' missing. Because the header was just ensured, that call finds it and activates it
            ' without prompting, as long as Add created it.
            If IsNothing(m_ActiveHeaderFooter) = False Then
                m_ActiveHeaderFooter.Activate()

                HeaderAndFooterGotoStandardHeader()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowHeaderAndFooter", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the steps of HeaderAndFooterInsertStandard for the first-page footer and header,
    ''' giving each new one its own localized placeholder. It ends with the first-page header active
    ''' via HeaderAndFooterGotoFirstPageHeader.
    ''' </summary>
    Private Sub HeaderAndFooterInsertFirstPage()
        Try
            TextControl1.HeadersAndFooters.Styles = TXTextControl.HeaderFooterStyles.AllPages

            m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter)
            If IsNothing(m_ActiveHeaderFooter) = True Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstFooter)
                m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter)
                m_ActiveHeaderFooter.Selection.Text = m_ILanguages.GetLanguageText(Me.Name, 67)
            End If
            m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader)
            If IsNothing(m_ActiveHeaderFooter) = True Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstHeader)
                m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader)
                m_ActiveHeaderFooter.Selection.Text = m_ILanguages.GetLanguageText(Me.Name, 68)
            End If
            If IsNothing(m_ActiveHeaderFooter) = False Then
                m_ActiveHeaderFooter.Activate()

                HeaderAndFooterGotoFirstPageHeader()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterInsertFirstPage", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activates the default header when it exists; otherwise it asks the user and, on Yes, creates
    ''' the default header and footer. On No nothing changes except that m_ActiveHeaderFooter is now
    ''' Nothing, which makes HeaderAndFooterSwitch and the page-number routines treat the document
    ''' as having no active part.
    ''' </summary>
    Private Sub HeaderAndFooterGotoStandardHeader()
        Try
            Me.m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader)

            If IsNothing(m_ActiveHeaderFooter) = False Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader).Activate()
            Else
                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 63), MsgBoxStyle.YesNo + MsgBoxStyle.Information, "KnowHowDB") = MsgBoxResult.Yes Then
                    HeaderAndFooterInsertStandard()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterGotoStandardHeader", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of HeaderAndFooterGotoStandardHeader for the default footer. When the footer is
    ''' created through the prompt, the insert routine finishes by activating the default header,
    ''' not the footer.
    ''' </summary>
    Private Sub HeaderAndFooterGotoStandardFooter()
        Try
            Me.m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter)

            If IsNothing(m_ActiveHeaderFooter) = False Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter).Activate()
            Else
                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 64), MsgBoxStyle.YesNo + MsgBoxStyle.Information, "KnowHowDB") = MsgBoxResult.Yes Then
                    HeaderAndFooterInsertStandard()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterGotoStandardFooter", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' First-page counterpart of HeaderAndFooterGotoStandardHeader; on Yes it creates both
    ''' first-page parts through HeaderAndFooterInsertFirstPage.
    ''' </summary>
    Private Sub HeaderAndFooterGotoFirstPageHeader()
        Try
            Me.m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader)

            If IsNothing(m_ActiveHeaderFooter) = False Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader).Activate()
            Else
                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 63), MsgBoxStyle.YesNo + MsgBoxStyle.Information, "KnowHowDB") = MsgBoxResult.Yes Then
                    HeaderAndFooterInsertFirstPage()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterGotoFirstPageHeader", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' First-page counterpart of the footer goto. As with the default pair, creating the parts
    ''' through the prompt leaves the first-page header active.
    ''' </summary>
    Private Sub HeaderAndFooterGotoFirstPageFooter()
        Try
            Me.m_ActiveHeaderFooter = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter)

            If IsNothing(m_ActiveHeaderFooter) = False Then
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter).Activate()
            Else
                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 64), MsgBoxStyle.YesNo + MsgBoxStyle.Information, "KnowHowDB") = MsgBoxResult.Yes Then
                    HeaderAndFooterInsertFirstPage()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterGotoFirstPageFooter", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub HeaderAndFooterDeleteAll()
        Try
            TextControl1.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.All)
            ' Removing parts makes the cached item invalid, so the field is cleared. Afterwards
            ' HeaderAndFooterSwitch prompts to insert the standard pair, and the page-number
            ' routines do nothing until another part is activated.
            Me.m_ActiveHeaderFooter = Nothing

            TextControl1.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterDeleteAll", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub HeaderAndFooterDeleteStandard()
        Try
            TextControl1.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.DefaultHeader)
            TextControl1.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.DefaultFooter)
            Me.m_ActiveHeaderFooter = Nothing

            TextControl1.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterDeleteStandard", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub HeaderAndFooterDeleteFirstPage()
        Try
            TextControl1.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.FirstHeader)
            TextControl1.HeadersAndFooters.Remove(TXTextControl.HeaderFooterType.FirstFooter)
            Me.m_ActiveHeaderFooter = Nothing

            TextControl1.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterDeleteFirstPage", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between the header and footer of the same kind: default header to default footer and
    ''' back, and first-page header to first-page footer and back. When the counterpart does not
    ''' exist nothing happens. The field is not assigned here; it changes only through
    ''' TextControl1_HeaderFooterActivated, if the control reports the activation. With no active
    ''' part, the user is offered the standard pair.
    ''' </summary>
    Private Sub HeaderAndFooterSwitch()
        Try
            If IsNothing(Me.m_ActiveHeaderFooter) = False Then
                If Me.m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.DefaultHeader Then
                    If TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter) Is Nothing = False Then
                        TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultFooter).Activate()
                    End If
                ElseIf Me.m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.DefaultFooter Then
                    If TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader) Is Nothing = False Then
                        TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.DefaultHeader).Activate()
                    End If
                ElseIf Me.m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstHeader Then
                    If TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter) Is Nothing = False Then
                        TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstFooter).Activate()
                    End If
                ElseIf Me.m_ActiveHeaderFooter.Type = TXTextControl.HeaderFooterType.FirstFooter Then
                    If TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader) Is Nothing = False Then
                        TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstHeader).Activate()
                    End If
                End If
            Else
                If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 63), MsgBoxStyle.YesNo + MsgBoxStyle.Information, "KnowHowDB") = MsgBoxResult.Yes Then
                    HeaderAndFooterInsertStandard()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SwitchHeaderAndFooter", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a page-number field, starting at 1, to the active header or footer. It then refreshes
    ''' the shared total-pages text and re-activates the part so editing continues there. It does
    ''' nothing when no part is active.
    ''' </summary>
    Private Sub HeaderAndFooterCurrPage()
        Try
            If IsNothing(Me.m_ActiveHeaderFooter) = False Then
                Dim pageNumberField As PageNumberField

                pageNumberField = New PageNumberField(1, TXTextControl.NumberFormat.INumber)

                With Me.m_ActiveHeaderFooter
                    .PageNumberFields.Add(pageNumberField)
                End With

                ' The flag records that page numbering has been placed; it is set here and in
                ' HeaderAndFooterPages.
                Me.m_bPageNumbersInitialized = True

                HeaderAndFooterUpdatePageNumber()
                m_ActiveHeaderFooter.Activate()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterCurrPage", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds m_tfHeaderAndFooterPages, the text field that shows the total page count, to the active
    ''' part and fills it at once. The same field object is added each time this runs.
    ''' </summary>
    Private Sub HeaderAndFooterPages()
        Try
            If IsNothing(Me.m_ActiveHeaderFooter) = False Then
                With Me.m_ActiveHeaderFooter
                    .TextFields.Add(Me.m_tfHeaderAndFooterPages)
                End With

                Me.m_bPageNumbersInitialized = True

                HeaderAndFooterUpdatePageNumber()
                m_ActiveHeaderFooter.Activate()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterPages", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the control's current page count into the shared text field. The Integer is converted
    ''' implicitly to a string, so a three-page document shows "3". The text changes only when this
    ''' method is called.
    ''' </summary>
    Private Sub HeaderAndFooterUpdatePageNumber()
        Try
            Me.m_tfHeaderAndFooterPages.Text = TextControl1.Pages
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "HeaderAndFooterUpdatePageNumber", "", True, m_ILogError, ex)
        End Try
    End Sub


#End Region

#Region "Images"
    ''' <summary>
    ''' A right-click on an image opens the text-control popup through ShowPopUpTextControl.
    ''' </summary>
    Private Sub TextControl1_ImageRightClicked(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs) Handles TextControl1.ImageRightClicked
        Try
            ShowPopUpTextControl()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_ImageRightClicked", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the image attributes dialog. Cancel leaves the record unchanged; any other result sets
    ''' m_bOpenRecordChanged so the open record counts as modified. Exceptions here are discarded
    ''' without logging.
    ''' </summary>
    Private Sub ShowImageAttributeDialog()
        Try
            If TextControl1.ImageAttributesDialog = DialogResult.Cancel Then
                Exit Sub
            End If


            Me.m_bOpenRecordChanged = True

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "TextFrames"
    ''' <summary>
    ''' A right-click on a text frame opens the same popup as a right-click on an image.
    ''' </summary>
    Private Sub TextControl1_TextFrameRightClicked(ByVal sender As Object, ByVal e As TXTextControl.TextFrameEventArgs) Handles TextControl1.TextFrameRightClicked
        Try
            ShowPopUpTextControl()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_TextFrameRightClicked", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the text-frame attributes dialog. Its result is not checked, and m_bOpenRecordChanged
    ''' is not set here. Exceptions are discarded without logging.
    ''' </summary>
    Private Sub ShowTextFrameAttributeDialog()
        Try
            TextControl1.TextFrameAttributesDialog()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

#Region "ListView"


#End Region

#Region "Language"

#End Region

End Class
End Namespace
