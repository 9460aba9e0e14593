' Reports whether the insert-hyperlink and edit-hyperlink menu items are enabled.
Namespace View.Interface
    Public Interface I_frmMain_MenueVisibility
        Function mnu_Insert_Hyperlink_enabled() As Boolean
        Function mnu_Edit_Hyperlink_enabled() As Boolean
    End Interface
End Namespace
