Partial Class frmLCDMain
    Inherits FrmDialogTemplet

End Class
