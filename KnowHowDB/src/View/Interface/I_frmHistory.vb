' Contract for the history panel of one record. FillHistory loads entries by record ID, and then
' recover, open and delete act on the selected rows. Separate calls toggle the form between active
' and inactive and between read-only and editable.
Imports KnowHowDB.Model.DB

Namespace View.Interface
    Public Interface I_frmHistory
        Function FillHistory(ByVal guidRecordID As Guid) As Boolean
        Function SetFormInactive() As Boolean
        Function SetFormActive() As Boolean
        Function RecoverSelectedItem() As Boolean
        Function GetCountOfSelectedItems() As Integer
        Function DeleteSelectedItems() As Boolean
        Function SetListViewReadOnly() As Boolean
        Function SetListViewReadAndWrite() As Boolean
        Sub OpenSelectedHistoryItem()
        Sub SetHistoryColumnOptions()
    End Interface
End Namespace
