' Settings form whose delete button removes bookings, either all of them or those of one fiscal
' year picked in cboWirtschaftsjahr. Each path asks for OK/Cancel confirmation first and then runs
' its deletes through the shared connection conn. The six detail tables are emptied before the
' buchung table itself.
Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form


    Public Sub New()
        InitializeComponent()
        ' Registers this form in the shared fForms collection, using its lowercase name as both
        ' key and value.
        fForms.Add("frmeinstellungen", "frmeinstellungen")
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim sWJahr As String = ""

        sWJahr = cboWirtschaftsjahr.Text
        ' The entry "Alles" deletes everything. Any other entry must be a whole number, taken as
        ' the fiscal year.
        If sWJahr = "Alles" Then
            Dim antwort As Boolean = MsgBox("Sind Sie sicher, dass Sie alle Buchungen aus Dalnerio 2.0 löschen wollen ?", vbOKCancel, "Buchungen löschen") = MsgBoxResult.Ok
            If antwort = True Then
                conn.Execute("delete from buchungpersonen")
                conn.Execute("delete from buchungmaschinen")
                conn.Execute("delete from buchungmittel")
                conn.Execute("delete from buchungmitteleinsatzgrund")
                conn.Execute("delete from buchungmaterial")
                conn.Execute("delete from buchungwiesenabschnitte")
                ' buchung is cleared last, after the detail tables.
                conn.Execute("delete from buchung")
                MsgBox("Löschen der Buchungen erfolgreich abgeschlossen !", vbOKOnly)
            End If
        Else
            Dim lWJahr As Long
            ' Text that is not a number, such as an empty box, returns quietly without asking or
            ' deleting.
            If Not Long.TryParse(sWJahr, lWJahr) Then Exit Sub
            Dim antwort As Boolean = MsgBox("Sind Sie sicher, dass Sie alle Buchungen des Wirtschaftsjahres " & sWJahr & " aus Dalnerio 2.0 löschen wollen ?", vbOKCancel, "Buchungen löschen") = MsgBoxResult.Ok
            If antwort = True Then
                conn.Execute("delete from buchungpersonen where wirtschaftsjahr = " & lWJahr)
                conn.Execute("delete from buchungmaschinen where wirtschaftsjahr = " & lWJahr)
                conn.Execute("delete from buchungmittel where wirtschaftsjahr = " & lWJahr)
                ' This table's delete passes the year as a 4-byte integer parameter, while the
                ' other tables have it appended to the SQL text.
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = conn
                cmd.CommandText = "delete from buchungmitteleinsatzgrund where wirtschaftsjahr = ?"
                cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, lWJahr))
                cmd.Execute()
                conn.Execute("delete from buchungmaterial where wirtschaftsjahr = " & lWJahr)
                conn.Execute("delete from buchungwiesenabschnitte where wirtschaftsjahr = " & lWJahr)
                conn.Execute("delete from buchung where wirtschaftsjahr = " & lWJahr)
                MsgBox("Löschen der Buchungen erfolgreich abgeschlossen !", vbOKOnly)
            End If
        End If
    End Sub
End Class
