' Shows the available languages by description in a combo box and makes the chosen one the active
' language. A change of the combo text, or any repaint, runs ValueUpdatedInControl: it matches the
' text to a language, writes that ID to ActiveLanguage and SelectedLanguage, reloads the label
' caption and raises ev_ValuesUpdated. Load fills the list and preselects the active language. The
' control has a private constructor, so the one shared instance comes from GetInstance.
Imports System.Windows.Forms
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports System.ComponentModel

Namespace View.Controls
Public Class ctrlLanguageSelection
    Implements ILanguageSelection


#Region "Class-Member"
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    'Objekt basierende ID der Sprache (Eindeutig innerhalb des Objektes)
    Private Const i_lbl_SELECT_LANGUAGE_ID As Integer = 1

    ''' <summary>
    ''' Stores a LanguageID, not the description shown in the combo box.
    ''' </summary>
    Private m_sSelectedLanguage As String
#End Region

#Region "Events"
    Public Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs) Implements ILanguageSelection.ev_ValuesUpdated
#End Region

#Region "Instantiating"

    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

    End Sub

    Private Shared ThisInstance As ctrlLanguageSelection = Nothing
    Public Shared Function GetInstance() As ILanguageSelection
        'Neue Instanz bei erstem Aufruf
        If ThisInstance Is Nothing Then
            ThisInstance = New ctrlLanguageSelection
        End If

        Return ThisInstance

    End Function
#End Region

#Region "Methods"
    Private Sub ctrlLanguageSelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Items appear in the order of AvailableLanguageList.
            For Each l_clsLanguage As clsLanguage In m_ILanguages.AvailableLanguageList
                Me.cboSelectLanguage.Items.Add(l_clsLanguage.LanguageDescription)
            Next

            ' Setting Text to a different value raises TextChanged, so preselecting the active
            ' language also runs ValueUpdatedInControl.
            For Each l_clsLanguage As clsLanguage In m_ILanguages.AvailableLanguageList
                ' If no language matches the active ID, the combo text stays as it was.
                If m_ILanguages.ActiveLanguage.LanguageID = l_clsLanguage.LanguageID Then
                    Me.cboSelectLanguage.Text = l_clsLanguage.LanguageDescription
                    Exit For
                End If
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlLanguageSelection_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.lblSelectLanguage.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SELECT_LANGUAGE_ID)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ValueUpdatedInControl(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Matching is by exact description text; with duplicate descriptions the first one
            ' wins.
            For Each l_clsLanguage As clsLanguage In m_ILanguages.AvailableLanguageList
                ' Text that matches no description, such as a partly typed name, changes nothing
                ' here, but the caption is still refreshed and the event still raised.
                If Me.cboSelectLanguage.Text = l_clsLanguage.LanguageDescription Then
                    ' This writes into the ActiveLanguage object held by m_ILanguages rather than
                    ' replacing it.
                    m_ILanguages.ActiveLanguage.LanguageID = l_clsLanguage.LanguageID
                    Me.SelectedLanguage = l_clsLanguage.LanguageID
                    Exit For
                End If
            Next

            ' The caption is reloaded after the language change above.
            SetLanguageText()

            RaiseEvent ev_ValuesUpdated(sender, e)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ctrlLanguageSelection_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Each repaint re-applies the combo text and raises ev_ValuesUpdated; SetLanguageText
            ' then runs a second time.
            ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlLanguageSelection_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cboSelectLanguage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSelectLanguage.TextChanged
        Try
            ValueUpdatedInControl(sender, e)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cboSelectLanguage_TextChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Properties"


    ''' <summary>
    ''' Typed as String but holds a LanguageID; the setter only stores the value and changes no
    ''' active language.
    ''' </summary>
    Public Property SelectedLanguage() As String Implements ILanguageSelection.SelectedLanguage
        Get
            Return m_sSelectedLanguage
        End Get
        Set(ByVal value As String)
            m_sSelectedLanguage = value
        End Set
    End Property

#End Region

End Class
End Namespace
