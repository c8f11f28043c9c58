' Maintains derived values in an ADODB database for the year held in nWirtschaftsJahr. It totals
' section areas into a count record and copies each section's area onto its count links. It also
' assigns random weather codes to bookings, overwrites dose and unit on a product's booking lines
' before recalculating each booking, and finds the next booking number. Every routine reads and
' writes through the shared connection conn, so nWirtschaftsJahr must be set before any routine
' runs.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod
    ''' <summary>
    ''' Year filter used by every query in this module; the parameter of FindNextBuchungsnr hides it
    ''' inside that function.
    ''' </summary>
    Public nWirtschaftsJahr As Integer
    ''' <summary>
    ''' Works in two passes. The first sums the areas of sections linked to the given count in the
    ''' year and stores the total in zaehlungen.gesamtflaeche. The second writes each section's own
    ''' area into its link rows for the year.
    ''' </summary>
    Sub flaechezaehlungen(ByVal code As String)


        Dim PrSet As New Recordset

        Dim ZHSet As Recordset
        Dim sSQL As String = ""
        Dim sngZFlaeche As Single = 0

        ' alle zaehlungswiesenabschnitte
        ZHSet = New Recordset
        sSQL = "SELECT ZaehlungenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Code as wabcode, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Markflaeche, "
        sSQL = sSQL & " ZaehlungenWiesenabschnitte.Code"

        sSQL = sSQL & " FROM (ZaehlungenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSQL = sSQL & " WHERE (ZaehlungenWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND"
        sSQL = sSQL & " (ZaehlungenWiesenabschnitte.Code = '" & Replace(code, "'", "''") & "')"

        ZHSet.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' A section uses bruttoflaeche when markflaeche is true, otherwise flaeche. For example, a
        ' marked section with gross 2.5 plus an unmarked one with area 1.0 gives a total of 3.5.
        If Not ZHSet.EOF And Not ZHSet.BOF Then
            Do
                If ZHSet.Fields("markflaeche").Value = True Then
                    sngZFlaeche = sngZFlaeche + IstNullN(ZHSet.Fields("bruttoflaeche").Value)
                Else
                    sngZFlaeche = sngZFlaeche + IstNullN(ZHSet.Fields("flaeche").Value)
                End If
                ZHSet.MoveNext()
            Loop While Not ZHSet.EOF
        End If
        ZHSet.Close()


        PrSet.Open("Select * from zaehlungen where code ='" & Replace(code, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' If no zaehlungen row has this code, the computed total is not stored anywhere.
        If Not PrSet.EOF And Not PrSet.BOF Then
            PrSet.Fields("gesamtflaeche").Value = sngZFlaeche
            PrSet.Update()

        End If
        PrSet.Close()

        ' The second pass is not limited to the given code: it walks every row of wiesenabschnitte
        ' and reuses ZHSet after it was closed.
        ZHSet.Open("select * from wiesenabschnitte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not ZHSet.EOF And Not ZHSet.BOF Then
            Do
                If ZHSet.Fields("markflaeche").Value = True Then
                    ' Assignment, not accumulation: sngZFlaeche now holds one section's area, so
                    ' the earlier total is gone by this point.
                    sngZFlaeche = IstNullN(ZHSet.Fields("bruttoflaeche").Value)
                Else
                    sngZFlaeche = IstNullN(ZHSet.Fields("flaeche").Value)
                End If
                PrSet.Open("Select * from zaehlungenwiesenabschnitte WHERE (ZaehlungenWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenWiesenabschnitte.wiesenabschnittCode = '" & ZHSet.Fields("code").Value & "')", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not PrSet.EOF And Not PrSet.BOF Then
                    Do
                        PrSet.Fields("flaeche").Value = sngZFlaeche
                        PrSet.Update()
                        PrSet.MoveNext()
                    Loop While Not PrSet.EOF
                End If
                PrSet.Close()
                ZHSet.MoveNext()
            Loop While Not ZHSet.EOF
        End If
        ZHSet.Close()
    End Sub

    ''' <summary>
    ''' Rewrites witterungcode on the year's bookings with a randomly chosen code.
    ''' </summary>
    Sub WitterungAnpassen(ByVal vondatum As Date)

        Dim BuchSet As New Recordset

        Dim rnd As New Random
        Dim sWitterungCode As String = ""
        Dim x As Integer = 0
        Dim sSQL As String = ""

        ' With Option Strict Off, the date is compared to this string. On a match, every booking
        ' of the year is updated; otherwise only bookings dated after vondatum are.
        If vondatum = "01.01.1970" Then
            sSQL = "Select * from Buchung WHERE Wirtschaftsjahr = " & nWirtschaftsJahr
        Else
            sSQL = "Select * from Buchung WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchungsdatum > datevalue('" & vondatum & "'))"
        End If



        BuchSet.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not BuchSet.EOF And Not BuchSet.BOF Then
            Do
                ' The upper bound of Random.Next is exclusive, so x is 1, 2 or 3. That means one
                ' of the three branches always sets a code.
                x = rnd.Next(1, 4)
                If x = 1 Then
                    sWitterungCode = "101"
                ElseIf x = 2 Then
                    sWitterungCode = "102"
                ElseIf x = 3 Then
                    sWitterungCode = "104"
                End If
                BuchSet.Fields("witterungcode").Value = sWitterungCode
                BuchSet.Update()
                BuchSet.MoveNext()
            Loop While Not BuchSet.EOF
        End If
        BuchSet.Close()

        MsgBox("Speichern der Witterung erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Speichern Witterung")

    End Sub

    ''' <summary>
    ''' Sets menge_hl and einheit on every buchungmittel row of the product in the year. After that,
    ''' CalcMittelmenge is called for the affected bookings.
    ''' </summary>
    Public Sub AustauschDosis_Einheit_Buchung(ByVal mcode As String, ByVal seinheit As String, ByVal sngdosis As Single)




        Dim BuchMSet As New Recordset
        'Buchungsmittel
        BuchMSet.Open(("SELECT menge_hl, einheit, menge FROM buchungmittel where mittelcode ='" & Replace(mcode, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr), conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not BuchMSet.EOF And Not BuchMSet.BOF Then
            Do
                BuchMSet.Fields("menge_hl").Value = sngdosis
                BuchMSet.Fields("einheit").Value = seinheit
                BuchMSet.Update()
                BuchMSet.MoveNext()
            Loop While Not BuchMSet.EOF
        End If
        BuchMSet.Close()

        ' Only bookings with a positive gesamthl are passed on, and booking types 8, 3 and 4 are
        ' skipped.
        BuchMSet.Open(("Select * from Buchung WHERE (gesamthl > 0) and (BuchungsartCode  <> '8' and BuchungsartCode  <> '3' and BuchungsartCode  <> '4') and Wirtschaftsjahr = " & nWirtschaftsJahr), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not BuchMSet.EOF And Not BuchMSet.BOF Then
            Do
                CalcMittelmenge(BuchMSet.Fields("gesamthl").Value, BuchMSet.Fields("buchungsnr").Value, BuchMSet.Fields("Wirtschaftsjahr").Value)
                BuchMSet.Update()
                BuchMSet.MoveNext()
            Loop While Not BuchMSet.EOF
        End If
        BuchMSet.Close()
    End Sub

    ''' <summary>
    ''' Returns the highest Buchungsnr in the given year plus one, or 1 if the year has no bookings.
    ''' </summary>
    Public Function FindNextBuchungsnr(ByVal nWirtschaftsjahr As Integer) As Integer


        Dim recBuchung As New Recordset()
        Dim nNr As Integer = 1

        ' The static cursor permits MoveLast. Because the rows are sorted ascending, the last row
        ' holds the largest number; for example, 1, 2 and 7 yield 8.
        recBuchung.Open("SELECT Buchungsnr AS Nr FROM Buchung WHERE Wirtschaftsjahr =" & nWirtschaftsjahr & " ORDER BY Buchungsnr", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

        If recBuchung.EOF And recBuchung.BOF Then
            recBuchung.Close()
            FindNextBuchungsnr = 1

        Else
            recBuchung.MoveLast()
            nNr = recBuchung.Fields("Nr").Value
            nNr = nNr + 1
            recBuchung.Close()
            FindNextBuchungsnr = nNr
        End If
    End Function


End Module
