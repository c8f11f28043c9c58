' Handlers on the bookings form that fill the result grid grdResults from queries on Buchung and
' build a count (Auszählung) for the booking shown in the edit fields. Both list routines reset
' the grid to its header row and add one row per booking: code, number, date, a letter for the
' booking type, fiscal year and remark. They then load the first row through LoadBuchung and show
' the total in lblGesamtSuche. The count routine runs in a fixed order under one new GUID: section
' rows, then a header row, then one erstellenzaehlung call per matching reason code. All queries
' use the shared connection conn and the current year nWirtschaftsJahr, and sAccess = 1 selects
' Access syntax instead of the SQL Server form.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Web
Imports System.Text.RegularExpressions
Imports ADODB
Imports C1.C1Zip

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists bookings of the current fiscal year that are linked to more than two machines. COUNT
    ''' on Maschinen.Bezeichnung counts only non-null names. The year test can sit in HAVING because
    ''' Wirtschaftsjahr is one of the grouping columns.
    ''' </summary>
    Private Sub MehrAls2MaschinenProGAPBuchungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MehrAls2MaschinenProGAPBuchungToolStripMenuItem.Click
        Dim rsFind As New Recordset
        Dim sSql As String = ""
        Dim sTempVar As String
        Dim lCnt As Integer
        Dim sVermerk As String = ""

        sTempVar = ""
        ' Leaves only the header row, so the first data row is row 1, matching the start value of
        ' lCnt.
        grdResults.Rows.Count = 1

        sSql = " SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Vermerk, Buchung.Wirtschaftsjahr AS Wjahr, "
        sSql = sSql & " Buchung.BuchungsartCode, COUNT(Maschinen.Bezeichnung) AS Anzahl"
        sSql = sSql & " FROM ((Buchung INNER JOIN"
        sSql = sSql & " BuchungMaschinen ON Buchung.Buchungsnr = BuchungMaschinen.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaschinen.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code)"
        sSql = sSql & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
        sSql = sSql & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (COUNT(Maschinen.Bezeichnung) > 2)"

        rsFind.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        lCnt = 1

        ' Testing both EOF and BOF detects an empty result before the loop. The LoadBuchung call
        ' inside this block therefore runs only when row 1 exists.
        If rsFind.EOF = False And rsFind.BOF = False Then
            Do While rsFind.EOF = False

                ' The remark is copied only when IstNull returns a non-empty string for it.
                ' Otherwise column 5 receives an empty string.
                If IstNull(rsFind.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = rsFind.Fields("Vermerk").Value
                End If

                grdResults.AddItem("")
                grdResults.Item(lCnt, 0) = rsFind.Fields("BCode").Value
                grdResults.Item(lCnt, 1) = rsFind.Fields("Nr").Value
                grdResults.Item(lCnt, 2) = rsFind.Fields("Datum").Value
                ' Maps type codes 1 to 8 to the short letters shown in column 3. sTempVar is not
                ' reset per row, so any other code repeats the letter of the previous row, or an
                ' empty string on the first row.
                If rsFind.Fields("Buchungsartcode").Value = "1" Then
                    sTempVar = "P"
                ElseIf rsFind.Fields("Buchungsartcode").Value = "2" Then
                    sTempVar = "B"
                ElseIf rsFind.Fields("Buchungsartcode").Value = "3" Then
                    sTempVar = "A"
                ElseIf rsFind.Fields("Buchungsartcode").Value = "4" Then
                    sTempVar = "E"
                ElseIf rsFind.Fields("Buchungsartcode").Value = "5" Then
                    sTempVar = "D"
                ElseIf rsFind.Fields("Buchungsartcode").Value = "6" Then
                    sTempVar = "H"
                ElseIf rsFind.Fields("BuchungsartCode").Value = "7" Then
                    sTempVar = "F"
                ElseIf rsFind.Fields("BuchungsartCode").Value = "8" Then
                    sTempVar = "Di"
                End If
                grdResults.Item(lCnt, 3) = sTempVar
                grdResults.Item(lCnt, 4) = rsFind.Fields("WJahr").Value
                grdResults.Item(lCnt, 5) = sVermerk
                lCnt = lCnt + 1
                rsFind.MoveNext()
            Loop

            ' Row 1 holds the first booking returned. Its number in column 1 and year in column 4
            ' select the booking that LoadBuchung shows.
            LoadBuchung(grdResults.Item(1, 1), grdResults.Item(1, 4))
        End If
        rsFind.Close()

        ' The count excludes the header row. For example, three hits give Rows.Count 4 and the
        ' text "3 Buchungen vorhanden"; no hits give "0 Buchungen vorhanden".
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"

        ' Switches docPersonen to its second page, while the application-method filter switches it
        ' to the first.
        docPersonen.SelectedIndex = 1
        docMaterial.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Both import menu items call importErntebeginnBuchungen with the start date from dtFilterVon.
    ''' They differ only in the scope text passed, here "ALL" and "GAP" in the next handler.
    ''' </summary>
    Private Sub ImportBuchungenToolStripMenuItemVonDatum_Click(sender As Object, e As EventArgs) Handles ImportBuchungenToolStripMenuItemVonDatum.Click
        importErntebeginnBuchungen(dtFilterVon.Value, "ALL")
    End Sub

    Private Sub ImportBuchungenAbgabeDatumVon_Click(sender As Object, e As EventArgs) Handles ImportBuchungenAbgabeDatumVon.Click
        importErntebeginnBuchungen(dtFilterVon.Value, "GAP")
    End Sub

    ''' <summary>
    ''' Serves two menu items. The sections are read using the year in txtWirtschaftsjahr, but every
    ''' row written here carries nWirtschaftsJahr. The two values must agree for the count to match
    ''' the booking on screen.
    ''' </summary>
    Private Sub AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.Click, AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem.Click
        Dim PersCode As String
        Dim PersName As String
        Dim sSql As String
        Dim rstempZaehlungen As New ADODB.Recordset
        Dim rstempBuchung As ADODB.Recordset
        Dim VorgabeCode As String
        Dim nZeile As Integer
        Dim dgesamtflaeche As Single
        Dim sNullgrund As String
        Dim sngStunden As Single
        Dim stempSql As String
        Dim nWahr As Integer

        PersCode = ""
        PersName = ""
        sSql = ""
        rstempBuchung = New ADODB.Recordset
        VorgabeCode = ""
        nZeile = 0
        dgesamtflaeche = 0
        sNullgrund = ""

        ' nWahr is the value the Standard column holds for a default person. Access stores True as
        ' -1, so sAccess = 1 switches it from 1 to -1.
        nWahr = 1

        If sAccess = 1 Then
            nWahr = -1
        Else
            nWahr = 1
        End If

        sSql = "Select * from Buchungwiesenabschnitte where wirtschaftsjahr=" & Val(txtWirtschaftsjahr.Text) & " and Buchungsnr=" & Val(txtBuchungsNr.Text)
        ' This single GUID is the code of every section row, of the zaehlungen header and of the
        ' points that erstellenzaehlung creates. It is what ties the whole count together.
        VorgabeCode = CreateGUID()
        rstempBuchung.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rstempBuchung.EOF = False And rstempBuchung.BOF = False Then
            Do While rstempBuchung.EOF = False
                nZeile = nZeile + 1

                ' The table is opened, given one new row and closed again for each booked section.
                ' As a result, each section is written before the next one is read.
                rstempZaehlungen.Open("select * from zaehlungenwiesenabschnitte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rstempZaehlungen.AddNew()
                rstempZaehlungen.Fields("code").Value = VorgabeCode
                rstempZaehlungen.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rstempZaehlungen.Fields("wiesenabschnittcode").Value = rstempBuchung.Fields("wiesenabschnittcode").Value
                ' Pads the running row number to two digits. Row 3 is stored as "03" and row 12 as
                ' 12; numbers from 100 on would take three digits.
                If nZeile < 10 Then
                    rstempZaehlungen.Fields("zeile").Value = "0" & nZeile
                Else
                    rstempZaehlungen.Fields("zeile").Value = nZeile
                End If
                rstempZaehlungen.Update()
                rstempZaehlungen.Close()

                ' Sums the area of all booked sections. The total is stored as gesamtflaeche and
                ' drives the hour estimate below. With no sections it stays 0.
                dgesamtflaeche = dgesamtflaeche + rstempBuchung.Fields("flaeche").Value

                rstempBuchung.MoveNext()
            Loop
        End If
        rstempBuchung.Close()

        ' The section rows above are already written under VorgabeCode when this lookup runs. If
        ' no default user exists, those rows are removed again and the method exits without
        ' creating the matching zaehlungen row.
        sSql = "SELECT Code, Vorname, Nachname FROM Personen WHERE (Standard = " & nWahr & ")"
        rstempBuchung.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rstempBuchung.EOF = False And rstempBuchung.BOF = False Then
            PersCode = rstempBuchung.Fields("code").Value
            PersName = rstempBuchung.Fields("nachname").Value & " " & rstempBuchung.Fields("vorname").Value
        Else
            '************************************************************************************************************************
            'Standardanwender muss zuerst in den Einstellungen definiert werden
            '************************************************************************************************************************
            MsgBox("Es gibt keinen Standardanwender ! Bitte zuerst einen Standardanwender definieren !", vbCritical, "Standardanwender")
            rstempBuchung.Close()
            ParameterAbfrage("DELETE FROM zaehlungenwiesenabschnitte WHERE code = ?", VorgabeCode).Execute()
            Exit Sub
        End If
        ' The header row is written only after a default person has been found, so a count with
        ' sections but no header is never left behind by that check.
        rstempZaehlungen.Open("Select * from zaehlungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rstempZaehlungen.AddNew()
        rstempZaehlungen.Fields("code").Value = VorgabeCode
        rstempZaehlungen.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
        ' Uses the date part only, so the creation date is two days before today at midnight.
        rstempZaehlungen.Fields("erstellungsdatum").Value = Now.Date.AddDays(-2)
        rstempZaehlungen.Fields("zaehlungsart").Value = "1"
        rstempZaehlungen.Fields("zaehlmethode").Value = "2"
        rstempZaehlungen.Fields("anwender").Value = PersCode
        rstempZaehlungen.Fields("anwendername").Value = PersName
        rstempZaehlungen.Fields("gesamtflaeche").Value = dgesamtflaeche
        rstempZaehlungen.Fields("gesendet").Value = False
        rstempZaehlungen.Update()
        rstempZaehlungen.Close()

        ' Restricts the reasons to a fixed list of eleven VerbandCode values. Only bookings that
        ' used one of these reasons lead to count points.
        sNullgrund = " (Einsatzgrund.VerbandCode = '113' OR Einsatzgrund.VerbandCode = '112' OR Einsatzgrund.VerbandCode = '8' OR Einsatzgrund.VerbandCode = '15' OR Einsatzgrund.VerbandCode = '9' OR Einsatzgrund.VerbandCode = '323' OR Einsatzgrund.VerbandCode = '208' OR Einsatzgrund.VerbandCode = '86' OR Einsatzgrund.VerbandCode = '16' " & _
                     " OR Einsatzgrund.VerbandCode = '930' OR Einsatzgrund.VerbandCode = '301')"
        ' Grouping by number, year, date and VerbandCode yields one row per distinct listed reason
        ' of this booking. The join to BuchungWiesenabschnitte only requires that the booking has
        ' sections, and the grouping removes the duplicates that this join multiplies.
        stempSql = "SELECT Buchung.Buchungsnr AS Nr, Buchung.Wirtschaftsjahr AS WJahr, Buchung.Buchungsdatum AS Datum, Einsatzgrund.VerbandCode"
        stempSql = stempSql & " FROM (((BuchungMittelEinsatzgrund INNER JOIN"
        stempSql = stempSql & " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) "
        stempSql = stempSql & " INNER Join Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code) INNER JOIN"
        stempSql = stempSql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND " & _
                              " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr)"
        stempSql = stempSql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Einsatzgrund.VerbandCode"
        stempSql = stempSql & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND "
        stempSql = stempSql & sNullgrund
        stempSql = stempSql & " AND (Buchung.Buchungsnr = " & Val(txtBuchungsNr.Text) & ")"
        stempSql = stempSql & " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"
        rstempZaehlungen.Open(stempSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rstempZaehlungen.EOF = False And rstempZaehlungen.BOF = False Then
            '******************************************************************************************************
            'Hier wird für die erstellte Buchung die Zählung auf Basis der zu zähldenden Nester durchgeführt
            'geschätzt wird mit 3",5 Bund wird hier mit 0,0003 pro dm2 geschätzt
            '******************************************************************************************************
            sngStunden = 0.0003 * dgesamtflaeche
            ' Caps the estimate. An area of 30,000 would give 9 hours but is limited to 7.
            If sngStunden > 7 Then sngStunden = 7
            ' The row counter is reused and restarts at 1, so erstellenzaehlung receives the
            ' position of each reason within this count.
            nZeile = 0
            Do While rstempZaehlungen.EOF = False
                nZeile = nZeile + 1
                Call erstellenzaehlung(rstempZaehlungen.Fields("datum").Value, rstempZaehlungen.Fields("verbandcode").Value, VorgabeCode, sngStunden, nZeile)
                rstempZaehlungen.MoveNext()
            Loop
            ' Raises every Stunden value below 0.1 to 0.1. The statement has no code condition, so
            ' it applies to all rows in ZaehlungenPunkte, not only to the count just created.
            conn.Execute("UPDATE ZaehlungenPunkte set Stunden = 0.1 WHERE (Stunden < 0.1)")
        End If
        rstempZaehlungen.Close()
        ' Also shown when no listed reason matched. In that case only the section rows and the
        ' header exist for the new code.
        MsgBox("Auszählung wurde erfolgreich erstellt", vbInformation, "Auszählung erstellt")
    End Sub


    ''' <summary>
    ''' Index 0 of the method box stands for all methods. Every other entry is a mytxtItem whose
    ''' mysData carries the Ausbringungcode used as filter.
    ''' </summary>
    Private Sub BuchungenNachAusbringungsmethodeFilternToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.Click
        Dim smyfiltercode As String
        smyfiltercode = ""
        ' Index 0 (all methods) passes an empty code, for which the query drops that condition.
        If tscboAusbringungsmethode.ComboBox.SelectedIndex > 0 Then
            Dim MyitemCode As mytxtItem
            MyitemCode = DirectCast(tscboAusbringungsmethode.ComboBox.SelectedItem, mytxtItem)
            smyfiltercode = MyitemCode.mysData
        Else
            smyfiltercode = ""
        End If


        ConFilterAusbringmethode(smyfiltercode)
    End Sub

    ''' <summary>
    ''' Lists bookings of the current fiscal year whose date lies between dtFilterVon and
    ''' dtFilterBis, optionally limited to one application method, newest first.
    ''' </summary>
    Private Sub ConFilterAusbringmethode(scode As String)
        Dim rsFind As New Recordset
        Dim sSql As String = ""
        Dim sTempVar As String
        Dim sVermerk As String = ""

        Dim lCnt As Integer
        lCnt = 1
        sTempVar = ""
        grdResults.Rows.Count = 1

        sSql = "SELECT Buchung.Code AS BCode, Buchung.BuchungsartCode, Buchung.Konzentration, Buchung.Buchungsnr AS Nr, Buchung.Wirtschaftsjahr AS WJahr,"

        If sAccess = 1 Then
            sSql = sSql & " Buchung.Buchungsdatum AS Datum, Buchung.Vermerk as Vermerk"
        Else
            sSql = sSql & " Buchung.Buchungsdatum AS Datum, Buchung.Vermerk as Vermerk"
        End If

        sSql = sSql & " FROM Buchung"
        If sAccess = 1 Then
            ' The Access form embeds the pickers' values as text inside datevalue, so their string
            ' form must be readable by Access as a date.
            sSql = sSql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
        Else
            ' Style 104 reads the dates as dd.mm.yyyy, so they are embedded as text in that form,
            ' without the pickers' time of day.
            sSql = sSql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If
        ' Doubling single quotes keeps a code containing an apostrophe a literal. An empty code
        ' adds no condition and lists all methods.
        If scode <> "" Then sSql = sSql & " AND (Ausbringungcode = '" & Replace(scode, "'", "''") & "')"

        ' Newest date first, and within a date the highest number first. The booking loaded from
        ' row 1 is therefore the latest one in the range.
        sSql = sSql & " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"

        rsFind.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rsFind.EOF = False And rsFind.BOF = False Then
            Do While rsFind.EOF = False

                If IstNull(rsFind.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = rsFind.Fields("Vermerk").Value
                End If

                grdResults.AddItem("")
                grdResults.Item(lCnt, 0) = rsFind.Fields("BCode").Value
                grdResults.Item(lCnt, 1) = rsFind.Fields("Nr").Value
                grdResults.Item(lCnt, 2) = rsFind.Fields("Datum").Value
                ' Here the remark is written only inside the branches, so for a type code outside
                ' 1 to 8 column 5 stays empty while the letter carries over from the previous row.
                If rsFind.Fields("BuchungsartCode").Value = "1" Then
                    sTempVar = "P"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "2" Then
                    sTempVar = "B"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "3" Then
                    sTempVar = "A"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "4" Then
                    sTempVar = "E"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "5" Then
                    sTempVar = "D"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "6" Then
                    sTempVar = "H"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "7" Then
                    sTempVar = "F"
                    grdResults.Item(lCnt, 5) = sVermerk
                ElseIf rsFind.Fields("BuchungsartCode").Value = "8" Then
                    sTempVar = "Di"
                    grdResults.Item(lCnt, 5) = sVermerk
                End If

                grdResults.Item(lCnt, 3) = sTempVar
                grdResults.Item(lCnt, 4) = rsFind.Fields("WJahr").Value

                lCnt = lCnt + 1
                rsFind.MoveNext()
            Loop


            ' Loads the first listed booking, as in the machine list, only when at least one
            ' booking matched.
            LoadBuchung(grdResults.Item(1, 1), grdResults.Item(1, 4))
        End If
        rsFind.Close()

        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"

        ' Switches docPersonen to its first page, unlike the machine list, which selects index 1.
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0

    End Sub

End Class
