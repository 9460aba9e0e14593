Namespace View.Forms
Partial Class frmUserManage
    Inherits System.Windows.Forms.Form

End Class
End Namespace
