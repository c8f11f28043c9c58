Partial Class frmWartungsplan
    Inherits System.Windows.Forms.Form

End Class
