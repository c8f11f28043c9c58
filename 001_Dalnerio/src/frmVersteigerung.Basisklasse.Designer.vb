Partial Class frmVersteigerung
    Inherits System.Windows.Forms.Form

End Class
