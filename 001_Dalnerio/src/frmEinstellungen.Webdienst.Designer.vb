Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As New garvivo.betriebsheft.XWSNutriExchangeService

End Class
