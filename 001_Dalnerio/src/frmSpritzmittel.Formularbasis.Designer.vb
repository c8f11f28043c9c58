Partial Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

End Class
