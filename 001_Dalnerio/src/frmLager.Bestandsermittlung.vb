' Computes stock figures per product (Mittel) in the lager table for fiscal year nJahr:
' consumption, purchases, opening quantity and end quantity. First it computes one set of totals
' with an empty Betriebscode, then optionally one set per row of the betriebe table. SQL is built
' as text in either an Access or a SQL Server dialect, chosen by sAccess. The form-level conn,
' nJahr, dStartdate, dEnddate and chkAusdruckOhneWnr are shared by every step, so the dates must
' be set before any query builder runs. Further helpers fill lagerdruck for printing, and the
' quarter radio buttons preset the end-date filter.
Imports ADODB
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Despite its name, this builder also writes to the database: it zeroes zukauf for nJahr
    ''' before returning the query. Without that reset, a product whose purchases disappeared from
    ''' the date range would keep its old zukauf value, because the later upsert only touches
    ''' products the query returns.
    ''' </summary>
    Private Function ErmittelungLagerZukaufSQL(ByVal scode As String) As String
        Dim ssql = ""
        If scode = "" Then
            ' With an empty code the reset covers every lager row of the year, including the
            ' per-business rows, so the per-business passes must run afterwards to restore them.
            conn.Execute("UPDATE lager SET zukauf = 0 where wirtschaftsjahr=" & nJahr)
            ' When the box is unchecked, the query groups by Wareneinkauf.Wirtschaftsjahr and
            ' keeps only nJahr. When it is checked, it sums purchases of every year inside the
            ' date range into one row per product.
            If chkAusdruckOhneWnr.Checked = False Then

                ssql = "SELECT Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, SUM(Wareneinkauf.Menge) AS Gesamtmenge, Mittel.Bezeichnung AS Mittel"
                ssql = ssql & " FROM (Wareneinkauf INNER JOIN"
                ssql = ssql & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"
                If sAccess = 1 Then
                    ' Access dialect: datevalue parses the date text that the current culture
                    ' produced from dStartdate/dEnddate.
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
                Else
                    ' SQL Server dialect: style 104 reads dd.mm.yyyy, so IstFormatDate must
                    ' deliver that order.
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
                End If

                ssql = ssql & " GROUP BY Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, Mittel.Bezeichnung"
                ' The year filter sits in HAVING, but because Wirtschaftsjahr is a grouping column
                ' it removes the same groups a WHERE would.
                ssql = ssql & " HAVING (Wareneinkauf.Wirtschaftsjahr = " & nJahr & ")"
            Else
                ' No Wirtschaftsjahr column is selected here, which is why the caller must not
                ' read that field when the box is checked.
                ssql = "SELECT Wareneinkauf.Mittelnr, SUM(Wareneinkauf.Menge) AS Gesamtmenge, Mittel.Bezeichnung AS Mittel"
                ssql = ssql & " FROM (Wareneinkauf INNER JOIN"
                ssql = ssql & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"

                If sAccess = 1 Then
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
                Else
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
                End If

                ssql = ssql & " GROUP BY Wareneinkauf.Mittelnr, Mittel.Bezeichnung"
            End If
        Else
            ' Doubling single quotes keeps the business code inside its SQL string literal; nJahr
            ' is numeric and is concatenated unquoted.
            conn.Execute("UPDATE lager SET zukauf = 0 where betriebscode ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & nJahr)
            If chkAusdruckOhneWnr.Checked = False Then
                ssql = "SELECT Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, sum(Wareneinkauf.Menge) AS Gesamtmenge, "
                ssql = ssql & " Mittel.Bezeichnung AS Mittel, Wareneinkauf.BetriebsCode"
                ssql = ssql & " FROM (Wareneinkauf INNER JOIN"
                ssql = ssql & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"
                If sAccess = 1 Then
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
                Else
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
                End If

                ssql = ssql & " GROUP BY Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, Mittel.Bezeichnung, Wareneinkauf.BetriebsCode"
                ' Grouping also by BetriebsCode and keeping one code yields one sum per product
                ' for that business. Example: deliveries of 4 and 6 for the same product give
                ' Gesamtmenge 10.
                ssql = ssql & " HAVING (Wareneinkauf.Wirtschaftsjahr = " & nJahr & ") AND (Wareneinkauf.BetriebsCode = '" & Replace(scode, "'", "''") & "')"
            Else
                'Ausdruck ohne WJ
                ssql = "SELECT Wareneinkauf.Mittelnr, sum(Wareneinkauf.Menge) AS Gesamtmenge, "
                ssql = ssql & " Mittel.Bezeichnung AS Mittel, Wareneinkauf.BetriebsCode"
                ssql = ssql & " FROM (Wareneinkauf INNER JOIN"
                ssql = ssql & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"

                If sAccess = 1 Then
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
                Else
                    ssql = ssql & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
                End If

                ssql = ssql & " GROUP BY Wareneinkauf.Mittelnr, Mittel.Bezeichnung, Wareneinkauf.BetriebsCode"
                ' Without the year filter, only the business code narrows the groups; the date
                ' range still comes from the WHERE clause.
                ssql = ssql & " HAVING (Wareneinkauf.BetriebsCode = '" & Replace(scode, "'", "''") & "')"
            End If
        End If

        Return ssql
    End Function

    ''' <summary>
    ''' Builds a read query over lager for one business, joined to Mittel and Einheiten to supply
    ''' the product name and unit name. When the box is unchecked it is also restricted to nJahr.
    ''' </summary>
    Private Function ErmittelungLagerAnfangsmengeSQL(ByVal sCode As String) As String
        Dim ssql = ""
        If chkAusdruckOhneWnr.Checked = False Then
            ssql = "SELECT Lager.Code, Lager.Wirtschaftsjahr, Lager.Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit, Lager.Mittelnr, Lager.Betriebscode"
            ssql = ssql & " FROM ((Lager INNER JOIN Mittel ON Lager.Mittelnr = Mittel.Code) INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
            ssql = ssql & " GROUP BY Lager.Code, Lager.Wirtschaftsjahr, Lager.Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung, Lager.Mittelnr, Lager.Betriebscode"
            ' The INNER JOINs drop lager rows whose Mittelnr or unit has no match, so such rows
            ' never appear in this result.
            ssql = ssql & " HAVING (Lager.Wirtschaftsjahr = " & nJahr & ") AND (Lager.Betriebscode = '" & Replace(sCode, "'", "''") & "')"
        Else
            ssql = "SELECT Lager.Code, Lager.Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit, Lager.Mittelnr, Lager.Betriebscode"
            ssql = ssql & " FROM ((Lager INNER JOIN Mittel ON Lager.Mittelnr = Mittel.Code) INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
            ssql = ssql & " GROUP BY Lager.Code, Lager.Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung, Lager.Mittelnr, Lager.Betriebscode"
            ssql = ssql & " HAVING (Lager.Betriebscode = '" & Replace(sCode, "'", "''") & "')"
        End If
        Return ssql
    End Function


    ''' <summary>
    ''' Runs after consumption and purchases have been written, and recomputes Endmenge for every
    ''' lager row of every year and business.
    ''' </summary>
    Private Sub ErmittelungLagerAnfangsmenge()
        ' The delete runs before NULLs are replaced, so a row that still holds NULL in one of
        ' these columns does not match "= 0" and survives this pass.
        conn.Execute("delete from lager where anfangsmenge = 0 and zukauf = 0 and verbrauchsmenge = 0")
        ' These three NULL-to-0 updates must come before the Endmenge update, because arithmetic
        ' with a NULL operand yields NULL.
        conn.Execute("UPDATE lager SET Anfangsmenge =0 where Anfangsmenge is null")
        conn.Execute("UPDATE lager SET verbrauchsmenge =0 where verbrauchsmenge is null")
        conn.Execute("UPDATE lager SET zukauf =0 where zukauf is null")

        ' Example: Anfangsmenge 10, Verbrauchsmenge 3 and Zukauf 5 give Endmenge 12.
        conn.Execute("UPDATE lager SET Endmenge = lager.Anfangsmenge - lager.Verbrauchsmenge + lager.Zukauf")
    End Sub

    ''' <summary>
    ''' The query builder has already zeroed zukauf, so each returned row overwrites the purchase
    ''' total for its product and year.
    ''' </summary>
    Private Sub ErmittelungLagerZukauf(ByVal scode As String)

        Dim rs As New Recordset
        Dim ssql = ErmittelungLagerZukaufSQL(scode)

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The If operator evaluates only the chosen branch, so the absent wirtschaftsjahr
                ' field is never read when the box is checked. In that case the sums are booked
                ' under nJahr.
                InsertMittelzukauf(If(chkAusdruckOhneWnr.Checked, nJahr, CInt(IstNullN(rs.Fields("wirtschaftsjahr").Value))), IstNull(rs.Fields("Mittelnr").Value), IstNullN(rs.Fields("Gesamtmenge").Value), scode)
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Entry point for the stock calculation. It always computes the totals with an empty business
    ''' code first, and only the exact value "Betriebe" adds a pass for each business.
    ''' </summary>
    Sub ErmittelungLagerEndbestand(ByVal sCode As String)

        Dim sBetriebscode = ""
        Dim rs As Recordset
        Dim sDatumTeile(4) As String

        ' The parts are joined without padding; per the comment below they are then parsed into
        ' dEnddate.
        sDatumTeile(0) = Now.Day
        sDatumTeile(1) = "."
        sDatumTeile(2) = Now.Month
        sDatumTeile(3) = "."
        sDatumTeile(4) = Now.Year

        ' The Date is parsed from day.month.year text under the current culture. Built this way,
        ' day 5 of month 3 gives "5.3." plus the four-digit year, without leading zeros.
        dEnddate = String.Concat(sDatumTeile)
        ' Runs after dEnddate is set and before the query builders, which read dStartdate and
        ' dEnddate.
        Ermittelungstartdate(nJahr)

        ' Consumption and purchases must be written before ErmittelungLagerAnfangsmenge, because
        ' Endmenge is derived from them.
        ErmittelungLagerVerbrauch("")
        ErmittelungLagerZukauf("")
        ErmittelungLagerAnfangsmenge()

        '---------Bei Betriebskontos-----------
        If sCode = "Betriebe" Then
            ' Each business repeats the same three steps with its code.
            ' ErmittelungLagerAnfangsmenge recomputes Endmenge for all rows on every iteration, so
            ' the last pass leaves the table consistent.
            rs = New Recordset
            sBetriebscode = ""
            rs.Open("Select *from betriebe ", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do
                    '------------ Verbrauchsmenge eintragen ---------------
                    sBetriebscode = IstNull(rs.Fields("code").Value)

                    ' Passing the business code restricts both the lager upsert and the purchase
                    ' reset to that business's rows.
                    ErmittelungLagerVerbrauch(sBetriebscode)

                    '----------Zukauf ermitteln -----------

                    ErmittelungLagerZukauf(sBetriebscode)
                    '----------Lager Insert oder Update ----------
                    ErmittelungLagerAnfangsmenge()
                    rs.MoveNext()
                Loop Until rs.EOF = True
            End If

            rs.Close()
        End If

    End Sub
    ''' <summary>
    ''' Mirrors ErmittelungLagerZukauf for consumption, but reads the product from the Mittelcode
    ''' column of its query rather than Mittelnr.
    ''' </summary>
    Private Sub ErmittelungLagerVerbrauch(ByVal scode As String)
        Dim rs As New Recordset
        Dim ssql = ErmittelungLagerVerbrauchSQL(scode)
        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' As for purchases, the year comes from the row only when the box is unchecked;
                ' the quantity overwrites Verbrauchsmenge.
                InsertMittelverbrauch(If(chkAusdruckOhneWnr.Checked, nJahr, CInt(IstNullN(rs.Fields("wirtschaftsjahr").Value))), IstNull(rs.Fields("Mittelcode").Value), IstNullN(rs.Fields("Gesamtmenge").Value), scode)
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If

        rs.Close()
    End Sub

    ''' <summary>
    ''' lagerdruck is matched on the product code alone, not on year or business, so this upsert
    ''' keeps at most one row per code from these calls. On update only the name and opening
    ''' quantity change.
    ''' </summary>
    Private Sub InsertAnfangsmengeDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal seinheit As String, ByVal sMittel As String, ByVal sBcode As String)
        Dim rs As New Recordset

        ' The datum stored on a new row is the end date set by ErmittelungLagerEndbestand.
        rs.Open("Select * from lagerdruck where code = '" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
            rs.Fields("Code").Value = mcode
            rs.Fields("Bezeichnung").Value = sMittel
            rs.Fields("Einheit").Value = seinheit
            rs.Fields("Verbrauchsmenge").Value = 0
            rs.Fields("Anfangsmenge").Value = menge
            rs.Fields("Zukauf").Value = 0
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("datum").Value = dEnddate
            rs.Update()
        Else

            rs.Fields("Bezeichnung").Value = sMittel
            rs.Fields("Anfangsmenge").Value = menge
            rs.Update()
        End If

        rs.Close()
    End Sub
    ''' <summary>
    ''' Looks up the product's unit name first, then upserts lagerdruck by code; an existing row
    ''' gets only its name and zukauf replaced.
    ''' </summary>
    Private Sub InsertZukaufDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sMittel As String, ByVal sBcde As String)

        Dim rs As New Recordset
        Dim ssql = ""
        Dim seinheit = ""
        ssql = "SELECT Mittel.Code, Einheiten.Bezeichnung FROM (Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        ssql = ssql & " WHERE (Mittel.Code = '" & Replace(mcode, "'", "''") & "')"

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            ' If the product is not found, the unit stays the empty string.
            seinheit = rs.Fields("Bezeichnung").Value
        End If
        rs.Close()

        rs.Open("Select * from lagerdruck where code = '" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
            rs.Fields("Code").Value = mcode
            rs.Fields("Bezeichnung").Value = sMittel
            rs.Fields("Einheit").Value = seinheit
            rs.Fields("Verbrauchsmenge").Value = 0
            rs.Fields("Anfangsmenge").Value = 0
            rs.Fields("Zukauf").Value = menge
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("datum").Value = dEnddate
            rs.Update()
        Else

            rs.Fields("Bezeichnung").Value = sMittel
            rs.Fields("zukauf").Value = menge
            rs.Update()
        End If

        rs.Close()
    End Sub
    ''' <summary>
    ''' Unlike the purchase and opening-quantity helpers, this one never looks for an existing
    ''' lagerdruck row. Every call appends a new row, and Bezeichnung is not set.
    ''' </summary>
    Private Sub InsertVerbrauchDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)
        Dim rs As New Recordset
        Dim ssql = ""
        Dim seinheit = ""
        ssql = "SELECT Mittel.Code, Einheiten.Bezeichnung FROM (Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        ssql = ssql & " WHERE (Mittel.Code = '" & Replace(mcode, "'", "''") & "')"
        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False And rs.BOF = False Then
            seinheit = rs.Fields("Bezeichnung").Value
        End If

        rs.Close()

        ' The table is opened only to obtain an updatable recordset for AddNew.
        rs.Open("Select * from lagerdruck", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        rs.AddNew()
        rs.Fields("Code").Value = mcode
        rs.Fields("Einheit").Value = seinheit
        rs.Fields("Verbrauchsmenge").Value = menge
        rs.Fields("Anfangsmenge").Value = 0
        rs.Fields("Zukauf").Value = 0
        rs.Fields("Wirtschaftsjahr").Value = wnr
        rs.Fields("datum").Value = dEnddate
        rs.Update()
        rs.Close()
    End Sub

    ''' <summary>
    ''' Upserts the purchase total into lager, keyed by year, product and business code.
    ''' </summary>
    Private Sub InsertMittelzukauf(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)

        Dim rs As New Recordset
        Dim rs2 As New Recordset
        Dim seinheitcode = ""

        ' The unit code is copied onto a newly inserted lager row; it stays empty if the product
        ' is missing.
        rs2.Open("Select einheitnr from mittel where code ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs2.EOF = False And rs2.BOF = False Then
            seinheitcode = IstNull(rs2.Fields("Einheitnr").Value)
        End If
        rs2.Close()

        ' The business code is part of the key, so the empty-code totals and each business's
        ' figures live in separate rows for the same product and year.
        rs.Open("select * from lager where wirtschaftsjahr = " & wnr & " and Mittelnr = '" & Replace(mcode, "'", "''") & "' and Betriebscode ='" & Replace(sBcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False And rs.BOF = False Then
            ' The quantity is assigned, not added, because it is already the full sum from the
            ' grouped query.
            rs.Fields("Zukauf").Value = menge
            rs.Update()
        Else
            rs.AddNew()
            ' A new row gets a fresh GUID as its Code. Its other quantity columns are left unset
            ' here and may be NULL until ErmittelungLagerAnfangsmenge replaces NULLs.
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("Mittelnr").Value = mcode
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("einheitcode").Value = seinheitcode
            rs.Fields("Zukauf").Value = menge
            rs.Fields("Betriebscode").Value = sBcode
            rs.Update()
        End If

        rs.Close()
    End Sub
    ''' <summary>
    ''' Same upsert as InsertMittelzukauf, keyed by year, product and business code, but writing
    ''' Verbrauchsmenge.
    ''' </summary>
    Private Sub InsertMittelverbrauch(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)

        Dim rs As New Recordset
        Dim rs2 As New Recordset
        Dim seinheitcode = ""
        rs2.Open("Select einheitnr from mittel where code ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs2.EOF = False And rs2.BOF = False Then
            seinheitcode = IstNull(rs2.Fields("Einheitnr").Value)
        End If
        rs2.Close()

        rs.Open("select * from lager where wirtschaftsjahr = " & wnr & " and Mittelnr = '" & Replace(mcode, "'", "''") & "' and betriebscode = '" & Replace(sBcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)


        If rs.EOF = False And rs.BOF = False Then
            ' Assigned rather than added, since the query already delivers the consumption total.
            rs.Fields("Verbrauchsmenge").Value = menge
            rs.Update()
        Else
            rs.AddNew()
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("Mittelnr").Value = mcode
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("einheitcode").Value = seinheitcode
            rs.Fields("Verbrauchsmenge").Value = menge
            rs.Fields("Betriebscode").Value = sBcode
            rs.Update()
        End If

        rs.Close()
    End Sub


    ''' <summary>
    ''' CheckedChanged also fires when the button is cleared, so only the newly selected button sets
    ''' the date.
    ''' </summary>
    Private Sub radFebruar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFebruar.CheckedChanged
        If radFebruar.Checked = True Then
            ' The day.month text plus the current year is converted to the picker's date under the
            ' current culture, giving 1 February of this year.
            dtFilterBis.Value = "01.02." & Year(Now.Date)
        End If
    End Sub

    Private Sub radMai_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMai.CheckedChanged
        If radMai.Checked = True Then
            dtFilterBis.Value = "01.05." & Year(Now.Date)
        End If
    End Sub

    Private Sub radAugust_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radAugust.CheckedChanged
        If radAugust.Checked = True Then
            dtFilterBis.Value = "01.08." & Year(Now.Date)
        End If
    End Sub

    Private Sub radNovember_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNovember.CheckedChanged
        If radNovember.Checked = True Then
            dtFilterBis.Value = "01.11." & Year(Now.Date)
        End If
    End Sub
End Class
