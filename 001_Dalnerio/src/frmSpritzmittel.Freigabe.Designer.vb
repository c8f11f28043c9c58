Partial Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If DalnerioMod.fForms.Contains("frmSpritzmittel") Then DalnerioMod.fForms.Remove("frmSpritzmittel")
    End Sub

    'Wird vom Windows Form-Designer benötigt.

End Class
