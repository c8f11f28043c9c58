' Recomputes meadow-section water quantities and pushes them into the bookings of the current
' business year (nWirtschaftsJahr) through the shared ADODB connection conn. calcwassermengeWAB
' writes the master-data quantity for every matching section from its area. WiesenabhlBuchung
' copies one section's quantities into its booking rows. AnpassungHlproWAG (one section) and
' WiesenabHlMittelCalc (all active sections) drive that copy, then refresh each affected booking's
' gesamthl and means through CalcGesamthl and CalcMittelmenge. Bookings receive whatever master
' values are stored when the copy runs, so calcwassermengeWAB has to run first for new rates to
' reach them.
Option Strict Off
Option Explicit On
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Schedule

Partial Module DalnerioMod


    ''' <summary>
    ''' bmsg only controls the final success message. cbobuchungen lowers the per-area rate by 3
    ''' percent.
    ''' </summary>
    Public Sub calcwassermengeWAB(bmsg As Boolean, cbobuchungen As Boolean)
        Dim rsabschnitt As Recordset = New Recordset
        Dim wassermenge As Single = 0.0
        Dim dInvest As Single
        Dim sstring As String = "-1"
        ' Answering No returns before any row is opened or changed.
        If MsgBox("Sind Sie sicher, dass Sie die Standardwassermenge für jeden Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Wassermenge") = MsgBoxResult.No Then Exit Sub
        'schreibt die Wassermenge in die Wiesenabschnitte
        dInvest = 15
        ' The rate is 15 / 10000 = 0.0015 per area unit, or 0.001455 with cbobuchungen. An area of
        ' 2000 then gives 3 (or 2.91), with a herbicide quantity of 0.3 (or 0.291).
        wassermenge = dInvest / 10000
        If cbobuchungen = True Then
            wassermenge = wassermenge * 0.97
        End If
        'ermitteln ob mit richtig oder falsch Werten gearbeitet wird
        If sAccess = 1.0 Then
            sstring = "-1"
        Else
            sstring = "1"
        End If

        ' A dynamic cursor with optimistic locking lets each row be edited and saved in place
        ' while looping.
        rsabschnitt.Open("Select * from wiesenabschnitte where gap = " & sstring & " and aktiv = " & sstring, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not rsabschnitt.EOF And Not rsabschnitt.BOF Then
            Do While Not rsabschnitt.EOF
                ' When the gross area reads as 0 through IstNullN, the net area flaeche is used;
                ' otherwise the gross area is used. In both branches the herbicide quantity is one
                ' tenth of the water quantity.
                If IstNullN(rsabschnitt.Fields("bruttoflaeche").Value) = 0 Then

                    rsabschnitt.Fields("wassermenge").Value = IstNullN(rsabschnitt.Fields("flaeche").Value) * wassermenge
                    rsabschnitt.Fields("herbizidwassermenge").Value = rsabschnitt.Fields("wassermenge").Value * 0.1
                Else
                    rsabschnitt.Fields("wassermenge").Value = IstNull(rsabschnitt.Fields("bruttoflaeche").Value) * wassermenge
                    rsabschnitt.Fields("herbizidwassermenge").Value = rsabschnitt.Fields("wassermenge").Value * 0.1
                End If

                ' Update must come before MoveNext so each edited row is saved before the cursor
                ' leaves it.
                rsabschnitt.Update()
                rsabschnitt.MoveNext()
            Loop
        End If
        rsabschnitt.Close()
        If bmsg = True Then
            MsgBox("Neuberechnung der Wassermenge pro WAB errfolgreich abgeschlossen", MsgBoxStyle.Information, "Berechnung Wassermenge WAB")
        End If
    End Sub

    ''' <summary>
    ''' Wabname appears only in the dialog texts; Wabcode alone selects the section. Nothing happens
    ''' unless the user answers Yes.
    ''' </summary>
    Public Sub AnpassungHlproWAG(Wabname As String, Wabcode As String)
        Dim rsWAB As Recordset = New Recordset
        Dim I As Integer = 0
        Dim sSortenstring As String = ""
        Dim Sqlstring As String = ""

        If MsgBox("Sind Sie sicher, dass Sie die Wassermenge für den Wiesenabschnitt " & Wabname & " in den Buchungen anpassen wollen ? Wenn Sie auf 'JA' klicken werden alle Wiesenabschnitte in den Buchungen mit den Wassermengen aus den Stammdaten überschrieben !", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "HL Überschreibung Wiesenabschnitte") = MsgBoxResult.Yes Then

            ' Only an active section with a positive stored quantity is copied. A section whose
            ' quantity is 0 leaves its booking rows untouched, but the recalculation below still
            ' runs. Single quotes in the code are doubled for the SQL literal.
            rsWAB.Open("Select * from wiesenabschnitte where wassermenge > 0" & " and code = '" & Replace(Wabcode, "'", "''") & "' and aktiv = " & IstTrue(-1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, CommandTypeEnum.adCmdUnspecified)
            If Not rsWAB.EOF And Not rsWAB.BOF Then
                Do While Not rsWAB.EOF

                    ' Copies the section's quantities into all of its booking rows for the current
                    ' business year.
                    WiesenabhlBuchung(rsWAB.Fields("Code").Value, IstNullN(rsWAB.Fields("wassermenge").Value), IstNullN(rsWAB.Fields("herbizidwassermenge").Value))
                    I = I + 1
                    rsWAB.MoveNext()
                Loop
            End If
            rsWAB.Close()

            ' Second pass: selects every type 2 or 6 booking of the current year that contains
            ' this section, so their totals reflect the values just copied.
            Sqlstring = "Select Buchung.Buchungsnr, Buchung.Gesamthl, Buchung.wirtschaftsjahr FROM  (Buchung INNER JOIN"
            Sqlstring = Sqlstring & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
            Sqlstring = Sqlstring & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
            Sqlstring = Sqlstring & " WHERE (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(Wabcode, "'", "''") & "') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND "
            Sqlstring = Sqlstring & " (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '6')"

            rsWAB.Open(Sqlstring, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, CommandTypeEnum.adCmdUnspecified)
            If Not rsWAB.EOF And Not rsWAB.BOF Then
                Do While Not rsWAB.EOF
                    rsWAB.Fields("gesamthl").Value = CalcGesamthl(rsWAB.Fields("buchungsnr").Value, rsWAB.Fields("Wirtschaftsjahr").Value)
                    ' Passes the gesamthl value just assigned, so CalcMittelmenge works with the
                    ' new total before Update saves the row.
                    CalcMittelmenge(rsWAB.Fields("gesamthl").Value, rsWAB.Fields("buchungsnr").Value, rsWAB.Fields("Wirtschaftsjahr").Value)
                    rsWAB.Update()
                    rsWAB.MoveNext()
                Loop
            End If
            rsWAB.Close()
            MsgBox("Die Wassermengen in den Buchungen wurden für den Wiesenabschnitt " & Wabname & " neu eingetragen !", MsgBoxStyle.Information, "Wassermenge Wiesenabschnitte")

        End If
    End Sub

    ''' <summary>
    ''' Writes hl or herbizidhl into every booking row of section code in the current business year.
    ''' The choice depends on the booking type of each row's booking header.
    ''' </summary>
    Public Sub WiesenabhlBuchung(code As String, hl As Single, herbizidhl As Single)
        Dim rsBuchungWAB As Recordset = New Recordset
        Dim rsBuchung As Recordset = New Recordset
        Dim buchungsart As Integer = 0
        Dim rsWAB As Recordset = New Recordset
        Dim hlMittel As Single
        Dim sqlString As String = ""
        Dim sstring As String = ""

        hlMittel = 0.0
        sqlString = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        sqlString = sqlString & " FROM  ((Wiesen INNER JOIN"
        sqlString = sqlString & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sqlString = sqlString & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sqlString = sqlString & " WHERE (Wiesenabschnitte.Code = '" & Replace(code, "'", "''") & "')"

        rsWAB.Open(sqlString, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

        If Not rsWAB.EOF And Not rsWAB.BOF Then
            sstring = rsWAB.Fields("wiesenname").Value & "/" & rsWAB.Fields("sortenname").Value & "/" & rsWAB.Fields("pflanzdatum").Value
        End If
        rsWAB.Close()

        ' A dynamic, pessimistically locked cursor, so each hl value can be updated in place.
        rsBuchungWAB.Open("select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & Replace(code, "'", "''") & "' and wirtschaftsjahr =" _
                          & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        If Not rsBuchungWAB.EOF And Not rsBuchungWAB.BOF Then
            Do While Not rsBuchungWAB.EOF
                ' Reset for every row, so a missing booking header cannot inherit the previous
                ' row's type.
                buchungsart = 0
                ' The header is looked up by both number and business year. If none is found,
                ' buchungsart stays 0 and the ordinary quantity is used.
                rsBuchung.Open("Select * from buchung where buchungsnr=" & rsBuchungWAB.Fields("Buchungsnr").Value & " and wirtschaftsjahr =" & rsBuchungWAB.Fields("Wirtschaftsjahr").Value, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rsBuchung.EOF And Not rsBuchung.BOF Then buchungsart = rsBuchung.Fields("Buchungsartcode").Value
                rsBuchung.Close()
                ' Example with hl 3 and herbizidhl 0.3: a type 6 booking row gets 0.3; type 2, or
                ' any other type, gets 3.
                If buchungsart = 6 Then
                    hlMittel = herbizidhl
                Else
                    hlMittel = hl
                End If
                rsBuchungWAB.Fields("hl").Value = hlMittel
                rsBuchungWAB.Update()
                rsBuchungWAB.MoveNext()
            Loop
        End If
        rsBuchungWAB.Close()

    End Sub

    ''' <summary>
    ''' Performs the same copy as AnpassungHlproWAG for all active sections with a positive
    ''' quantity, then recalculates totals and means for the whole year. bmsg suppresses both
    ''' success messages.
    ''' </summary>
    Public Sub WiesenabHlMittelCalc(bmsg As Boolean)
        Dim rsWAB As Recordset = New Recordset
        Dim I As Integer = 0

        If MsgBox("Sind Sie sicher, dass Sie die Wassermenge aller Wiesenabschnitte in den Buchungen anpassen wollen ? Wenn Sie auf 'JA' klicken werden alle Wiesenabschnitte in den Buchungen mit den Wassermengen aus den Stammdaten überschrieben !", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "HL Überschreibung Wiesenabschnitte") = MsgBoxResult.Yes Then

            rsWAB.Open("Select * from wiesenabschnitte where wassermenge > 0" & " and aktiv = " & IstTrue(-1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, CommandTypeEnum.adCmdUnspecified)
            If Not rsWAB.EOF And Not rsWAB.BOF Then
                Do While Not rsWAB.EOF

                    WiesenabhlBuchung(rsWAB.Fields("Code").Value, IstNullN(rsWAB.Fields("wassermenge").Value), IstNullN(rsWAB.Fields("herbizidwassermenge").Value))

                    I = I + 1
                    rsWAB.MoveNext()
                Loop
            End If
            rsWAB.Close()

            ' Recomputes gesamthl for every type 2 or 6 booking of the year, not only for bookings
            ' linked to a copied section.
            rsWAB.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  ='6') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            If Not rsWAB.EOF And Not rsWAB.BOF Then
                Do While Not rsWAB.EOF
                    rsWAB.Fields("gesamthl").Value = CalcGesamthl(rsWAB.Fields("buchungsnr").Value, rsWAB.Fields("Wirtschaftsjahr").Value)

                    rsWAB.Update()
                    rsWAB.MoveNext()
                Loop
            End If
            rsWAB.Close()
            If bmsg = True Then MsgBox("Die Wassermengen in den Buchungen wurden für " & I & " Wiesenabschnitte neu eingetragen !", MsgBoxStyle.Information, "Wassermenge Wiesenabschnitte")

        End If
        ' This step lies outside the confirmation block, so it runs even when the user answers No.
        ' It covers types 2, 6 and 7, but only bookings whose gesamthl is above 0.
        rsWAB.Open("Select * from Buchung WHERE (gesamthl > 0) and (BuchungsartCode  = '2' or BuchungsartCode  ='6' or BuchungsartCode  = '7') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)

        If Not rsWAB.EOF And Not rsWAB.BOF Then
            Do While Not rsWAB.EOF
                ' Recalculates the means from the stored total. Update then saves any row changes
                ' before moving on.
                CalcMittelmenge(rsWAB.Fields("gesamthl").Value, rsWAB.Fields("buchungsnr").Value, rsWAB.Fields("Wirtschaftsjahr").Value)
                rsWAB.Update()
                rsWAB.MoveNext()
            Loop
        End If

        rsWAB.Close()
        If bmsg = True Then MsgBox("Neuberechnung Mittelmenge erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Neuberechnung Mittelmenge")

    End Sub

End Module
