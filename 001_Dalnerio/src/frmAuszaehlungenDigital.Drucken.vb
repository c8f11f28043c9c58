' Handles grid editing on this counting form, report output, and copying of counts into another
' year. A section code typed into grdWiesen is looked up to fill in its area, and CalcWiesen then
' totals that column into lblGesamtflaeche. Preview, print and design each rebuild a three-table
' DataSet for the code in lblCode through getdaten and pass it to LL. LL_AutoDefineNewPage adds
' header variables for the same code and the year held in wnr. CopyDaten duplicates a count's
' section rows, point rows and header row under one new code, and wnr, set from
' cboWirtschaftsjahr, selects the source year.
Imports evrilix.ListLabel13

Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 7 serves as the delete column, and MouseRow &gt; 0 ignores clicks on the header row.
    ''' After a Yes, the row removed is the grid's current row, grdAuszaehlung.Row.
    ''' </summary>
    Private Sub grdAuszaehlung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdAuszaehlung.MouseClick
        Dim nResult As MsgBoxResult
        'löschen ?
        If grdAuszaehlung.MouseCol = 7 And grdAuszaehlung.MouseRow > 0 Then
            nResult = MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...")
            If nResult = vbYes Then
                grdAuszaehlung.RemoveItem(grdAuszaehlung.Row)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only edits in column 1, the section code, start a lookup. The lookup writes the area into
    ''' column 2 of the same row, and the total is recomputed afterwards so the label matches the
    ''' grid. The three trailing arguments are passed as zero, zero and an empty string.
    ''' </summary>
    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        If e.Col = 1 Then
            getWiesen(grdWiesen(e.Row, 1), e.Row, 0, 0, "")
            CalcWiesen()
        End If
    End Sub

    ''' <summary>
    ''' Sums column 2 over all data rows, starting at row 1 to skip the header. Blank cells are
    ''' skipped, so a row whose code found no match adds nothing, while any other text must convert
    ''' through CDec. Example: areas 120.5 and 79.5 give a label showing 200 with two decimals in
    ''' the current culture's format, followed by m².
    ''' </summary>
    Private Sub CalcWiesen()
        Dim nWiesen As Integer
        Dim dGesamtFlaeche As Double
        Dim i As Integer
        nWiesen = 1
        dGesamtFlaeche = 0.0
        i = 0
        For nWiesen = 1 To grdWiesen.Rows.Count - 1
            If Convert.ToString(grdWiesen(nWiesen, 2)) <> "" Then dGesamtFlaeche = dGesamtFlaeche + IstNullN(CDec(grdWiesen(nWiesen, 2)))
        Next
        lblGesamtflaeche.Text = "Gesamtfläche " & Format(dGesamtFlaeche, "N2") & " m²"
    End Sub

    ''' <summary>
    ''' Looks up one section by its code and writes its area into column 2 of row nRow. When
    ''' markflaeche is true the gross area Bruttoflaeche is taken, otherwise Flaeche, and the other
    ''' selected columns are not read here. If no record matches, the cell keeps its previous value,
    ''' and if several match only the first is used.
    ''' </summary>
    Private Sub getWiesen(ByVal sCode As String, ByVal nRow As Integer, _
                          ByVal gesamthl As Decimal, _
                          ByVal hlcount As Decimal, ByVal sWiesenabhl As String)
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        sSQL = ""
        sSQL = "SELECT Kulturen.Kulturname, Wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.flaeche, " _
        & "Wiesenabschnitte.bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.Wassermenge, " _
        & "wiesenabschnitte.herbizidwassermenge, " _
        & "Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Code,Sorten.Sortenname"
        sSQL = sSQL & " FROM ((Wiesenabschnitte LEFT OUTER JOIN Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        sSQL = sSQL & " WHERE  (Wiesenabschnitte.Code = '" & Replace(sCode, "'", "''") & "')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            If rs.Fields("markflaeche").Value = True Then
                grdWiesen(nRow, 2) = IstNullN(rs.Fields("Bruttoflaeche").Value)
            Else
                grdWiesen(nRow, 2) = IstNullN(rs.Fields("Flaeche").Value)
            End If
            rs.MoveNext()
            nRow = nRow + 1
        End If
        rs.Close()
    End Sub

    Private Sub grdWiesen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick
        Dim nResult As MsgBoxResult
        'löschen ?
        If grdWiesen.MouseCol = 3 And grdWiesen.MouseRow > 0 Then
            nResult = MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...")
            If nResult = vbYes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
            End If
        End If
    End Sub

    Private Sub cmdPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        MsgBox("Sie können hier lediglich eine Übersicht ausdrucken, wenn Sie den Ausdruck fürs Spritzheft brauchen, " _
                & "dann gehen Sie bitte ins Formular Betriebsmappe -> Globalgap-Spritzheft und wählen die gewünschten Wiesen und rechts den Punkt 'Schädlinge/Krankheiten/Nützlinge' aus !", MsgBoxStyle.Information, "Ausdruck Spritzheft")
        Dim sCode As String
        sCode = lblCode.Text
        Try
            ' The DataSet is rebuilt on every click so the output reflects the current lblCode,
            ' and Preview mode is passed instead of Normal.
            LL.DataSource = getdaten()
            LL.Print(0, LlProject.List, sAppPath & "\reports\AuszaehlungenDigital.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auszählungen", False, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            Dim message As [String] = "Information: " + ex.Message + ControlChars.Cr + ControlChars.Lf
            MessageBox.Show(message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report data: table Haupt holds the zaehlungen rows for the code in lblCode,
    ''' Wiesenabschnitte holds its section rows and Punkte its count points. All three queries
    ''' filter on the same code but not on a year, so every year stored under that code is loaded.
    ''' Two relations then tie each child table to Haupt over the pair code and wirtschaftsjahr.
    ''' </summary>
    Private Function getdaten() As DataSet
        Dim Haupt2Wiese As Data.DataRelation
        Dim Haupt2Punkte As Data.DataRelation

        Dim MasterTabelleSpalten As DataColumn()
        Dim TochterTabelleWiesenabschnitteSpalten As DataColumn()
        Dim TochterTabellePunkteSpalten As DataColumn()

        Dim sqlstring As String
        Dim selCommand As System.Data.OleDb.OleDbDataAdapter
        Dim selCommandWiesenabschnitte As System.Data.OleDb.OleDbDataAdapter
        Dim selCommandPunkte As System.Data.OleDb.OleDbDataAdapter

        Dim myConnection As String


        Dim Daten As New DataSet
        Dim tblMaster As System.Data.DataTable
        Dim tblWiesenabschnittSlaves As System.Data.DataTable
        Dim tblPunktSlaves As System.Data.DataTable
        Dim Wiesenabschnitte As String = ""


        sqlstring = ""

        tblMaster = New DataTable("Haupt")
        tblPunktSlaves = New DataTable("Punkte")
        tblWiesenabschnittSlaves = New DataTable("Wiesenabschnitte")

        ' sAccess = 1 selects the Jet provider with Dalnerio.mdb in the application folder, and
        ' any other value uses the connection string in SQLConn.
        If sAccess = 1 Then
            myConnection = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            myConnection = SQLConn
        End If

        '--------------------------------
        'Wiesenabschnitte
        '--------------------------------
        Wiesenabschnitte = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, zaehlungenwiesenabschnitte.Code, zaehlungenwiesenabschnitte.Wirtschaftsjahr,"

        Wiesenabschnitte = Wiesenabschnitte & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.flaeche"

        ' These are inner joins, so a section without a matching meadow or variety is left out.
        ' Ordering by zeile keeps the rows in their stored line order.
        Wiesenabschnitte = Wiesenabschnitte & " FROM (((Wiesen INNER JOIN"
        Wiesenabschnitte = Wiesenabschnitte & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        Wiesenabschnitte = Wiesenabschnitte & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        Wiesenabschnitte = Wiesenabschnitte & " zaehlungenwiesenabschnitte ON Wiesenabschnitte.Code = zaehlungenwiesenabschnitte.WiesenabschnittCode) "
        Wiesenabschnitte = Wiesenabschnitte & " WHERE (zaehlungenwiesenabschnitte.Code = '" & Replace(lblCode.Text, "'", "''") & "') order by zeile"

        '--------------------------------
        'Punkte
        '-------------------------------
        sqlstring = "SELECT ZaehlungenPunkte.Code, zaehlungenpunkte.datum, ZaehlungenPunkte.Wirtschaftsjahr, ZaehlungenPunkte.Zaehlergebnis,"
        sqlstring = sqlstring & " dwlZaehlergebnisart.Bezeichnung AS Zaehlergebnisart, dwlZaehlungseinheit.Bezeichnung AS Zaehleinheit,"
        sqlstring = sqlstring & " dwlEinsatzgrund.Bezeichnung AS Zaehlgrund"
        ' The three inner joins replace the stored codes for result type, unit and reason with
        ' their Bezeichnung texts. A point whose code has no match in one of these lookup tables
        ' is left out.
        sqlstring = sqlstring & " FROM (((ZaehlungenPunkte INNER JOIN"
        sqlstring = sqlstring & " dwlZaehlergebnisart ON ZaehlungenPunkte.Zaehlergebnisart = dwlZaehlergebnisart.Code) INNER JOIN"
        sqlstring = sqlstring & " dwlZaehlungseinheit ON ZaehlungenPunkte.Zaehleinheit = dwlZaehlungseinheit.Code) INNER JOIN"
        sqlstring = sqlstring & " dwlEinsatzgrund ON ZaehlungenPunkte.Zaehlgrund = dwlEinsatzgrund.Code)"
        sqlstring = sqlstring & " WHERE (ZaehlungenPunkte.Code = '" & Replace(lblCode.Text, "'", "''") & "')"
        sqlstring = sqlstring & " ORDER BY ZaehlungenPunkte.Zeile"


        ' Haupt takes every column of zaehlungen, and its code and wirtschaftsjahr columns become
        ' the parent keys of both relations.
        selCommand = New System.Data.OleDb.OleDbDataAdapter("Select * from zaehlungen where code = '" & Replace(lblCode.Text, "'", "''") & "'", myConnection)
        selCommandWiesenabschnitte = New System.Data.OleDb.OleDbDataAdapter(Wiesenabschnitte, myConnection)
        selCommandPunkte = New System.Data.OleDb.OleDbDataAdapter(sqlstring, myConnection)


        ' Each adapter was given a connection string, so each Fill opens and closes its own
        ' connection.
        selCommand.Fill(tblMaster)
        selCommandWiesenabschnitte.Fill(tblWiesenabschnittSlaves)
        selCommandPunkte.Fill(tblPunktSlaves)

        ' The tables must be in the DataSet before relations between them can be added. The names
        ' given to the DataTable constructors are the names looked up below.
        Daten.Tables.Add(tblMaster)

        Daten.Tables.Add(tblWiesenabschnittSlaves)

        Daten.Tables.Add(tblPunktSlaves)


        ' Relationsspalten definieren
        With Daten.Tables("Haupt")
            ' Column lookups by name are case-insensitive, so "code" finds a column returned as
            ' Code. Parent and child arrays must have the same length and matching column types in
            ' the same order.
            ReDim MasterTabelleSpalten(1)
            MasterTabelleSpalten(0) = .Columns("code")
            MasterTabelleSpalten(1) = .Columns("wirtschaftsjahr")
        End With

        With Daten.Tables("Wiesenabschnitte")
            ReDim TochterTabelleWiesenabschnitteSpalten(1)
            TochterTabelleWiesenabschnitteSpalten(0) = .Columns("code")
            TochterTabelleWiesenabschnitteSpalten(1) = .Columns("wirtschaftsjahr")
        End With

        With Daten.Tables("Punkte")
            ReDim TochterTabellePunkteSpalten(1)
            TochterTabellePunkteSpalten(0) = .Columns("code")
            TochterTabellePunkteSpalten(1) = .Columns("wirtschaftsjahr")
        End With

        ' Relation hinzufügen
        Daten.Relations.Clear()
        Haupt2Wiese = New Data.DataRelation("Haupt2Wiese", _
          MasterTabelleSpalten, TochterTabelleWiesenabschnitteSpalten)
        Haupt2Punkte = New Data.DataRelation("Haupt2Punkte", _
          MasterTabelleSpalten, TochterTabellePunkteSpalten)
        Daten.Relations.Add(Haupt2Wiese)
        Daten.Relations.Add(Haupt2Punkte)


        Return (Daten)
    End Function

    ''' <summary>
    ''' Uses the same steps as the preview, but passes LlPrintMode.Normal instead of Preview.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        MsgBox("Sie können hier lediglich eine Übersicht ausdrucken, wenn Sie den Ausdruck fürs Spritzheft brauchen, " _
                    & "dann gehen Sie bitte ins Formular Betriebsmappe -> Globalgap-Spritzheft und wählen die gewünschten Wiesen und rechts den Punkt 'Schädlinge/Krankheiten/Nützlinge' aus !", MsgBoxStyle.Information, "Ausdruck Spritzheft")
        Dim sCode As String
        sCode = lblCode.Text

        Try
            LL.DataSource = getdaten()
            LL.Print(0, LlProject.List, sAppPath & "\reports\AuszaehlungenDigital.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Auszählungen", True, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            Dim message As [String] = "Information: " + ex.Message + ControlChars.Cr + ControlChars.Lf
            MessageBox.Show(message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies header variables from the zaehlungen row for lblCode and year wnr, with the count
    ''' type and method resolved to their Bezeichnung texts through inner joins. The Wirtschaftsjahr
    ''' variable is taken from wnr rather than from the record. If nothing matches, this handler
    ''' adds no variables.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As System.Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Dim sCode As String

        rs = New ADODB.Recordset

        sSQL = ""
        sCode = lblCode.Text
        Dim nr As Integer = 0
        sSQL = "SELECT Zaehlungen.Wirtschaftsjahr, Zaehlungen.Erstellungsdatum, dwlAuszaehlungsart.Bezeichnung AS zaehlart,"
        sSQL = sSQL & " dwlZaehlmethode.Bezeichnung AS zaehlmethode, Zaehlungen.Kommentar, Zaehlungen.Anwendername, Zaehlungen.Code"
        sSQL = sSQL & " FROM ((Zaehlungen INNER JOIN"
        sSQL = sSQL & " dwlAuszaehlungsart ON Zaehlungen.ZaehlungsArt = dwlAuszaehlungsart.Code) INNER JOIN"
        sSQL = sSQL & " dwlZaehlmethode ON Zaehlungen.ZaehlMethode = dwlZaehlmethode.Code)"
        ' wnr is appended without quotes, so it has to hold a numeric year; it comes from the text
        ' of cboWirtschaftsjahr.
        sSQL = sSQL & " where zaehlungen.code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & wnr
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                LL.Variables.Add("anwender", IstNull(rs.Fields("anwendername").Value), LlFieldType.Text)
                LL.Variables.Add("Wirtschaftsjahr", wnr, LlFieldType.Text)
                LL.Variables.Add("Kommentar", IstNull(rs.Fields("kommentar").Value), LlFieldType.Text)
                LL.Variables.Add("Auszaehlungsart", rs.Fields("zaehlart").Value, LlFieldType.Text)
                LL.Variables.Add("Zaehlmethode", rs.Fields("zaehlmethode").Value, LlFieldType.Text)
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Passes the same DataSet and report file to LL.Design that preview and print use, so the
    ''' tables and relations built by getdaten are present there too.
    ''' </summary>
    Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
        Dim sCode As String
        sCode = lblCode.Text

        ' List & Label errors while designing are caught and shown as information.
        Try
            LL.DataSource = getdaten()
            LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\AuszaehlungenDigital.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            Dim message As [String] = "Information: " + ex.Message + ControlChars.Cr + ControlChars.Lf
            MessageBox.Show(message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking flips the visibility of cmdDesign; the nested check amounts to a plain
    ''' toggle.
    ''' </summary>
    Private Sub lblResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblResults.DoubleClick
        If cmdDesign.Visible = False Then
            cmdDesign.Visible = True
        Else
            If cmdDesign.Visible = True Then
                cmdDesign.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' sDiaWiesen is set before ShowDialog, so it holds "Auszaehlungen" for as long as the modal
    ''' dialog is open.
    ''' </summary>
    Private Sub cmdShowDiaWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowDiaWiesen.Click
        Dim frmWiesen As New frmDiaWiesen
        sDiaWiesen = "Auszaehlungen"
        frmWiesen.ShowDialog()
    End Sub


    Private Sub AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Click

        ' Setting the row count to 1 drops every data row and leaves only the header row.
        grdWiesen.Rows.Count = 1

    End Sub

    Private Sub InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Click
        Dim scode As String = ""

        ' Only the count in the current row of grdResults is copied, and column 0 of that row
        ' holds its code.
        scode = grdResults(grdResults.Row, 0)

        'Werte in Datenbanktabelle einfügen

        CopyDaten(scode)

        ' The message appears once CopyDaten returns, also when it found no rows to copy.
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")

    End Sub


    Private Sub AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Click
        Dim sCode As String = ""
        Dim nResults As Integer

        ' Copies every data row of grdResults from row 1 on. Each CopyDaten call creates its own
        ' new code, so each copy stays separate.
        For nResults = 1 To grdResults.Rows.Count - 1
            sCode = grdResults(nResults, 0)
            CopyDaten(sCode)
        Next

        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    ''' <summary>
    ''' Duplicates one count from year wnr into year nWirtschaftsjahr in three passes: section rows,
    ''' then point rows, then the header row in zaehlungen. One new code from CreateGUID is shared
    ''' by all rows written, so the copied children still match their copied header on code. Rows
    ''' are only added, and the source rows are left as they are. If a table has no source rows, its
    ''' pass writes nothing.
    ''' </summary>
    Private Sub CopyDaten(ByVal scode As String)
        Dim rs As New ADODB.Recordset
        Dim rsW As New ADODB.Recordset
        Dim gcode As String
        Dim dDatum As Date
        Dim dErstellungsdatum As Date

        gcode = CreateGUID()

        rs.Open("select * from zaehlungenwiesenabschnitte where code ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                ' rsW is opened fresh for each row and closed after Update. It must be closed
                ' before the next Open, because an ADO Recordset cannot be opened while it is
                ' already open.
                rsW.Open("Select * from zaehlungenwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                'Neue Werte eintragen
                rsW.AddNew()
                rsW.Fields("code").Value = gcode
                rsW.Fields("wirtschaftsjahr").Value = nWirtschaftsjahr
                rsW.Fields("wiesenabschnittcode").Value = rs.Fields("wiesenabschnittcode").Value
                rsW.Fields("zeile").Value = rs.Fields("zeile").Value
                rsW.Update()
                rsW.Close()
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        rs.Open("select * from zaehlungenpunkte where code ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                rsW.Open("Select * from zaehlungenpunkte", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                'Neue Werte eintragen
                rsW.AddNew()
                rsW.Fields("code").Value = gcode
                ' Each copied point gets its own codeN, while code links it to the new header.
                rsW.Fields("codeN").Value = CreateGUID()
                rsW.Fields("wirtschaftsjahr").Value = nWirtschaftsjahr
                rsW.Fields("zaehlergebnisart").Value = rs.Fields("zaehlergebnisart").Value
                rsW.Fields("zaehlgrund").Value = rs.Fields("zaehlgrund").Value
                rsW.Fields("zaehlergebnis").Value = rs.Fields("zaehlergebnis").Value
                rsW.Fields("zaehleinheit").Value = rs.Fields("zaehleinheit").Value
                rsW.Fields("zeile").Value = rs.Fields("zeile").Value
                rsW.Fields("stunden").Value = rs.Fields("stunden").Value
                'Datum anpassen
                dDatum = DateAdd(DateInterval.Year, 1, rs.Fields("datum").Value)
                rsW.Fields("datum").Value = dDatum.Date.ToShortDateString
                rsW.Update()
                rsW.Close()
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        rs.Open("select * from zaehlungen where code ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                rsW.Open("Select * from zaehlungen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                'Neue Werte eintragen
                rsW.AddNew()
                rsW.Fields("code").Value = gcode
                rsW.Fields("wirtschaftsjahr").Value = nWirtschaftsjahr
                ' The creation date passes through IstNullD before DateAdd adds one year to it.
                dErstellungsdatum = IstNullD(rs.Fields("erstellungsdatum").Value)
                rsW.Fields("erstellungsdatum").Value = DateAdd(DateInterval.Year, 1, dErstellungsdatum)

                rsW.Fields("zaehlungsart").Value = rs.Fields("zaehlungsart").Value
                rsW.Fields("zaehlmethode").Value = rs.Fields("zaehlmethode").Value
                rsW.Fields("anwender").Value = rs.Fields("anwender").Value
                rsW.Fields("anwendername").Value = rs.Fields("anwendername").Value
                rsW.Fields("kommentar").Value = rs.Fields("kommentar").Value

                rsW.Fields("gesendet").Value = rs.Fields("gesendet").Value
                rsW.Fields("gesamtflaeche").Value = rs.Fields("gesamtflaeche").Value
                rsW.Update()
                rsW.Close()
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' wnr takes the combo box text on every selection change. It filters the source rows in
    ''' CopyDaten and the page variables in LL_AutoDefineNewPage, but not the queries in getdaten.
    ''' </summary>
    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        wnr = cboWirtschaftsjahr.Text
    End Sub
End Class
