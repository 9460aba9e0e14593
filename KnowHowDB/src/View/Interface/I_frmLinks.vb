Imports KnowHowDB.Model.DB

Namespace View.Interface
    ''' <summary>
    ''' Declares the operations a links form exposes. It fills and edits a link list for the record
    ''' held in ActiveRecordID, switches the form and its list view between active/inactive and
    ''' read-only/read-write, and returns the selected link paths.
    ''' </summary>
    Public Interface I_frmLinks
        ''' <summary>
        ''' Both arguments are optional. When they are omitted, bSearchInLinks is False and
        ''' KnowHowSearchForItem is Nothing, which implementations must handle.
        ''' </summary>
        Sub FillLinks(Optional ByVal bSearchInLinks As Boolean = False, Optional ByRef KnowHowSearchForItem As modKnowHowSearchForItem = Nothing)
        Function AddLink(ByVal LinkTypeID As Integer) As Boolean
        Property ActiveRecordID() As Guid
        Function DeleteSelectedLinks() As Boolean
        Function GetAmountOfSelectedItems() As Integer
        Function EditSelectedLink() As Boolean
        Sub PutPicturePreviewInterface(ByRef I_frmPicturePreview As I_frmPicturePreview)
        Function SelectedLinkIsKnowHowEntry() As Boolean
        Function SetFormInactive() As Boolean
        Function SetFormActive() As Boolean
        Function SetListViewReadOnly() As Boolean
        Function SetListViewReadAndWrite() As Boolean
        Sub SetLinkColumnOptions()
        ''' <summary>
        ''' The paths come back through the ByRef LinkList, so the callee may replace the caller's
        ''' list. The Boolean return is a separate value.
        ''' </summary>
        Function GetLinkPathsFromListView(ByRef LinkList As List(Of String)) As Boolean
    End Interface
End Namespace
