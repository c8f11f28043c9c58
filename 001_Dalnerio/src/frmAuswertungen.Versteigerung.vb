' Fills the selection grids of the Versteigerung evaluation from the database and turns the rows a
' user selects into a SQL filter for a report. LoadVersteigerungCombos gives every grid a header
' row 0, a match-all entry with code 0 in row 1, and data rows from row 2 on, with a key or index
' in column 0 and display text in column 1. The click handler indexes row 1 of every grid, so the
' grids must be loaded before any of its buttons is used. The handler ANDs one OR-group per grid,
' passes the result to GetSqlStringVersteigerung, and then either previews the report with List &
' Label or hands the SQL to Auswertung.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Newtonsoft.Json

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    'Procedur für Versteigerung laden
    Private Sub LoadVersteigerungCombos()

        ' One recordset serves every query, so each Open below is paired with a Close before the
        ' next Open, as ADODB will not reopen a recordset that is still open.
        Dim RecTemp1 As New Recordset
        Dim SQL As String = ""
        Dim i, nAktiv As Int32
        ' Data rows start at index 2 because row 0 is the fixed header and row 1 is the match-all
        ' entry; i is reset to 2 before each list.
        i = 2
        nAktiv = 1

        ' The value compared against the aktiv columns of Wiesenabschnitte and Wiesen is -1 when
        ' sAccess is 1, otherwise 1.
        If sAccess = 1 Then
            nAktiv = -1
        Else
            nAktiv = 1
        End If

        ' Setting Rows.Count to 1 drops every row but the header, so calling this again rebuilds
        ' the lists without duplicates.
        Me.grdVersteigerungWiesenab.Rows.Count = 1
        Me.grdVersteigerungWiesenab.AddItem("")
        Me.grdVersteigerungWiesenab(1, 0) = 0
        Me.grdVersteigerungWiesenab(1, 1) = "-> Alle Wiesenabschnitte <-"

        Me.grdVersteigerungWiesen.Rows.Count = 1
        Me.grdVersteigerungWiesen.AddItem("")
        Me.grdVersteigerungWiesen(1, 0) = 0
        Me.grdVersteigerungWiesen(1, 1) = "-> Alle Wiesen <-"

        Me.grdVersteigerungSorten.Rows.Count = 1
        Me.grdVersteigerungSorten.AddItem("")
        Me.grdVersteigerungSorten(1, 0) = 0
        Me.grdVersteigerungSorten(1, 1) = "-> Alle Sorten <-"

        Me.grdVersteigerungGroessen.Rows.Count = 1
        Me.grdVersteigerungGroessen.AddItem("")
        Me.grdVersteigerungGroessen(1, 0) = 0
        Me.grdVersteigerungGroessen(1, 1) = "-> Alle Grössen <-"

        Me.grdVersteigerungVermerk.Rows.Count = 1
        Me.grdVersteigerungVermerk.AddItem("")
        Me.grdVersteigerungVermerk(1, 0) = 0
        Me.grdVersteigerungVermerk(1, 1) = "-> Alle Vermerke <-"

        ' Only Vermerk values of the current Wirtschaftsjahr are loaded, and the HAVING clause
        ' leaves out empty notes.
        SQL = "Select DISTINCT Vermerk FROM Versteigerung WHERE (Wirtschaftsjahr = " & (nWirtschaftsJahr) & ") GROUP BY Vermerk HAVING (Vermerk <> '')" _
        & " order by Vermerk"
        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Do...Loop Until runs its body once before testing, so this guard keeps an empty result
        ' from reading Fields with no current record.
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungVermerk.AddItem("")
                ' Column 0 gets the row index rather than a database key; for Vermerk, Groesse and
                ' Verpackung the filter later uses the column 1 text.
                Me.grdVersteigerungVermerk(i, 0) = i
                Me.grdVersteigerungVermerk(i, 1) = RecTemp1.Fields("vermerk").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        i = 2
        ' GROUP BY yields each Groesse once for the year; unlike Vermerk, empty values are not
        ' excluded.
        SQL = "Select Groesse FROM VersteigerungErloese WHERE (Wirtschaftsjahr = " & (nWirtschaftsJahr) & ") GROUP BY Groesse" _
        & " order by groesse"
        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungGroessen.AddItem("")
                Me.grdVersteigerungGroessen(i, 0) = i
                Me.grdVersteigerungGroessen(i, 1) = RecTemp1.Fields("groesse").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        i = 2
        Me.grdVersteigerungVerpackung.Rows.Count = 1
        Me.grdVersteigerungVerpackung.AddItem("")
        Me.grdVersteigerungVerpackung(1, 0) = 0
        Me.grdVersteigerungVerpackung(1, 1) = "-> Alle Verpackungen <-"
        SQL = "Select Verpackung FROM VersteigerungErloese WHERE (Wirtschaftsjahr = " & (nWirtschaftsJahr) & ") GROUP BY Verpackung" _
        & " order by Verpackung"
        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungVerpackung.AddItem("")
                Me.grdVersteigerungVerpackung(i, 0) = i
                Me.grdVersteigerungVerpackung(i, 1) = RecTemp1.Fields("Verpackung").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        i = 2
        ' The fixed quality entries are added at the end of the method, but i is reset here for
        ' the Sorten loop that follows.
        Me.grdVersteigerungQualitaet.Rows.Count = 1
        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(1, 0) = 0
        Me.grdVersteigerungQualitaet(1, 1) = "-> Alle Qualitäten <-"

        ' Only sorts referenced by some Wiesenabschnitt are listed, with no year or aktiv
        ' restriction; column 0 holds Sorten.Code.
        SQL = "SELECT Sorten.Code, Sorten.Sortenname AS Name FROM (Sorten INNER JOIN Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode)" _
        & " GROUP BY Sorten.Code, Sorten.Sortenname ORDER BY Sorten.Sortenname"
        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungSorten.AddItem("")
                Me.grdVersteigerungSorten(i, 0) = RecTemp1.Fields("Code").Value
                Me.grdVersteigerungSorten(i, 1) = RecTemp1.Fields("name").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        i = 2
        ' An empty sSort orders by Wiese name, any other value by grundstuecksnr; the two queries
        ' differ only in that first sort key.
        If sSort = "" Then
            SQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            SQL = SQL & " FROM ((Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQL = SQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQL = SQL & " where (wiesenabschnitte.aktiv = " & nAktiv & ")"
            SQL = SQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        Else
            SQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            SQL = SQL & " FROM ((Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQL = SQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQL = SQL & " where (wiesenabschnitte.aktiv = " & nAktiv & ")"
            SQL = SQL & " ORDER BY Wiesen.grundstuecksnr, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If

        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungWiesenab.AddItem("")
                Me.grdVersteigerungWiesenab(i, 0) = RecTemp1.Fields("code").Value
                ' The display text reads Wiesenname/Bemerkung/Sortenname/Pflanzdatum, while column
                ' 0 keeps the Wiesenabschnitt code used by the filter.
                Me.grdVersteigerungWiesenab(i, 1) = RecTemp1.Fields("Wiesenname").Value & "/" _
                & RecTemp1.Fields("Bemerkung").Value & "/" _
                & RecTemp1.Fields("sortenname").Value & "/" _
                & RecTemp1.Fields("pflanzdatum").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        i = 2
        If sSort = "" Then
            ' Same sort rule as for the Wiesenabschnitte above.
            SQL = "Select code, Wiesenname from wiesen where aktiv = " & nAktiv & " order by Wiesenname"
        Else
            SQL = "Select code, Wiesenname from wiesen where aktiv = " & nAktiv & " order by grundstuecksnr"
        End If

        RecTemp1.Open(SQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not RecTemp1.EOF And Not RecTemp1.BOF Then
            Do
                Me.grdVersteigerungWiesen.AddItem("")
                Me.grdVersteigerungWiesen(i, 0) = RecTemp1.Fields("code").Value
                Me.grdVersteigerungWiesen(i, 1) = RecTemp1.Fields("wiesenname").Value
                i = i + 1
                RecTemp1.MoveNext()
            Loop Until (RecTemp1.EOF)
        End If
        RecTemp1.Close()

        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(2, 0) = 1
        Me.grdVersteigerungQualitaet(2, 1) = "Normale Qualität"
        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(3, 0) = 2
        Me.grdVersteigerungQualitaet(3, 1) = "Industrie Gepflückt"
        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(4, 0) = 3
        Me.grdVersteigerungQualitaet(4, 1) = "Industrie Aufgesammelt"
        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(5, 0) = 4
        Me.grdVersteigerungQualitaet(5, 1) = "Schäler"
        Me.grdVersteigerungQualitaet.AddItem("")
        Me.grdVersteigerungQualitaet(6, 0) = 5
        Me.grdVersteigerungQualitaet(6, 1) = "Leergut"

    End Sub

    Private Sub lblVersteigerungSorten_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersteigerungSorten.DoubleClick
        ' A double-click on the label shows or hides both design buttons together, switching on
        ' the current visibility of cmdVersteigerungDesign.
        If Me.cmdVersteigerungDesign.Visible = False Then
            Me.cmdVersteigerungDesign.Visible = True
            Me.cmdVersteigerungDesignGrafik.Visible = True
        ElseIf Me.cmdVersteigerungDesign.Visible = True Then
            Me.cmdVersteigerungDesign.Visible = False
            Me.cmdVersteigerungDesignGrafik.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves preview, print, design and the two chart buttons; all of them build the
    ''' same filter first.
    ''' </summary>
    Private Sub cmdPreviewVersteigerung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewVersteigerung.Click, cmdVersteigerungPrint.Click, cmdVersteigerungDesign.Click, cmdVersteigerungGrafik.Click, cmdVersteigerungDesignGrafik.Click
        ' Each filter starts as a match-all LIKE '%' seed, which is both the result when nothing
        ' is selected and the marker for whether any condition was appended.
        Dim sWiesenabschnitt As String = "(VersteigerungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim sWiese As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim SortenCode As String = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Dim sQualitaet As String = "(Versteigerung.Qualitaet LIKE '%')"
        Dim sGroesse As String = "(VersteigerungErloese.Groesse LIKE '%')"
        Dim sVerpackung As String = "(VersteigerungErloese.Verpackung LIKE '%')"
        Dim sVermerk As String = "(Versteigerung.Vermerk LIKE '%')"
        Dim sFilter As String = ""
        Dim ResultString As String = ""
        Dim i As Int32 = 1

        ' The picker dates are copied into dStartdate and dEnddate before the SQL and the report
        ' are produced.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        'Versteigerung
        For i = 1 To Me.grdVersteigerungWiesenab.Rows.Count - 1
            If Me.grdVersteigerungWiesenab.Rows(i).Selected = True Then
                sWiesenabschnitt = sWiesenabschnitt & "VersteigerungWiesenabschnitte.WiesenabschnittCode LIKE '" & Me.grdVersteigerungWiesenab(i, 0) & "' OR "
            End If
        Next
        If sWiesenabschnitt <> "(VersteigerungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            ' The seed is 60 characters long, so Mid from 61 drops it and Length - 64 also drops
            ' the trailing " OR "; what is left is the OR list, which is wrapped in parentheses
            ' again.
            sWiesenabschnitt = Mid(sWiesenabschnitt, 61, sWiesenabschnitt.Length - 64)
            sWiesenabschnitt = "(" & sWiesenabschnitt & ")"
        End If

        For i = 1 To Me.grdVersteigerungWiesen.Rows.Count - 1
            If Me.grdVersteigerungWiesen.Rows(i).Selected = True Then
                sWiese = sWiese & "Wiesenabschnitte.WiesenCode LIKE '" & Me.grdVersteigerungWiesen(i, 0) & "' OR "
            End If
        Next
        If sWiese <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            ' With Wiesen 3 and 7 selected, the 38-character seed plus "…LIKE '3' OR …LIKE '7' OR
            ' " becomes "(Wiesenabschnitte.WiesenCode LIKE '3' OR Wiesenabschnitte.WiesenCode LIKE
            ' '7')".
            sWiese = Mid(sWiese, 39, sWiese.Length - 42)
            sWiese = "(" & sWiese & ")"
        End If

        For i = 1 To Me.grdVersteigerungSorten.Rows.Count - 1
            If Me.grdVersteigerungSorten.Rows(i).Selected = True Then
                ' Sorts and qualities match with "=" on the column 0 code, while Wiesen and
                ' Wiesenabschnitte use LIKE.
                SortenCode = SortenCode & "Wiesenabschnitte.Sortencode = '" & Me.grdVersteigerungSorten(i, 0) & "' OR "
            End If
        Next
        If SortenCode <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            SortenCode = Mid(SortenCode, 39, SortenCode.Length - 42)
            SortenCode = "(" & SortenCode & ")"
        End If

        For i = 1 To Me.grdVersteigerungQualitaet.Rows.Count - 1
            If Me.grdVersteigerungQualitaet.Rows(i).Selected = True Then
                sQualitaet = sQualitaet & "versteigerung.Qualitaet = '" & Me.grdVersteigerungQualitaet(i, 0) & "' OR "
            End If
        Next
        If sQualitaet <> "(Versteigerung.Qualitaet LIKE '%')" Then
            ' The quality seed is 34 characters, hence start 35 and Length - 38 to strip the seed
            ' and the final " OR ".
            sQualitaet = Mid(sQualitaet, 35, sQualitaet.Length - 38)
            sQualitaet = "(" & sQualitaet & ")"
        End If

        For i = 1 To Me.grdVersteigerungGroessen.Rows.Count - 1
            If Me.grdVersteigerungGroessen.Rows(i).Selected = True Then
                ' Groesse, Verpackung and Vermerk filter on the column 1 text; appending "" turns
                ' Nothing into an empty string, and doubled single quotes keep a value like O'x
                ' inside the SQL literal.
                sGroesse = sGroesse & "VersteigerungErloese.Groesse = '" & Replace(Me.grdVersteigerungGroessen(i, 1) & "", "'", "''") & "' OR "
            End If
        Next
        If sGroesse <> "(VersteigerungErloese.Groesse LIKE '%')" Then
            ' A 39-character seed gives start 40 and Length - 43.
            sGroesse = Mid(sGroesse, 40, sGroesse.Length - 43)
            sGroesse = "(" & sGroesse & ")"
        End If

        For i = 1 To Me.grdVersteigerungVerpackung.Rows.Count - 1
            If Me.grdVersteigerungVerpackung.Rows(i).Selected = True Then
                sVerpackung = sVerpackung & "VersteigerungErloese.Verpackung = '" & Replace(Me.grdVersteigerungVerpackung(i, 1) & "", "'", "''") & "' OR "
            End If
        Next
        If sVerpackung <> "(VersteigerungErloese.Verpackung LIKE '%')" Then
            ' Mid starts after the 42-character Verpackung seed.
            sVerpackung = Mid(sVerpackung, 43, sVerpackung.Length - 45)
            sVerpackung = "(" & sVerpackung & ")"
        End If

        For i = 1 To Me.grdVersteigerungVermerk.Rows.Count - 1
            If Me.grdVersteigerungVermerk.Rows(i).Selected = True Then
                sVermerk = sVermerk & "versteigerung.vermerk = '" & Replace(Me.grdVersteigerungVermerk(i, 1) & "", "'", "''") & "' OR "
            End If
        Next
        If sVermerk <> "(Versteigerung.Vermerk LIKE '%')" Then
            ' A 32-character seed gives start 33 and Length - 36.
            sVermerk = Mid(sVermerk, 33, sVermerk.Length - 36)
            sVermerk = "(" & sVermerk & ")"
        End If

        ' A selected match-all row wins over any other selection in the same grid and restores
        ' that grid's match-all condition.
        If Me.grdVersteigerungWiesen.Rows(1).Selected Then
            sWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If
        If Me.grdVersteigerungWiesenab.Rows(1).Selected Then
            sWiesenabschnitt = "(VersteigerungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If
        If Me.grdVersteigerungSorten.Rows(1).Selected Then
            SortenCode = "(Wiesenabschnitte.Sortencode LIKE '%')"
        End If
        If Me.grdVersteigerungQualitaet.Rows(1).Selected Then
            sQualitaet = "(Versteigerung.qualitaet LIKE '%')"
        End If
        If Me.grdVersteigerungGroessen.Rows(1).Selected Then
            sGroesse = "(VersteigerungErloese.Groesse LIKE '%')"
        End If
        If Me.grdVersteigerungVerpackung.Rows(1).Selected Then
            sVerpackung = "(VersteigerungErloese.Verpackung LIKE '%')"
        End If
        If Me.grdVersteigerungVermerk.Rows(1).Selected Then
            sVermerk = "(Versteigerung.vermerk LIKE '%')"
        End If

        ' The seven groups are ANDed, so a record must satisfy one selection in every grid that
        ' has a restriction.
        sFilter = sWiesenabschnitt & " and " & sWiese & " and " & SortenCode & " and " & sQualitaet & " and " & sGroesse & " and " & sVerpackung & " and " & sVermerk
        ResultString = GetSqlStringVersteigerung(sFilter)
        ' Print, design and the chart buttons show the same data (the chart in its own layout).
        If sender IsNot cmdPreviewVersteigerung Then
            Auswertung(sender, ResultString, If(CType(sender, Control).Name.Contains("Grafik"), "AuswertungenVersteigerungGrafik", "AuswertungenVersteigerung"), "Auswertungen Versteigerung")
            Exit Sub
        End If

        ' The reader starts as Nothing so Finally can tell whether GetDaten returned one that
        ' needs closing.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(ResultString)
            LL.SetDataBinding(rdr)
            ' Previews the AuswertungenVersteigerung.lst project from the reports folder under
            ' sAppPath, bound to the reader's rows.
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenVersteigerung.lst", False, _
                        evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, _
                        Me.Handle, "Auswertungen Versteigerung", False, "")
        Catch l As evrilix.ListLabel13.ListLabelException
            ' Only List & Label exceptions are caught and shown as information; any other
            ' exception still propagates after Finally has closed the reader.
            MessageBox.Show("Information: " & l.Message & vbNewLine, "Information", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
