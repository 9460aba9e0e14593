' Shows an image file scaled to fit a panel, and acts only while the preview is switched on.
' SetFormActive and SetFormInactive toggle a flag that ShowPicture checks. ShowPicture then checks
' that the file exists and that its extension is supported, loads a copy of the bitmap and passes
' it to FillPicture. FillPicture sizes the picture box to the largest size that keeps the aspect
' ratio inside the panel, then swaps in the new image. Errors are logged through the shared error
' logger instead of being raised to callers.
Imports KnowHowDB.View.Interface

Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmPicturePreview
    Implements I_frmPicturePreview

	Private m_ILogError As ILogError
	Private m_ILanguages As ILanguages

    ''' <summary>
    ''' Gate for ShowPicture: while False, calls leave the picture box untouched. It starts False,
    ''' so nothing is shown until SetFormActive is called, and SetFormInactive clears it again.
    ''' </summary>
    Private m_bFormActive As Boolean

    ' Constructor
    Public Sub New()

        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' Runs after InitializeComponent so the controls already exist when SetLanguageText
        ' refreshes the form.
        Me.FormLoad()

    End Sub

#Region "Form methods"

    Private Sub FormLoad()

        Try

            Me.SetLanguageText()

        Catch ex As Exception
			ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try

    End Sub

    Private Sub SetLanguageText()

        Try

            Me.Refresh()

        Catch ex As Exception
			ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try

    End Sub

    Public Function ShowPicture(ByVal sFilePath As String) As Boolean Implements I_frmPicturePreview.ShowPicture

        Try

            ' Lowercased so that extensions such as .PNG or .Jpg match the lowercase list below. A
            ' path without an extension matches none of them and hides the box.
            Dim sExtension As String = LCase(System.IO.Path.GetExtension(sFilePath))

            If m_bFormActive = True Then

                If System.IO.File.Exists(sFilePath) = True Then

                    If sExtension = ".bmp" Or sExtension = ".emf" Or sExtension = ".exif" Or
                       sExtension = ".bmp" Or sExtension = ".gif" Or sExtension = ".icon" Or
                       sExtension = ".jpeg" Or sExtension = ".memorybmp" Or sExtension = ".png" Or
                       sExtension = ".tiff" Or sExtension = ".tif" Or sExtension = ".jpg" Or
                       sExtension = ".wmf" Then

                        Me.PictureBox1.Visible = True

                        Dim objBitmap As Bitmap
                        ' The file is opened read-only, and both the stream and the decoded source
                        ' are disposed at End Using, so only the copy outlives this block.
                        Using objStream As IO.FileStream = New IO.FileStream(sFilePath, IO.FileMode.Open, IO.FileAccess.Read)
                            Using objSource As Bitmap = New Bitmap(objStream)
                                ' Copied so the shown bitmap does not depend on the closed stream.
                                objBitmap = New Bitmap(objSource)
                            End Using
                        End Using

                        ' The panel's current client size is the bounding box; the picture box is
                        ' resized, while the panel keeps its size.
                        Me.FillPicture(objBitmap, Me.PictureBox1, Me.Panel1.Width, Me.Panel1.Height)

                    Else

                        'Imagestream not ok
                        Me.PictureBox1.Image = Nothing
                        ' Unsupported extensions and missing files both end with an empty, hidden
                        ' picture box.
                        Me.PictureBox1.Visible = False

                    End If
                Else
                    'not exist file

                    Me.PictureBox1.Image = Nothing
                    Me.PictureBox1.Visible = False
                End If
            End If

        Catch ex As Exception
			ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ShowPicture", , True, m_ILogError, ex)
        End Try

    End Function

    ''' <summary>
    ''' Scales the box rather than the bitmap: with StretchImage the image is drawn at whatever size
    ''' the box is given. Only properties of picPictureBox are changed, so the ByRef passing has no
    ''' effect on the caller's reference.
    ''' </summary>
    Private Sub FillPicture(ByVal imgImage As System.Drawing.Image, ByRef picPictureBox As System.Windows.Forms.PictureBox, ByVal dMaxImageWidth As Double, ByVal dMaxImageHeight As Double)

        Try

            Dim dRatioPicPanelX As Double
            Dim dRatioPicPanelY As Double

            Dim dNewImageWidth As Double
            Dim dNewImageHeight As Double

            Dim dOrigImageWidth As Double
            Dim dOrigImageHeight As Double

            Dim dPanelWidth As Double
            Dim dPanelHeight As Double

            dPanelWidth = dMaxImageWidth

            dPanelHeight = dMaxImageHeight

            dOrigImageWidth = imgImage.Width

            dOrigImageHeight = imgImage.Height

            ' Each ratio is how far the image must scale to fill the panel along one axis, and
            ' both sides are multiplied by the smaller one so neither exceeds the panel. For a
            ' 400x300 panel and an 800x400 image, X is 0.5 and Y is 0.75, so the else branch gives
            ' 400x200. For a 200x600 image, X is 2 and Y is 0.5, so the first branch gives
            ' 100x300. Images smaller than the panel are enlarged.
            dRatioPicPanelX = dPanelWidth / dOrigImageWidth
            dRatioPicPanelY = dPanelHeight / dOrigImageHeight

            ' Größerer Anteil wird restlos ausgenutzt, anderer entsprechend
            ' auf Originalseitenverhältnis skaliert.
            If dRatioPicPanelX > dRatioPicPanelY Then

                picPictureBox.Width = CInt(dRatioPicPanelY * dOrigImageWidth)

                picPictureBox.Height = CInt(dRatioPicPanelY * dOrigImageHeight)

            Else

                picPictureBox.Width = CInt(dRatioPicPanelX * dOrigImageWidth)

                picPictureBox.Height = CInt(dRatioPicPanelX * dOrigImageHeight)

            End If

            picPictureBox.SizeMode = PictureBoxSizeMode.StretchImage

            ' The previous image is disposed only after the new one is assigned, and not when it
            ' is the same instance, so the box never holds a disposed image.
            Dim imgOld As System.Drawing.Image = picPictureBox.Image
            picPictureBox.Image = imgImage
            If imgOld IsNot Nothing AndAlso imgOld IsNot imgImage Then
                imgOld.Dispose()
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Clears the flag first so later ShowPicture calls are ignored, then empties and hides the
    ''' box.
    ''' </summary>
    Public Function SetFormInactive() As Boolean Implements I_frmPicturePreview.SetFormInactive

        Try
            Me.m_bFormActive = False
            Me.PictureBox1.Image = Nothing
            Me.PictureBox1.Visible = False
        Catch ex As Exception

			ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetFormInactive", , True, m_ILogError, ex)
        End Try

    End Function

    Public Function SetFormActive() As Boolean Implements I_frmPicturePreview.SetFormActive

        Try

            Me.m_bFormActive = True
            Me.PictureBox1.Visible = True

        Catch ex As Exception

			ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetFormActive", , True, m_ILogError, ex)
        End Try

    End Function

#End Region

End Class
End Namespace
