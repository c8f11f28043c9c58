' Settings-form actions that either store one flag in the settings table or move bookings from one
' business year to another. Each checkbox handler writes its Checked state into the first row of
' einstellungen through the shared connection conn. The year change reads matching buchung rows,
' and for each one calls wnrchangewab and the four table helpers with that row's buchungsnr before
' rewriting the booking's own year and date. The remaining buttons only forward to
' WitterungAnpassen, WiesenabHlMittelCalc and deaktivierteMittelloeschen.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports ADODB

Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

#Region "Variablen"

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Retags every buchungmittel row of one booking from Oldwnr to Newwnr. It is called once per
    ''' booking by cmdChangeWNRNeu_Click, together with the sibling helpers below.
    ''' </summary>
    Private Sub wnrchangemittel(ByVal buchnr As Integer, ByVal Newwnr As Integer, ByVal Oldwnr As Integer)
        Dim recset As New Recordset
        ' Opened dynamic and optimistic so rows can be edited in place. Each row is saved
        ' on its own, so an error partway leaves earlier rows already in the new year. No matching
        ' rows means nothing changes.
        recset.Open("Select * from buchungmittel where buchungsnr=" & buchnr & " and wirtschaftsjahr=" & Oldwnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' On an empty result this check skips the loop; the loop condition alone would also end at
        ' once.
        If recset.EOF = False And recset.BOF = False Then

            Do While recset.EOF = False
                recset.Fields("Wirtschaftsjahr").Value = Newwnr
                recset.Update()
                recset.MoveNext()
            Loop
        End If
        recset.Close()
    End Sub
    ''' <summary>
    ''' Same retagging as wnrchangemittel, for buchungmaschinen. Each Update saves one row, so a
    ''' failure partway leaves earlier rows in the new year.
    ''' </summary>
    Private Sub wnrchangemaschinen(ByVal buchnr As Integer, ByVal Newwnr As Integer, ByVal Oldwnr As Integer)
        Dim recset As New Recordset
        recset.Open("Select * from buchungmaschinen where buchungsnr=" & buchnr & " and wirtschaftsjahr=" & Oldwnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If recset.EOF = False And recset.BOF = False Then

            Do While recset.EOF = False
                recset.Fields("Wirtschaftsjahr").Value = Newwnr
                recset.Update()
                recset.MoveNext()
            Loop
        End If
        recset.Close()
    End Sub
    ''' <summary>
    ''' Same retagging pattern, for buchungpersonen.
    ''' </summary>
    Private Sub wnrchangepersonen(ByVal buchnr As Integer, ByVal Newwnr As Integer, ByVal Oldwnr As Integer)
        Dim recset As New Recordset
        recset.Open("Select * from buchungpersonen where buchungsnr=" & buchnr & " and wirtschaftsjahr=" & Oldwnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If recset.EOF = False And recset.BOF = False Then

            Do While recset.EOF = False
                recset.Fields("Wirtschaftsjahr").Value = Newwnr
                recset.Update()
                recset.MoveNext()
            Loop
        End If
        recset.Close()
    End Sub
    ''' <summary>
    ''' Same retagging pattern, for buchungmitteleinsatzgrund.
    ''' </summary>
    Private Sub wnrchangemitteleinsatzgrund(ByVal buchnr As Integer, ByVal Newwnr As Integer, ByVal Oldwnr As Integer)
        Dim recset As New Recordset
        recset.Open("Select * from buchungmitteleinsatzgrund where buchungsnr=" & buchnr & " and wirtschaftsjahr=" & Oldwnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If recset.EOF = False And recset.BOF = False Then

            Do While recset.EOF = False
                recset.Fields("Wirtschaftsjahr").Value = Newwnr
                recset.Update()
                recset.MoveNext()
            Loop
        End If
        recset.Close()
    End Sub

#End Region

#Region "Ereignisprozeduren"


    ''' <summary>
    ''' CheckedChanged fires on any change of Checked, including one made by code, so setting the
    ''' box from code also writes the table. Only the first row of einstellungen is touched. If the
    ''' table is empty, the change is not saved.
    ''' </summary>
    Private Sub chkLagerStartManuell_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles chkLagerStartManuell.CheckedChanged
        Dim rsEinst As Recordset

        rsEinst = New Recordset
        rsEinst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsEinst.EOF = False And rsEinst.BOF = False Then

            rsEinst.Fields("LagerStartManuell").Value = chkLagerStartManuell.Checked
            rsEinst.Update()

        End If

        rsEinst.Close()

    End Sub

    Private Sub cmdCopyWitterung_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopyWitterung.Click
        WitterungAnpassen(CDate("01.01.1970"))
    End Sub

    Private Sub cmdChangeWNRNeu_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeWNRNeu.Click
        Dim newdate As String
        Dim datum As DateTime
        Dim recBuch As Recordset
        Dim OldWnr As Integer
        Dim newwnr As Integer

        recBuch = New Recordset

        ' CInt throws on empty or non-numeric combo text before any recordset is opened, so
        ' nothing is changed.
        OldWnr = CInt(Me.cboChangeWnrOld.Text)
        newwnr = CInt(Me.cboChangeWnrNew.Text)
        ' Only bookings dated inside the old calendar year and also tagged with it are picked. For
        ' example, with OldWnr 2019, a booking tagged 2019 but dated in 2018 is left alone, and so
        ' are its child rows.
        recBuch.Open("Select * from buchung WHERE (Buchungsdatum BETWEEN #1/1/" & OldWnr & "# AND #31/12/" & OldWnr & "#) AND (Wirtschaftsjahr = " & OldWnr & ")", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Try
        If recBuch.EOF = False And recBuch.BOF = False Then

            Do While recBuch.EOF = False

                ' Child rows are matched by buchungsnr plus the old year, so they are retagged
                ' before the booking. Each helper opens and closes its own recordset.
                Call wnrchangewab(recBuch.Fields("buchungsnr").Value, newwnr, OldWnr)

                Call wnrchangemaschinen(recBuch.Fields("buchungsnr").Value, newwnr, OldWnr)

                Call wnrchangepersonen(recBuch.Fields("buchungsnr").Value, newwnr, OldWnr)

                Call wnrchangemittel(recBuch.Fields("buchungsnr").Value, newwnr, OldWnr)
                Call wnrchangemitteleinsatzgrund(recBuch.Fields("buchungsnr").Value, newwnr, OldWnr)

                ' The year and date set here on the current row are saved together by the single
                ' Update below.
                recBuch.Fields("wirtschaftsjahr").Value = newwnr

                datum = recBuch.Fields("buchungsdatum").Value

                ' Only the year is replaced; day and month are kept, so 15.3.2019 moved to 2020
                ' becomes 15.3.2020. A 29 February becomes 28 February in a non-leap year.
                newdate = CStr(Math.Min(datum.Day, DateTime.DaysInMonth(newwnr, datum.Month))) & "." & CStr(datum.Month) & "." & CStr(newwnr)

                ' CDate parses the dotted day.month.year string under the current culture's date
                ' settings.
                recBuch.Fields("buchungsdatum").Value = CDate(newdate)

                recBuch.Update()
                recBuch.MoveNext()

            Loop

        End If
        Finally
        ' Finally closes the recordset even when a helper or Update throws. Rows already saved
        ' stay in the new year, and the message below is then skipped.
        recBuch.Close()
        End Try

        ' Reached only when every selected booking was processed without an exception.
        MsgBox("Fertig")

    End Sub

    ''' <summary>
    ''' Same single-row settings write as chkLagerStartManuell_CheckedChanged, for the field
    ''' einsatzgrundakt.
    ''' </summary>
    Private Sub chkEinsatzgrund_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles chkEinsatzgrund.CheckedChanged
        Dim rsEinst As Recordset

        rsEinst = New Recordset
        rsEinst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsEinst.EOF = False And rsEinst.BOF = False Then

            rsEinst.Fields("einsatzgrundakt").Value = chkEinsatzgrund.Checked
            rsEinst.Update()

        End If

        rsEinst.Close()
    End Sub

    ''' <summary>
    ''' Same single-row settings write, for the field designer.
    ''' </summary>
    Private Sub chkLLDesigner_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles chkLLDesigner.CheckedChanged
        Dim rsEinst As Recordset

        rsEinst = New Recordset
        rsEinst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsEinst.EOF = False And rsEinst.BOF = False Then

            rsEinst.Fields("designer").Value = chkLLDesigner.Checked
            rsEinst.Update()

        End If

        rsEinst.Close()

    End Sub

    Private Sub cmdChangeHlWiesenabBuchung_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeHlWiesenabBuchung.Click
        Call WiesenabHlMittelCalc(True)
    End Sub

    ''' <summary>
    ''' Same single-row settings write, for the field NDF.
    ''' </summary>
    Private Sub chkNdf_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles chkNdf.CheckedChanged
        Dim rsEinst As Recordset

        rsEinst = New Recordset
        rsEinst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsEinst.EOF = False And rsEinst.BOF = False Then

            rsEinst.Fields("NDF").Value = chkNdf.Checked
            rsEinst.Update()

        End If

        rsEinst.Close()

    End Sub

    ''' <summary>
    ''' Only forwards the click to deaktivierteMittelloeschen; no recordset is opened here.
    ''' </summary>
    Private Sub cmdDelMittelBuchung_Click(sender As Object, e As EventArgs) Handles cmdDelMittelBuchung.Click
        deaktivierteMittelloeschen()
    End Sub

#End Region

End Class
