Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As garvivo.betriebsheft.XWSNutriExchangeService

End Class
