Partial Class frmKosten
    Inherits System.Windows.Forms.Form

End Class
