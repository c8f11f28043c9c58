Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

End Class
