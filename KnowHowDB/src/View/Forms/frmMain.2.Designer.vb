Imports XtremeCommandBars
Imports XtremeDockingPane
Imports TXTextControl
Namespace View.Forms
Partial Class frmMain
    Inherits System.Windows.Forms.Form

End Class
End Namespace
