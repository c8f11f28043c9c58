Imports C1.Win.C1FlexGrid

Partial Public Class frmVersteigerung

    Private sTagBetrieb As String
    Private sTagQualitaet As String
    Private sTagLieferDate As String
    Private sTagSvDate As String
    Private sTagEingangDate As String
    Private sTagAusgangDate As String
    Private sTagSaldoDate As String

    ''' <summary>
    ''' Class-level Dim means Private; bEdit starts False, dFixDate at today (no fixed date yet).
    ''' </summary>
    Dim bEdit As Boolean
    Dim dFixDate As Date = Now.Date

End Class
