Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Dialog of clsPageSetup. Sizes are in 1/100 inch as the editor keeps them; the margins are
    ''' shown in centimetres.
    ''' </summary>
    Public Class frmPageSetup

#Region "members"
        ''' <summary>
        ''' Logger and language texts come from shared instances fetched in the constructor.
        ''' </summary>
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' Page size in 1/100 inch as the caller passed it. Only cmdOK_Click replaces it, so after
        ''' Cancel the PageSize property returns the value given to the constructor.
        ''' </summary>
        Private m_PageSize As System.Drawing.Size
        ''' <summary>
        ''' Margins in 1/100 inch. Like m_PageSize, they are replaced only when OK is pressed.
        ''' </summary>
        Private m_PageMargins As TXTextControl.PageMargins
#End Region

#Region "const"
        ''' <summary>
        ''' Text IDs in the language file under this form's name. ID 12 is the caption of the extra
        ''' custom entry in the paper list.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_PAPERSIZE As Short = 1
        Const i_gbx_ORIENTATION As Short = 2
        Const i_opt_PORTRAIT As Short = 3
        Const i_opt_LANDSCAPE As Short = 4
        Const i_gbx_MARGINS As Short = 5
        Const i_lbl_LEFT As Short = 6
        Const i_lbl_RIGHT As Short = 7
        Const i_lbl_TOP As Short = 8
        Const i_lbl_BOTTOM As Short = 9
        Const i_cmd_OK As Short = 10
        Const i_cmd_CANCEL As Short = 11
        Const i_txt_CUSTOM As Short = 12

        'Paper sizes in 1/100 inch (portrait)
        Private ReadOnly PAPER_NAMES As String() = {"A4", "A5", "Letter", "Legal"}
        ''' <summary>
        ''' Indexed in step with PAPER_NAMES, so a combo index below PAPER_SIZES.Length means a
        ''' standard size. Each size is stored portrait, with the width not above the height.
        ''' </summary>
        Private ReadOnly PAPER_SIZES As System.Drawing.Size() = {New System.Drawing.Size(827, 1169), New System.Drawing.Size(583, 827), _
                                                               New System.Drawing.Size(850, 1100), New System.Drawing.Size(850, 1400)}
        ''' <summary>
        ''' One 1/100 inch is 0.0254 cm, since an inch is 2.54 cm.
        ''' </summary>
        Private Const CM_PER_HUNDREDTH_INCH As Decimal = 0.0254D
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The fields must be set before FormLoad, which reads them to fill the controls.
        ''' </summary>
        Public Sub New(ByVal PageSize As System.Drawing.Size, ByVal PageMargins As TXTextControl.PageMargins)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_PageSize = PageSize
            m_PageMargins = PageMargins

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property PageSize() As System.Drawing.Size
            Get
                Return m_PageSize
            End Get
        End Property

        Public ReadOnly Property PageMargins() As TXTextControl.PageMargins
            Get
                Return m_PageMargins
            End Get
        End Property
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblPaperSize.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PAPERSIZE)
                Me.gbxOrientation.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_ORIENTATION)
                Me.optPortrait.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_PORTRAIT)
                Me.optLandscape.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_LANDSCAPE)
                Me.gbxMargins.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_MARGINS)
                Me.lblLeft.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_LEFT)
                Me.lblRight.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_RIGHT)
                Me.lblTop.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TOP)
                Me.lblBottom.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_BOTTOM)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)

                'Paper size: a known size in either orientation, else the document's own size
                cboPaperSize.Items.Clear()
                cboPaperSize.Items.AddRange(PAPER_NAMES)
                ' Sorting the two sides lets a landscape page match its portrait entry. For
                ' example, 1169 x 827 gives 827 x 1169, which matches index 0.
                Dim iPortraitW As Integer = Math.Min(m_PageSize.Width, m_PageSize.Height)
                Dim iPortraitH As Integer = Math.Max(m_PageSize.Width, m_PageSize.Height)
                For i As Integer = 0 To PAPER_SIZES.Length - 1
                    If PAPER_SIZES(i).Width = iPortraitW And PAPER_SIZES(i).Height = iPortraitH Then cboPaperSize.SelectedIndex = i
                Next
                If cboPaperSize.SelectedIndex < 0 Then
                    ' Items.Add returns the new index. The custom entry goes after the four names,
                    ' at index 4, which cmdOK_Click treats as "keep the current size".
                    cboPaperSize.SelectedIndex = cboPaperSize.Items.Add(m_ILanguages.GetLanguageText(Me.Name, i_txt_CUSTOM))
                End If
                ' A square page counts as portrait.
                optLandscape.Checked = m_PageSize.Width > m_PageSize.Height
                optPortrait.Checked = Not optLandscape.Checked

                ' Each margin is shown rounded to 0.1 cm. For example, 100 (one inch) becomes 2.54
                ' and shows as 2.5.
                nudLeft.Value = ToCm(m_PageMargins.Left)
                nudRight.Value = ToCm(m_PageMargins.Right)
                nudTop.Value = ToCm(m_PageMargins.Top)
                nudBottom.Value = ToCm(m_PageMargins.Bottom)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        ''' <summary>
        ''' All four margins are clamped to nudLeft's Minimum and Maximum, because assigning a value
        ''' outside a NumericUpDown's range throws.
        ''' </summary>
        Private Function ToCm(ByVal dHundredthInch As Double) As Decimal
            Return Math.Max(nudLeft.Minimum, Math.Min(nudLeft.Maximum, Math.Round(CDec(dHundredthInch) * CM_PER_HUNDREDTH_INCH, 1)))
        End Function

        ''' <summary>
        ''' Inverse of ToCm, rounded to whole 1/100 inch. For example, 2.5 cm gives 98.43, stored as
        ''' 98, so a margin opened as 100 and left untouched comes back as 98.
        ''' </summary>
        Private Function FromCm(ByVal dCm As Decimal) As Double
            Return Math.Round(dCm / CM_PER_HUNDREDTH_INCH)
        End Function
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                Dim NewSize As System.Drawing.Size = m_PageSize
                ' No selection, or the custom entry, fails this test and keeps the current size.
                ' Only the orientation below is then applied.
                If cboPaperSize.SelectedIndex >= 0 And cboPaperSize.SelectedIndex < PAPER_SIZES.Length Then
                    NewSize = PAPER_SIZES(cboPaperSize.SelectedIndex)
                End If
                ' The checked orientation decides which side becomes the width. For example, a
                ' custom 900 x 600 with Portrait checked becomes 600 x 900.
                Dim iShort As Integer = Math.Min(NewSize.Width, NewSize.Height)
                Dim iLong As Integer = Math.Max(NewSize.Width, NewSize.Height)
                If optLandscape.Checked Then
                    m_PageSize = New System.Drawing.Size(iLong, iShort)
                Else
                    m_PageSize = New System.Drawing.Size(iShort, iLong)
                End If

                ' A new margins object is filled from the spin boxes, each converted from
                ' centimetres back to 1/100 inch.
                m_PageMargins = New TXTextControl.PageMargins
                m_PageMargins.Left = FromCm(nudLeft.Value)
                m_PageMargins.Right = FromCm(nudRight.Value)
                m_PageMargins.Top = FromCm(nudTop.Value)
                m_PageMargins.Bottom = FromCm(nudBottom.Value)
                ' Setting DialogResult closes the modal dialog. If a step above throws, the error
                ' is logged and no result is set.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' The properties keep the values given to the constructor.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
