Imports C1.Win.C1Command
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Schedule
Imports C1.C1Zip
Imports System.Math
Imports System.Convert
Imports System.Text.RegularExpressions
Imports VB = Microsoft.VisualBasic


Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    Private Sub SaveBuchung()
        ' rsTemp is opened and closed in turn for each table or query. rsTemp1 serves lookups
        ' nested inside an open rsTemp, and rstoff is nested one level deeper inside rsTemp1. Each
        ' must be closed before its next Open, because an ADO recordset cannot be opened while it
        ' is already open.
        Dim rsTemp As Recordset = New ADODB.Recordset
        Dim rsTemp1 As Recordset = New ADODB.Recordset
        Dim rstoff As Recordset = New ADODB.Recordset
        Dim i As Integer
        Dim tmp As mytxtItem
        Dim NaehrstoffGehalt As String
        Dim sGesamt, sPersonen, sMaschinen As String
        Dim sMittelCode, sSqlStickstoff, sErg As String
        Dim sWie As String
        Dim sBuchungsart As String
        Dim sSqlKontroll As String
        Dim sDobWab As String
        Dim Idx, ik, idx1 As Integer
        Dim WASSERMENGE As Double
        Dim sSql, sKarenzzeit, siGapKontrolle As String

        ' These strings are concatenated onto and later tested against "", so each has to start
        ' empty.
        sGesamt = ""
        sKarenzzeit = ""
        sSqlStickstoff = ""
        sSql = ""
        sBuchungsart = ""
        sSqlKontroll = ""
        sMittelCode = ""
        sWie = ""
        sErg = ""
        sDobWab = ""
        siGapKontrolle = ""
        'Schleife über den Wiesenabschnitten
        idx1 = 1
        i = 1
        Idx = 1

        'Buchungen überprüfen 
        'Datum

        If dtBuchungsDatum.Value = CDate("01.01.1970") Then
            ' A booking date still at 1 Jan 1970 counts as not entered. The method stops here
            ' before anything is written, and the caption is left untouched.
            MsgBox("Bitte kontrollieren Sie das Buchungsdatum", MsgBoxStyle.Critical, "Buchungsdatum")
            Exit Sub
        End If

        'Buchungsart
        If cboBuchungsart.SelectedIndex = 0 Then
            ' List position 0 of the booking type combo counts as no selection. Later checks
            ' compare SelectedIndex with fixed positions such as 1, 2, 5, 6, 7 and 8, so the order
            ' of the items in this list decides which checks apply.
            MsgBox("Bitte wählen Sie vor dem Speichern oder Verlassen des Buchungsformulars eine Buchungsart aus !", MsgBoxStyle.Information, "Buchungsart auswählen")
            cboBuchungsart.Focus()
            Exit Sub
        End If


        ' The caption is reset here, and the success text is only set at myend. Exits on the date,
        ' the booking type or duplicate sections therefore leave it reading "Buchungen".
        DalnerioMod.fBuchungen.Text = "Buchungen"

        'Kontrolle der Wassermengen
        For idx1 = 1 To Me.grdWiesen.Rows.Count - 1
            ' Fills in water quantities before saving. For each row whose hl cell in column 5 is
            ' 0, the section's wassermenge is read from master data. Example: a section with
            ' wassermenge 8 gets 8 in the cell, while a section with 0 or no stored amount gets 1.
            If IstNullN(grdWiesen.Item(idx1, 5)) = 0 Then
                ' Apostrophes in the section code are doubled so that the code still fits inside
                ' the quoted SQL literal.
                rsTemp.Open("select * from wiesenabschnitte where code='" & Replace(IstNull(grdWiesen.Item(idx1, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsTemp.EOF = False And rsTemp.BOF = False Then
                    WASSERMENGE = IstNullN(rsTemp.Fields("wassermenge").Value)

                End If
                rsTemp.Close()
                ' Only rows that have a section code receive the looked-up amount. CalcWiesen
                ' still runs for every row whose hl was 0, so the totals are recomputed after each
                ' change.
                If IIf(grdWiesen.Item(idx1, 1) <> "", True, False) Then
                    If WASSERMENGE = 0 Then
                        grdWiesen.Item(idx1, 5) = 1
                    Else
                        grdWiesen.Item(idx1, 5) = WASSERMENGE
                    End If

                End If
                CalcWiesen()
            End If
        Next

        'Eintrag in BUCHUNG 
        rsTemp.Open("SELECT * FROM Buchung WHERE  Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' The booking is found by Buchungsnr and Wirtschaftsjahr, both read with Val, so
        ' non-numeric text becomes 0. If no row exists, AddNew creates one; otherwise the
        ' assignments below overwrite the existing row.
        If rsTemp.EOF = True And rsTemp.BOF = True Then
            rsTemp.AddNew()
        End If

        rsTemp.Fields("Code").Value = lblCode.Text
        rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
        rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
        rsTemp.Fields("Buchungsdatum").Value = dtBuchungsDatum.Value
        rsTemp.Fields("BuchungsUhrzeit").Value = dtBuchungsUhrzeit.Value
        rsTemp.Fields("Vermerk").Value = txtVermerk.Text
        rsTemp.Fields("SpritzVermerk").Value = txtSpritzVermerk.Text
        rsTemp.Fields("Gesamthl").Value = CDec(IstNullN(lblGesamthl.Text))
        rsTemp.Fields("gap").Value = IstNullB(chkGap.Checked)
        rsTemp.Fields("Gesamtflaeche").Value = CDec(IstNullN(lblGesamtFlaeche.Text))
        ' With at least one agent row beyond row 0, the form-level sKonz is stored as the
        ' concentration; an agent grid without rows stores 1.
        If grdMittel.Rows.Count > 1 Then
            rsTemp.Fields("Konzentration").Value = sKonz
        Else
            rsTemp.Fields("Konzentration").Value = 1
        End If
        'Zum Schluss bearbeiten wir noch den Anwendercode der Buchung 
        If grdPersonen.Rows.Count >= 2 Then
            ' The first person row's column 1 becomes AnwenderCode. With no person rows this field
            ' is not assigned here.
            rsTemp.Fields("AnwenderCode").Value = grdPersonen.Item(1, 1)
        End If

        'Verbandcode auslesen
        Dim sverb As String
        sverb = ""
        ' Every machine whose Geraeteartcode is in the listed set overwrites sverb, so the last
        ' matching row wins. Example: if rows 1 and 3 match, row 3's Verbandcode is stored. If no
        ' row matches, Geraetecode receives "".
        If grdMaschinen.Rows.Count >= 2 Then
            For ik = 1 To grdMaschinen.Rows.Count - 1
                rsTemp1.Open("Select * from maschinen where (code ='" & Replace(IstNull(grdMaschinen.Item(ik, 1)), "'", "''") & "') and (Maschinen.Geraeteartcode = '1' OR " &
             "Maschinen.Geraeteartcode = '2' OR Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '8' OR Maschinen.Geraeteartcode = '9' OR Maschinen.Geraeteartcode = '17')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsTemp1.EOF = False And rsTemp1.BOF = False Then
                    sverb = IstNull(rsTemp1.Fields("Verbandcode").Value)
                End If
                rsTemp1.Close()
            Next
            rsTemp.Fields("Geraetecode").Value = sverb
        End If

        'Buchungsart speichern 
        If cboBuchungsart.SelectedIndex > 0 Then
            ' SelectedItem is taken as a mytxtItem. Its mysData is the code written to the
            ' database, and for Ausbringung and Witterung its mysShowText is stored in the text
            ' column alongside the code.
            tmp = cboBuchungsart.SelectedItem
            rsTemp.Fields("buchungsartcode").Value = tmp.mysData
            ' The booking type code is kept in sBuchungsart for the agent quantity check further down.
            sBuchungsart = tmp.mysData
        Else
            rsTemp.Fields("buchungsartcode").Value = ""
        End If

        ' In this block a missing value or mixed cultures only produce messages; the save
        ' continues in every case.
        If bDigitalesSpritzheft Then
            'Ausbringungsmethode und Witterung Mussfelder 
            Dim ssprit = ""
            ' Application method and weather are required only at booking type list positions 2,
            ' 5, 6 and 7.
            If cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 5 Or cboBuchungsart.SelectedIndex = 6 Or cboBuchungsart.SelectedIndex = 7 Then
                If IstNull(cboAusbringung.Text) = "" Then
                    MsgBox("Bitte kontrollieren Sie das Feld 'Ausbringungsmethode' oben rechts, dort muss ein Wert eingetragen sein !", MsgBoxStyle.Critical, "Ausbringungsmethode")
                End If
                If IstNull(cboWitterung.Text) = "" Then
                    MsgBox("Bitte kontrollieren Sie das Feld 'Witterung' oben rechts, dort muss ein Wert eingetragen sein !", MsgBoxStyle.Critical, "Witterung")
                End If
            End If

            ssprit = ""
            'Globalgap-Kontrolle - keine Mischung der Kulturen 
            For idx = 1 To Me.grdWiesen.Rows.Count - 1
                If grdWiesen.Item(idx, 1) = "" Then Exit For
                If idx = 1 Then ssprit = grdWiesen.Item(idx, 4) 'Speichern der ersten Kultur
                If ssprit <> grdWiesen.Item(idx, 4) Then
                    MsgBox("Sie haben in der aktuellen Buchung verschiedene Kulturen (Wiesenabschnitte) gemischt, dies kann zu Problemen bei der digitalen Abgabe führen. Bitte machen Sie eine eigene Buchung für jede Kultur !", MsgBoxStyle.Exclamation, "Vorsicht Kulturenmischung")
                    Exit For
                End If
            Next
        End If

        'Ausbringungsmethode
        If cboAusbringung.SelectedIndex > 0 Then
            tmp = cboAusbringung.SelectedItem
            rsTemp.Fields("AusbringungCode").Value = tmp.mysData
            rsTemp.Fields("Ausbringung").Value = tmp.mysShowText
        Else
            rsTemp.Fields("AusbringungCode").Value = ""
            rsTemp.Fields("Ausbringung").Value = ""
        End If

        'Vegetation
        If cboVegetation.SelectedIndex > 0 Then
            tmp = cboVegetation.SelectedItem
            rsTemp.Fields("Vegetation").Value = tmp.mysData
        Else
            rsTemp.Fields("Vegetation").Value = ""
        End If

        'Witterung
        If cboWitterung.SelectedIndex > 0 Then
            tmp = cboWitterung.SelectedItem
            rsTemp.Fields("WitterungCode").Value = tmp.mysData
            rsTemp.Fields("Witterung").Value = tmp.mysShowText
        Else
            rsTemp.Fields("WitterungCode").Value = ""
            rsTemp.Fields("Witterung").Value = ""
        End If

        'Namen der eingetragenen Personen holen
        sPersonen = ""
        ' Joins the display text of column 1 of each filled person row with " / " and stops at the
        ' first row whose column 1 is empty. The inner loop runs only once per row because of its
        ' Exit For. Example: rows Anna and Ben give " / Anna / Ben".
        For i = 1 To Me.grdPersonen.Rows.Count - 1


            If grdPersonen.Item(i, 1) = "" Then Exit For

            For Idx = 1 To Me.grdPersonen.Cols.Count - 1
                sPersonen = sPersonen & " / " & IstNull(grdPersonen.GetCellRange(i, 1).DataDisplay)
                Exit For
            Next
        Next

        ' Globalgap und Personen leer, dann raus
        If bDigitalesSpritzheft And cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 5 Or cboBuchungsart.SelectedIndex = 6 Or cboBuchungsart.SelectedIndex = 7 Then
            ' An empty person list only produces a message; the booking is still saved without
            ' persons.
            If sPersonen = "" Then
                MsgBox("Es wurden keine Personen in die Buchung eingetragen, dies ist bei Globalgap-Buchungen aber zwingend erforderlich !", MsgBoxStyle.Critical, "Buchungen - Personen")
            End If
        End If

        ' zu lange Personeneinträge verhindern
        If sPersonen.Length > 50 Then
            ' If the joined list is longer than 50 characters, it is dropped entirely rather than
            ' shortened, and Person becomes empty. Otherwise Mid from position 3 removes the
            ' leading " /", so " / Anna / Ben" is stored as " Anna / Ben".
            sPersonen = ""
        End If
        'die Personen im Eintrag speichern 
        rsTemp.Fields("Person").Value = IstNull(Mid(sPersonen, 3, sPersonen.Length))

        'Namen der eingetragenen Maschinen holen
        sMaschinen = ""
        ' Builds the machine names the same way as the person names, ending at the first row
        ' without a machine code.
        For i = 1 To Me.grdMaschinen.Rows.Count - 1


            If grdMaschinen.Item(i, 1) = "" Then Exit For

            For Idx = 1 To Me.grdMaschinen.Cols.Count - 1
                sMaschinen = sMaschinen & " / " & IstNull(grdMaschinen.GetCellRange(i, 1).DataDisplay)
                Exit For
            Next
        Next

        ' Globalgap und Maschinen leer, dann raus
        If bDigitalesSpritzheft And cboBuchungsart.SelectedIndex = 1 Or cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 5 Or cboBuchungsart.SelectedIndex = 6 Or cboBuchungsart.SelectedIndex = 7 Or cboBuchungsart.SelectedIndex = 8 Then
            ' This check uses list positions 1, 2, 5, 6, 7 and 8, a wider set than the person and
            ' section checks. It only shows a message.
            If sMaschinen = "" Then
                MsgBox("Es wurden keine Maschinen in die Buchung eingetragen, dies ist bei Globalgap-Buchungen aber zwingend erforderlich. Sollten Sie Tätigkeiten von Hand ausgeführt haben wie z.b. Düngen von Hand oder Spritzen mit der Rückenspritze, dann erstellen Sie bitte eine neue Maschine in den Stammdaten, welche Sie z.b. 'Von Hand' nennen und tragen diese Maschine bei den Buchungen ein !", MsgBoxStyle.Critical, "Buchungen - Maschinen")
            End If
        End If

        ' zu lange Maschinen verhindern 
        If sMaschinen.Length > 50 Then
            ' Like the person list, more than 50 characters clears the machine text, and position
            ' 3 onward is stored.
            sMaschinen = ""
        End If
        'die Maschinen im Eintrag speichern 
        rsTemp.Fields("Maschine").Value = IstNull(Mid(sMaschinen, 3, sMaschinen.Length))
        'Buchung aktualisieren
        rsTemp.Update()
        'Dataset rstemp Schliessen
        rsTemp.Close()

        ' Each child table of the booking is rewritten the same way: all its rows for this
        ' Buchungsnr and Wirtschaftsjahr are deleted, the now empty set is reopened, and one row
        ' is added per filled grid row. Zeile stores the grid row index, so skipped rows leave
        ' gaps in the numbering.
        conn.Execute("DELETE FROM BuchungWiesenabschnitte WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "")
        rsTemp.Open("SELECT * FROM BuchungWiesenabschnitte WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For idx1 = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Item(idx1, 1) = "" Then
                GoTo Schleife
            End If
            rsTemp.AddNew()
            'Daten in BuchungWiesenabschnitte speichern
            If grdWiesen.Item(idx1, 0) = "" Then
                ' The new GUID is written back into column 0, so a later save from the same grid
                ' reuses this Code.
                grdWiesen.Item(idx1, 0) = CreateGUID()
            End If
            rsTemp.Fields("Code").Value = grdWiesen.Item(idx1, 0)
            rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
            rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
            rsTemp.Fields("Zeile").Value = idx1
            rsTemp.Fields("Wiesenabschnittcode").Value = grdWiesen.Item(idx1, 1)
            If IstNullN(grdWiesen.Item(idx1, 2)) = 0 Then
                ' An area of 0 or an empty area only warns; the stored Flaeche becomes 1, while
                ' the grid cell keeps its value.
                MsgBox("Der Wiesenabschnitt " & grdWiesen.GetCellRange(idx1, 1).DataDisplay & " hat keine Fläche oder Fläche gleich 0 eingetragen. Dieser Wert ist nicht zulässig und muss ausgebessert werden !", MsgBoxStyle.Critical, "Fehler Datenkontrolle")
                rsTemp.Fields("Flaeche").Value = 1
            Else
                rsTemp.Fields("Flaeche").Value = grdWiesen.Item(idx1, 2)
            End If
            rsTemp.Fields("HerbizidFlaeche").Value = grdWiesen.Item(idx1, 3)
            rsTemp.Fields("KulturSorte").Value = grdWiesen.Item(idx1, 4)

            ' This water check tests the booking type codes "1", "2", "5", "6" and "7" from
            ' mysData, not list positions. Zero hl is still stored after the message.
            tmp = cboBuchungsart.SelectedItem
            If tmp.mysData = "1" Or tmp.mysData = "2" Or tmp.mysData = "5" Or tmp.mysData = "6" Or tmp.mysData = "7" Then
                If IstNullN(grdWiesen.Item(idx1, 5)) = 0 Then
                    MsgBox("Beim Wiesenabschnitt " & grdWiesen.GetCellRange(idx1, 1).DataDisplay & " wurde 0,00 hl Wassermenge angegeben, dies ist nicht zulässig !", MsgBoxStyle.Critical, "Fehlende Wasserangabe")
                End If
            End If
            rsTemp.Fields("hl").Value = grdWiesen.Item(idx1, 5)
            rsTemp.Update()
            ' Collects an OR list for the quantity check, e.g. "Wiesenabschnitte.Code ='A' OR
            ' Wiesenabschnitte.Code ='B' OR ". The trailing " OR " is cut off before use.
            sWie = sWie & "Wiesenabschnitte.Code ='" & Replace(IstNull(grdWiesen.Item(idx1, 1)), "'", "''") & "' OR "
Schleife:
        Next

        'Dataset rstemp Schliessen
        rsTemp.Close()

        ' Globalgap und Wiesenabschnitte leer dann raus
        If bDigitalesSpritzheft And cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 5 Or cboBuchungsart.SelectedIndex = 6 Or cboBuchungsart.SelectedIndex = 7 Then
            ' An empty sWie means no row had a section code. This check only warns.
            If sWie = "" Then
                MsgBox("Es wurden keine Wiesenabschnitte in die Buchung eingetragen, dies ist bei Globalgap-Buchungen aber zwingend erforderlich !", MsgBoxStyle.Critical, "Buchungen - Wiesenabschnitte")
            End If
        End If


        'Verbandcode eintragen 
        Verbandcodeinsert(CStr(dtBuchungsDatum.Value), txtBuchungsNr.Text)

        ' 20170215 Doppelte Wiesenabschnitte verhindern
        sSql = ""
        ' Counts the just-written BuchungWiesenabschnitte rows of this booking per section,
        ' together with names for the message, and keeps only sections that occur more than once.
        ' Because of the inner joins, a section without a matching Wiesen or Sorten row is not
        ' counted. The year filter uses nWirtschaftsJahr rather than the year text box.
        sSql = "SELECT COUNT(BuchungWiesenabschnitte.WiesenabschnittCode) AS Anzahl, BuchungWiesenabschnitte.Buchungsnr, "
        sSql = sSql & " BuchungWiesenabschnitte.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        sSql = sSql & " FROM (((BuchungWiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSql = sSql & " GROUP BY BuchungWiesenabschnitte.Buchungsnr, BuchungWiesenabschnitte.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, "
        sSql = sSql & " Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        sSql = sSql & " HAVING (BuchungWiesenabschnitte.Buchungsnr = " & Val(txtBuchungsNr.Text) & ") AND (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSql = sSql & " AND (COUNT(BuchungWiesenabschnitte.WiesenabschnittCode) > 1)"

        rsTemp.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF
                ' Der Wiesenabschnitt Wiesenname Sortenname Pflanzdatum 
                ' ist mehr als einmal in der Buchung verwendet worden !

                sDobWab = sDobWab & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " ist mehr als einmal in der Buchung verwendet worden !" & vbNewLine
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        If sDobWab <> "" Then
            MsgBox(sDobWab, MsgBoxStyle.Critical, "Doppelte Wiesenabschnitte in Buchung")
            ' Leaving here happens after Buchung and BuchungWiesenabschnitte are written but
            ' before the person, machine, agent and material tables are rewritten. Those tables
            ' keep the rows they held before this save, and none of the checks below run.
            Exit Sub
        Else
            sDobWab = ""
        End If


        'Eintrag in BuchungPersonen
        conn.Execute("DELETE FROM BuchungPersonen WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "")
        ' Person rows are replaced like the sections. Price, hours, activity and wage cost are
        ' copied from columns 2 to 5 as they stand, with no recalculation here.
        rsTemp.Open("SELECT * FROM BuchungPersonen WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For idx1 = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen.Item(idx1, 1) = "" Then
                GoTo Schleife1
            End If
            rsTemp.AddNew()
            'Daten in BuchungPersonen speichern
            If grdPersonen.Item(idx1, 0) = "" Then
                grdPersonen.Item(idx1, 0) = CreateGUID()
            End If
            rsTemp.Fields("Code").Value = grdPersonen.Item(idx1, 0)

            rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
            rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
            rsTemp.Fields("Zeile").Value = idx1


            rsTemp.Fields("PersonenCode").Value = grdPersonen.Item(idx1, 1)
            rsTemp.Fields("EinzelPreis").Value = grdPersonen.Item(idx1, 2)
            rsTemp.Fields("Stunden").Value = grdPersonen.Item(idx1, 3)
            rsTemp.Fields("TaetigkeitsCode").Value = grdPersonen.Item(idx1, 4)
            rsTemp.Fields("Lohnkosten").Value = grdPersonen.Item(idx1, 5)
            rsTemp.Update()
Schleife1:
        Next
        'Dataset rstemp Schliessen
        rsTemp.Close()
        'Eintrag in BuchungMaschinen
        conn.Execute("DELETE FROM BuchungMaschinen WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "")
        ' Machine rows follow the same delete-and-insert pattern, taking price, hours and cost
        ' from columns 2 to 4.
        rsTemp.Open("SELECT * FROM BuchungMaschinen WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For idx1 = 1 To grdMaschinen.Rows.Count - 1
            If grdMaschinen.Item(idx1, 1) = "" Then
                GoTo Schleife2
            End If
            rsTemp.AddNew()
            'Daten in BuchungMaschinen speichern
            If grdMaschinen.Item(idx1, 0) = "" Then
                grdMaschinen.Item(idx1, 0) = CreateGUID()
            End If
            rsTemp.Fields("Code").Value = grdMaschinen.Item(idx1, 0)
            rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
            rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
            rsTemp.Fields("Zeile").Value = idx1
            rsTemp.Fields("MaschinenCode").Value = grdMaschinen.Item(idx1, 1)
            rsTemp.Fields("EinzelPreis").Value = grdMaschinen.Item(idx1, 2)
            rsTemp.Fields("Stunden").Value = grdMaschinen.Item(idx1, 3)
            rsTemp.Fields("Kosten").Value = grdMaschinen.Item(idx1, 4)
            rsTemp.Update()

            ' With GAP checked, each saved machine from grid row 3 onward raises its own message.
            ' Example: four filled rows give two messages, one for row 3 and one for row 4.
            If idx1 > 2 And chkGap.Checked = True Then
                MsgBox("Sie haben mehr als zwei Maschinen in der GAP-Buchung eingetragen !", MsgBoxStyle.Information, "Maschinenanzahl")
            End If
Schleife2:
        Next

        'Dataset rstemp Schliessen
        rsTemp.Close()

        ' sMittelCode collects an OR list of the agent codes, used later by the quantity check and
        ' also as proof that the agent block ran.
        sMittelCode = ""
        'Eintrag in BuchungMittel
        conn.Execute("DELETE FROM BuchungMittel WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "")
        rsTemp.Open("SELECT * FROM BuchungMittel WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For idx1 = 1 To grdMittel.Rows.Count - 1
            If grdMittel.Item(idx1, 1) = "" Then
                GoTo Schleife3
            End If
            rsTemp.AddNew()
            'Daten in BuchungMittel speichern
            If grdMittel.Item(idx1, 0) = "" Then
                grdMittel.Item(idx1, 0) = DalnerioMod.CreateGUID()
            End If
            rsTemp.Fields("Code").Value = grdMittel.Item(idx1, 0)
            rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
            rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
            rsTemp.Fields("Zeile").Value = idx1
            rsTemp.Fields("MittelCode").Value = grdMittel.Item(idx1, 1)
            NaehrstoffGehalt = ""
            ' Builds the Inhaltsstoffe text from the agent's nutrient rows. Example: two rows (N,
            ' 10) and (P, 5) give "; N-10 %; P-5 %", and Mid from position 3 stores "N-10 %; P-5
            ' %".
            rsTemp1.Open("SELECT Bezeichnung, Menge_Einheit, MittelNr FROM MittelNaehrstoffe where Mittelnr ='" & Replace(IstNull(grdMittel.Item(idx1, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsTemp1.EOF = False And rsTemp1.BOF = False Then
                Do Until rsTemp1.EOF

                    NaehrstoffGehalt = NaehrstoffGehalt & "; " & rsTemp1.Fields("Bezeichnung").Value & "-" & rsTemp1.Fields("Menge_Einheit").Value & " %"
                    rsTemp1.MoveNext()
                Loop
            End If
            rsTemp1.Close()

            ' If longer than 250 characters, the text is cut to 250 characters counted after the
            ' leading "; ". Shorter text only loses that prefix.
            If NaehrstoffGehalt.Length > 250 Then
                NaehrstoffGehalt = Mid(NaehrstoffGehalt, 3, 250)
            Else
                NaehrstoffGehalt = Mid(NaehrstoffGehalt, 3)
            End If
            rsTemp.Fields("Inhaltsstoffe").Value = NaehrstoffGehalt
            rsTemp.Fields("EinzelPreis").Value = grdMittel.Item(idx1, 2)
            rsTemp.Fields("Menge_hl").Value = grdMittel.Item(idx1, 3)
            rsTemp.Fields("Menge_ha").Value = grdMittel.Item(idx1, 4)

            ' An empty unit only warns; the empty value is still stored in Einheit.
            If IstNull(grdMittel.Item(idx1, 5)) = "" Then
                MsgBox("Bitte Kontrollieren Sie die Einheiten der eingefügten Mittel ! Die Einheit darf nicht leer sein, ändern Sie dies unter " & vbNewLine & "Stammdaten/Spritzmittel oder Stammdaten/Dünger und fügen Sie danach das Mittel/den Dünger erneut in die Buchung ein, sodass die Einheit übernommen wird !", MsgBoxStyle.Critical, "Kontrolle Einheit")
            End If
            rsTemp.Fields("Einheit").Value = grdMittel.Item(idx1, 5)

            rsTemp.Fields("Konzentration").Value = grdMittel.Item(idx1, 6)
            rsTemp.Fields("Menge").Value = grdMittel.Item(idx1, 7)

            ' Every booking type except list position 5 requires a reason for use in column 10. A
            ' missing reason only produces a message.
            If cboBuchungsart.SelectedIndex <> 5 And grdMittel.Item(idx1, 10) = "" Then
                MsgBox("Sie haben bei einem Mittel keinen Einsatzgrund eingetragen, dies ist aber zwingend erforderlich !", MsgBoxStyle.Critical, "Einsatzgrund eintragen")
            End If


            'Überprüfen, ob der eingetragene Einsatzgrund für das Mittel in der Buchung auch als Einsatzgrund laut SBR vorgesehen ist
            sErg = ""
            ' Reads the reasons already recorded for this booking and agent and joins their
            ' einsatzgrund values with "; ". The result is stored in EinsatzgrundCode without its
            ' leading separator.
            rsTemp1.Open("Select * from buchungmitteleinsatzgrund where buchungsnr =" & Val(txtBuchungsNr.Text) & " and wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & " and mittelcode ='" & Replace(IstNull(grdMittel.Item(idx1, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsTemp1.EOF = False And rsTemp1.BOF = False Then
                Do Until rsTemp1.EOF
                    sErg = sErg & "; " & rsTemp1.Fields("einsatzgrund").Value
                    rsTemp1.Update()
                    rsTemp1.MoveNext()
                Loop
            End If
            rsTemp1.Close()
            ' Unless NoKontroll is checked, each recorded reason is looked up in
            ' MittelEinsatzgrund by agent number and reason code. A missing pairing raises one
            ' message per reason, and the save still continues.
            If NoKontroll.Checked <> True Then
                rsTemp1.Open("Select * from buchungmitteleinsatzgrund where buchungsnr =" & Val(txtBuchungsNr.Text) & " and wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & " and mittelcode ='" & Replace(IstNull(grdMittel.Item(idx1, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsTemp1.EOF = False And rsTemp1.BOF = False Then
                    Do Until rsTemp1.EOF
                        ' rstoff is only tested for rows and is closed right away, so it can be
                        ' reopened for the next reason in the loop.
                        rstoff.Open("SELECT * FROM MittelEinsatzgrund WHERE MittelNr = '" & Replace(IstNull(rsTemp1.Fields("mittelcode").Value), "'", "''") & "' and einsatzgrundnr ='" & Replace(IstNull(rsTemp1.Fields("Einsatzgrundcode").Value), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If rstoff.EOF = True And rstoff.BOF = True Then
                            MsgBox("Der Einsatzgrund " & rsTemp1.Fields("einsatzgrund").Value & " ist laut SBR nicht dem Produkt " & grdMittel.GetCellRange(idx1, 1).DataDisplay & " zugewiesen", MsgBoxStyle.Critical, "Wirkung")
                        End If
                        rstoff.Close()
                        rsTemp1.MoveNext()
                    Loop
                End If
                rsTemp1.Close()
            End If
            rsTemp.Fields("EinsatzgrundCode").Value = Mid(sErg, 3)
            rsTemp.Fields("Kosten").Value = grdMittel.Item(idx1, 8)
            rsTemp.Update()
            ' Builds the same kind of OR list as sWie, with one "Mittel.Code ='x' OR " term per
            ' saved agent row.
            sMittelCode = sMittelCode & "Mittel.Code ='" & Replace(IstNull(grdMittel.Item(idx1, 1)), "'", "''") & "' OR "

Schleife3:
        Next
        'Dataset rstemp Schliessen

        rsTemp.Close()

        ' Globalgap und Mittel leer dann raus
        If bDigitalesSpritzheft And cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 5 Or cboBuchungsart.SelectedIndex = 6 Or cboBuchungsart.SelectedIndex = 7 Then
            ' No saved agent rows leaves sMittelCode empty. This only warns.
            If sMittelCode = "" Then
                MsgBox("Es wurden keine Mittel/Dünger in die Buchung eingetragen, dies ist bei Globalgap-Buchungen aber zwingend erforderlich !", MsgBoxStyle.Critical, "Buchungen - Mittel/Dünger")
            End If
        End If

        'Eintrag in BuchungMaterial
        conn.Execute("DELETE FROM BuchungMaterial WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "")
        ' Material rows are replaced the same way. Unit, quantity, unit price and cost are copied
        ' from columns 2 to 5.
        rsTemp.Open("SELECT * FROM BuchungMaterial WHERE Buchungsnr =" & Val(txtBuchungsNr.Text) & " AND Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & "", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For idx1 = 1 To grdMaterial.Rows.Count - 1
            If grdMaterial.Item(idx1, 1) = "" Then
                GoTo Schleife4
            End If

            rsTemp.AddNew()
            'Daten in BuchungMaterial speichern
            If grdMaterial.Item(idx1, 0) = "" Then
                grdMaterial.Item(idx1, 0) = CreateGUID()
            End If
            rsTemp.Fields("Code").Value = grdMaterial.Item(idx1, 0)
            rsTemp.Fields("Buchungsnr").Value = txtBuchungsNr.Text
            rsTemp.Fields("Wirtschaftsjahr").Value = txtWirtschaftsjahr.Text
            rsTemp.Fields("Zeile").Value = idx1
            rsTemp.Fields("MaterialCode").Value = grdMaterial.Item(idx1, 1)
            rsTemp.Fields("Einheit").Value = grdMaterial.Item(idx1, 2)
            rsTemp.Fields("Menge").Value = grdMaterial.Item(idx1, 3)
            rsTemp.Fields("Einzelpreis").Value = grdMaterial.Item(idx1, 4)
            rsTemp.Fields("Kosten").Value = grdMaterial.Item(idx1, 5)
            rsTemp.Update()

Schleife4:
        Next
        'Dataset rstemp Schliessen
        rsTemp.Close()

        ' The form-level sTag values keep the saved selection codes, date and time. SetText and
        ' SetTextBoolean are then passed each control's own current value.
        If cboWitterung.SelectedIndex > 0 Then
            tmp = cboWitterung.SelectedItem
            sTagWitterung = tmp.mysData
        Else
            sTagWitterung = ""
        End If
        If cboAusbringung.SelectedIndex > 0 Then
            tmp = cboAusbringung.SelectedItem
            sTagAusbringung = tmp.mysData
        Else
            sTagAusbringung = ""
        End If
        If cboVegetation.SelectedIndex > 0 Then
            tmp = cboVegetation.SelectedItem
            sTagVegetation = tmp.mysData
        Else
            sTagVegetation = ""
        End If
        If cboBuchungsart.SelectedIndex > 0 Then
            tmp = cboBuchungsart.SelectedItem
            sTagBuchungsart = tmp.mysData
        Else
            sTagBuchungsart = ""
        End If

        sTagDate = IstNullD(dtBuchungsDatum.Value)
        sTagUhrzeit = IstNullD(dtBuchungsUhrzeit.Value)
        SetText(txtSpritzVermerk, txtSpritzVermerk.Text)
        SetText(txtVermerk, txtVermerk.Text)
        SetTextBoolean(chkGap, chkGap.Checked)

        ' bEdit is cleared only after all tables are written. The checks below do not set it
        ' again.
        bEdit = False


        'Mittelmengen überprüfen
        bErgebnis = False

        'Duenger - N-Kontrolle
        'Überprüft wird, ob die max. Stickstoffmenge pro Hektar innerhalb des Jahres zulässig ist. 
        If chkGap.Checked = False Then
        Else
            ' Reached only when chkGap is checked. Without GAP, or with NoKontroll checked, or
            ' with booking code 3, 4 or 8, control falls through to Wirkstoffsonderkontrollen, so
            ' only the fertiliser limits are skipped.
            If NoKontroll.Checked = True Then
            Else

                If cboBuchungsart.SelectedIndex > 0 Then
                    tmp = cboBuchungsart.SelectedItem
                    If tmp.mysData = "3" Or tmp.mysData = "4" Or tmp.mysData = "8" Then
                        'nichts tun
                    Else

                        'Duenger - N-Kontrolle
                        'Überprüft wird, ob die max. Stickstoffmenge pro Hektar innerhalb des Jahres zulässig ist. 
                        sErg = ""
                        'Überprüfen, ob eingetragene Düngermengen zulässig sind

                        'Bei Festmist oder Beweidung sind 120 kg N/ ha zulässig 
                        'Festmist
                        If cboBuchungsart.SelectedIndex > 0 Then
                            tmp = cboBuchungsart.SelectedItem
                            ' Codes 1, 2 and 6 jump straight to Kalkduenger. This skips the
                            ' nitrogen, potassium, active-substance, altitude, bloom and bee
                            ' checks; only the agent-quantity, approval and waiting-time part can
                            ' still run.
                            If tmp.mysData = "1" Or tmp.mysData = "2" Or tmp.mysData = "6" Then
                                GoTo Kalkduenger
                            End If
                        End If

                        'N-Dünger allgemein
                        'Im Zeitraum zwischen 1. Dezember bis zum 28. Februar (im Schaltjahr 1. Dezember bis 29. Februar) dürfen 
                        'keine Stickstoffdünger aufgebracht werden!
                        sSqlStickstoff = ""
                        sGesamt = ""
                        ' Months 12, 1 and 2 are outside the allowed period, e.g. a booking on 15
                        ' February gives month 2 and shows the message. The check only warns.
                        If dtBuchungsDatum.Value.Month < 3 Or dtBuchungsDatum.Value.Month > 11 Then
                            MsgBox("Düngemassnahmen sind vom 1. Dezember bis Ende Februar untersagt !", MsgBoxStyle.Critical, "Düngemassnahme im falschen Zeitraum")
                        End If

                        'Kontrolle des Jahres
                        'wenn Buchungsdatum < als 1.1. des nächsten Jahres 
                        sSqlStickstoff = duengerkontroll("AND (Wiesenabschnitte.Pflanzdatum = " & Date.Now.Year & ") AND (Buchung.Buchungsnr = " & Val(txtBuchungsNr.Text) & ")", 40, chkGap.Checked)
                        rsTemp.Open(sSqlStickstoff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                        If rsTemp.EOF = False And rsTemp.BOF = False Then
                            Do Until rsTemp.EOF
                                sGesamt = sGesamt & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Stickstoffüberschreitung: Dünger " & rsTemp.Fields("bezeichnung").Value & " - Stickstoff/Ha: " & rsTemp.Fields("Menge_ha").Value & " Kg" & vbNewLine
                                rsTemp.MoveNext()
                            Loop
                            ' Each branch closes rsTemp itself, because the next stage reopens the
                            ' same recordset.
                            rsTemp.Close()
                        Else
                            rsTemp.Close()
                            sSqlStickstoff = ""
                            ' Second stage: the same Pflanzdatum filter without the booking
                            ' number, with limit argument 400.
                            sSqlStickstoff = duengerkontroll("AND (Wiesenabschnitte.Pflanzdatum = " & Date.Now.Year & ")", 400, chkGap.Checked)
                            'Kontrolle des Buchungsdatums
                            rsTemp.Open(sSqlStickstoff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                            If rsTemp.EOF = False And rsTemp.BOF = False Then
                                Do Until rsTemp.EOF
                                    sGesamt = sGesamt & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rsTemp.Fields("Menge_ha").Value & " Kg" & vbNewLine
                                    rsTemp.MoveNext()
                                Loop

                                rsTemp.Close()
                            Else
                                rsTemp.Close()

                                'Kontrolle des Buchungsdatums
                                sSqlStickstoff = duengerkontroll("AND (Buchung.Buchungsnr = " & Val(txtBuchungsNr.Text) & ")", 60, chkGap.Checked)
                                ' Third stage: this booking without the year filter, with limit
                                ' argument 60.
                                rsTemp.Open(sSqlStickstoff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                                If rsTemp.EOF = False And rsTemp.BOF = False Then
                                    Do Until rsTemp.EOF
                                        sGesamt = sGesamt & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Stickstoffüberschreitung: Dünger " & rsTemp.Fields("bezeichnung").Value & " - Stickstoff/Ha: " & rsTemp.Fields("Menge_ha").Value & " Kg" & vbNewLine
                                        rsTemp.MoveNext()
                                    Loop
                                    rsTemp.Close()
                                Else
                                    rsTemp.Close()
                                    ' Fourth stage: no extra filter, with limit argument 110.
                                    sSqlStickstoff = duengerkontroll("", 110, chkGap.Checked)
                                    rsTemp.Open(sSqlStickstoff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                                    If rsTemp.EOF = False And rsTemp.BOF = False Then
                                        Do Until rsTemp.EOF
                                            sGesamt = sGesamt & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rsTemp.Fields("Menge_ha").Value & " Kg" & vbNewLine
                                            rsTemp.MoveNext()
                                        Loop
                                        rsTemp.Close()
                                        If sGesamt <> "" Then
                                            ' The 110 stage shows its findings at once and skips
                                            ' the potassium step. The other stages' findings are
                                            ' shown after the potassium step.
                                            MsgBox(sGesamt, MsgBoxStyle.Critical, "Stickstoffüberschreitung Gesamtjahr > 110 KG/ Ha")
                                            GoTo Wirkstoffsonderkontrollen
                                        End If

                                        'Kontrolle Gesamtjahr 110 KG Düngung
                                    Else
                                        rsTemp.Close()
                                    End If
                                End If
                            End If
                        End If
                        sSqlStickstoff = ""
                        'Kaliumjahresdüngung maximal 300 kg/ Ha
                        sSqlStickstoff = duengerkontrollkalium("", 300, chkGap.Checked)
                        ' The potassium query runs after any nitrogen stage except a fourth stage
                        ' with findings. Its lines are appended to the nitrogen findings, so one
                        ' message shows both before the active-substance checks.
                        rsTemp.Open(sSqlStickstoff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                        If rsTemp.EOF = False And rsTemp.BOF = False Then
                            Do Until rsTemp.EOF
                                sGesamt = sGesamt & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Kalium/Ha: " & rsTemp.Fields("Menge_ha").Value & " Kg" & vbNewLine
                                rsTemp.MoveNext()
                            Loop
                            rsTemp.Close()
                            If sGesamt <> "" Then
                                MsgBox(sGesamt, MsgBoxStyle.Critical, "Kaliumüberschreitung Gesamtjahr > 185 KG/ Ha")
                                GoTo Wirkstoffsonderkontrollen
                            End If

                        Else
                            rsTemp.Close()
                        End If
                        sSqlKontroll = ""
                        ' sGesamt is local, so datesStickstoff cannot add to it. The test below
                        ' sees only nitrogen findings, because any potassium finding has already
                        ' jumped away.
                        datesStickstoff()
                        If sGesamt <> "" Then
                            'GRober bzw. NWU ueberschritten
                            ' wird schon in der fkt. datesStickstoff() ausgegeben
                            MsgBox(sGesamt, MsgBoxStyle.Critical, "Stickstoffüberschreitung")
                            ' Nitrogen findings without potassium findings jump to Kalkduenger.
                            ' This skips the active-substance, altitude, bloom and bee checks
                            ' below.
                            GoTo Kalkduenger
                        End If
                    End If
                End If
            End If
        End If

Wirkstoffsonderkontrollen:
        sSqlKontroll = ""
        ' Each of these check functions returns message text, and empty text means nothing was
        ' found. Each finding shows a message, and control continues to the next check.
        sSqlKontroll = wirkspezial(chkGap.Checked)
        ' wirkung allgemein
        ' 3.7.2 eines Produktes im gleichen Jahr acht Einsätze
        If sSqlKontroll <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel")
        End If

        sSqlKontroll = ""
        sSqlKontroll = wirkspezialzeitraum(chkGap.Checked)
        ' wirkung allgemein
        ' von 1.(14.) 4.(5.)  bis 31.(25.)5. und 1.(26.) 4.(5.) bis 31.(27.)5.
        If sSqlKontroll <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        End If

        sSqlKontroll = ""
        sSqlKontroll = wirkspezialzeitraumbis(chkGap.Checked)
        ' wirkung allgemein
        ' von 1.(14.) 4.(5.)  bis 31.(25.)5. und 1.(26.) 4.(5.) bis 31.(27.)5.
        If sSqlKontroll <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        End If

        sSqlKontroll = ""
        sSqlKontroll = wirkgruppespezial(chkGap.Checked)
        ' wirkung allgemein
        ' acht Einsätze pro Jahr je Produkt und Wirkstoff
        If sSqlKontroll <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Überschreitung Einsatzhäufigkeit von Wirkstoffengruppen")
        End If

        ' Wirkstoffmengen
        sSqlKontroll = ""
        ' The second argument is passed as False here.
        sSqlKontroll = wirkgruppeMengeJahr(chkGap.Checked, False)
        If sSqlKontroll <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Überschreitung Maximalmenge Jahr/Ha von Wirkstoffengruppen")
        End If

        'Check Meereshöhe 
        sSqlKontroll = ""
        ' Looks for active GAP sections whose altitude is NULL or 0.
        sSqlKontroll = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Meereshoehe"
        sSqlKontroll = sSqlKontroll & " FROM  ((Wiesenabschnitte INNER JOIN"
        sSqlKontroll = sSqlKontroll & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSqlKontroll = sSqlKontroll & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' Gap and aktiv are compared with the stored value of true in these yes/no columns.
        ' The query covers all active GAP sections in master data, not only those in this booking.
        sSqlKontroll = sSqlKontroll & " WHERE (Wiesenabschnitte.Gap = " & IstTrue(-1) & ") AND (Wiesenabschnitte.aktiv = " & IstTrue(-1) & ") AND (Wiesenabschnitte.Meereshoehe IS NULL OR"
        sSqlKontroll = sSqlKontroll & " Wiesenabschnitte.Meereshoehe = 0)"

        rsTemp.Open(sSqlKontroll, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            MsgBox("Es gibt Globalgap-Wiesenabschnitte in den Stammdaten, welche keine Angabe über die 'Meereshöhe' aufweisen, dies ist für die Kontrollen aber zwingend erforderlich !", MsgBoxStyle.Critical, "Keine Meereshöhe bei den Wiesenabschnitten")
            rsTemp.Close()
            ' Any such section ends the checks: the bee, bloom, Kalkduenger, quantity, approval
            ' and waiting-time parts are skipped, and the method goes straight to myend.
            GoTo myend
        End If
        rsTemp.Close()

        'Check Datum aller Felder
        ErnteBluehCheck(nWirtschaftsJahr)

        'Wirkstoffspezial - Bienenwanderung
        sSqlKontroll = ""
        ' Trim means a result made only of spaces counts as no finding.
        sSqlKontroll = bienespezial(chkGap.Checked)
        ' wirkung allgemein
        ' Einsätze vom 1.11. (provisorisch) bis 1.1. nur nach Landesterminen (Bienenwanderung) 
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Bienenwanderung nach Landesterminen")
        End If

        'Wirkstoffspezial - Bienenwanderung nach eigenen Terminen
        sSqlKontroll = ""

        ' Kontrolle, dass Bluehunterbrechung immer beided Felder enthält
        conn.Execute("UPDATE Wiesenabschnitte SET Meereshoehe = 0 WHERE(Wiesenabschnitte.Meereshoehe Is NULL)")

        ' Bloom start is stored as text, so a missing value may be NULL or ''. Either case
        ' produces one message for all such sections of the year.
        sSqlKontroll = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSqlKontroll = sSqlKontroll & " FROM BluehErnteBeginn"
        sSqlKontroll = sSqlKontroll & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn IS NULL OR"
        sSqlKontroll = sSqlKontroll & " Bluehbeginn = '')"
        rsTemp.Open(sSqlKontroll, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            MsgBox("Es gibt Wiesenabschnitte ohne Blühbeginn. Bitte kontrollieren Sie dies unter 'Betriebsmappe/Blüh-Erntebeginn'", MsgBoxStyle.Critical, "Kein Blühbeginn eingetragen")
        End If
        rsTemp.Close()

        ' Same test for the bloom end.
        sSqlKontroll = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSqlKontroll = sSqlKontroll & " FROM BluehErnteBeginn"
        sSqlKontroll = sSqlKontroll & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehende IS NULL OR"
        sSqlKontroll = sSqlKontroll & " Bluehende = '')"
        rsTemp.Open(sSqlKontroll, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            MsgBox("Es gibt Wiesenabschnitte ohne Blühende. Bitte kontrollieren Sie dies unter 'Betriebsmappe/Blüh-Erntebeginn'", MsgBoxStyle.Critical, "Kein Blühende eingetragen")
        End If
        rsTemp.Close()

        ' Every section of the year with a bloom start gets its own bienespezialwab call, passing
        ' start and end through IstNull. The returned texts are joined with spaces.
        sSqlKontroll = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSqlKontroll = sSqlKontroll & " FROM BluehErnteBeginn"
        sSqlKontroll = sSqlKontroll & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn <> '')"

        rsTemp.Open(sSqlKontroll, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' Once the recordset is open the query text is no longer needed, so the variable is
        ' cleared and reused to collect the per-section messages.
        sSqlKontroll = ""
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF
                sSqlKontroll = sSqlKontroll & " " & bienespezialwab(rsTemp.Fields("wiesenabschnittcode").Value, IstNull(rsTemp.Fields("bluehbeginn").Value), IstNull(rsTemp.Fields("bluehende").Value), chkGap.Checked)
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Bienenwanderung nach eigenen Blühbeginn/Blühende")
        End If

        sSqlKontroll = ""

        'Wirkstoffspezial - Einsatzverbot während der Blüte
        sSqlKontroll = bluehbeginnspezial(chkGap.Checked)
        ' Wirkungen allgemein
        ' A) pro Wochenende und pro 100 ha Gesamtrebfläche werden max. 1,5 kg Gifbelastungsindex + Bildungsindex verwendet
        ' Einsatz chemischer Pflanzenschutzmittel vom 1.11. bis 31.3. unzulässig
        ' B) je Ortsgemeinde (eigener Betrieb) und je Wiesenabschnittsgruppe wird an einem Wochenende maximal eine Spritzung
        ' dürfen dir Wiesenabschnitte I und II einer Gemeinde nicht am selben Tag gespritzt werden
        ' während der Blüte kein Einsatz verboten 
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")
        End If

        'Wirkstoffspezial - Kontrolle Blühende
        Kontrollbluehende()

        'Wirkstoffspezial - Einsatzverbot während der Blüte
        sSqlKontroll = ""
        ' Like the bloom checks above, a non-blank result is shown and the next check runs.
        sSqlKontroll = bluehbeginnendespezial(chkGap.Checked)
        ' Wirkungen allgemein
        ' 15. vor Blühbeginn bis 15. nach Ende der Blüte Einsatzverbot von Blattlaus- Haupt- und sonstigen Mitteln
        ' Ausnahmen: Neonicotinoide und Nützlingsmittel
        ' 30. April bis 15. Juli Botrytisbekämpfung
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")
        End If

        'Wirkstoffspezial - Einsatzverbot während der Blüte
        sSqlKontroll = ""
        ' Same reporting pattern, using bluehendespezial.
        sSqlKontroll = bluehendespezial(chkGap.Checked)
        ' Wirkungen allgemein
        ' von 15. vor Blühbeginn bis 15. nach Ende der Blüte Verbot der Insektizide und Akarizide  außer Neonicotinoide und Nützlingsmittel
        ' 30. April bis 15. Juli Botrytisbekämpfung
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")
        End If

        'Wirkstoffspezial - Einsatzverbot während der Blüte
        sSqlKontroll = ""
        ' Last active-substance period check. Its message box uses the same title as the two
        ' before it.
        sSqlKontroll = abbluehendespezial(chkGap.Checked)
        ' Einsatz Herbizide außerhalb Blütefrei 15-31.10.; 1.-15.03
        If Trim(sSqlKontroll) <> "" Then
            MsgBox(sSqlKontroll, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")
        End If

' Reached by falling through from the checks above, or by jumps for booking codes 1, 2 and 6 and
' for nitrogen findings.
Kalkduenger:
        'Duenger - Kalk-kontrolle
        If cboBuchungsart.SelectedIndex > 0 Then
            tmp = cboBuchungsart.SelectedItem
            ' Booking code 5 ends here before the quantity, approval and waiting-time checks.
            If tmp.mysData = "5" Then
                GoTo myend
            End If
        End If
        ' These two tests ensure that at least row 1 of the agent grid was saved. That guarantees
        ' sMittelCode is not empty when its last four characters are cut below.
        If grdMittel.Rows.Count = 1 Then
            GoTo myend
        End If
        If grdMittel.Item(1, 1) = "" Then
            GoTo myend
        End If

        'Ab hier Plausibilitaetskontrolle während der Eingabe
        sSql = ""
        sGesamt = ""
        sKarenzzeit = ""
        siGapKontrolle = ""

        ' With bMKontrolle set, the quantity, approval and waiting-time checks are skipped.
        If bMKontrolle = True Then
            GoTo myend
        End If


        ' Drops the trailing " OR " and wraps the list in brackets. Example: "Mittel.Code ='A' OR
        ' " becomes "(Mittel.Code ='A')".
        sMittelCode = Mid(sMittelCode, 1, sMittelCode.Length - 4)
        sMittelCode = "(" & sMittelCode & ")"
        ' Without any saved section there is no section filter, so the remaining checks end here.
        If sWie.Length = 0 Then
            GoTo myend
        End If
        sWie = Mid(sWie, 1, sWie.Length - 4)
        sWie = "(" & sWie & ")"

        ' Receives both bracketed OR lists, the booking type code kept at the save step and the
        ' form's filter date range.
        MittelmengenKontrolle(sMittelCode, sWie, sBuchungsart, dtFilterVon.Value, dtFilterBis.Value)

        'Mittelzulassungskontrolle
        'Überprüfen, ob das Buchungsdatum innerhalb des Zulassungszeitraumes liegt

        sSql = ""
        ' Any non-empty result only triggers this summary message; the details are left to the
        ' separate approval view.
        sSql = checkMittelzulassung(True, "Buchung")
        If sSql <> "" Then
            MsgBox("Es sind Probleme bei der Mittelzulassungskontrolle aufgetreten, bitte klicken Sie im Buchungsfenster oben auf Kontrollen -> Zugelassene Mittel, damit Sie weitere Details einsehen können !", MsgBoxStyle.Critical, "Mittelzulassungskontrolle")

        End If


        ' Before the query, the master data is updated so that every agent with a NULL Karenzzeit
        ' gets 0.
        sKarenzzeit = ""
        'Karenzzeitenkontrolle

        conn.Execute("UPDATE Mittel set Karenzzeit = 0 WHERE (Mittel.Karenzzeit Is NULL)")

        ' Joins this booking's agents and sections with the bloom/harvest dates of the same year.
        ' The earliest harvest is booking date plus Karenzzeit plus 1 day, and a row is reported
        ' when this falls after the expected Erntebeginn. Example: booked 10 June with Karenzzeit
        ' 21 gives 2 July, so an Erntebeginn of 1 July is reported.
        sSql = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
        ' sAccess = 1 selects Access SQL (dateadd with 'd' and cdate). Any other value selects SQL
        ' Server syntax (dateadd with day and cast to datetime).
        If sAccess = 1 Then
            sSql = sSql & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit, dateadd('d',Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
        Else
            sSql = sSql & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit, dateadd(day,Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
        End If


        sSql = sSql & " FROM (((((((Buchung INNER JOIN"
        sSql = sSql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql = sSql & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
        sSql = sSql & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        If sAccess = 1 Then
            ' Agents with a waiting time of 0 and sections with an empty Erntebeginn are excluded.
            ' Within each section, the latest possible harvest date comes first.
            sSql = sSql & " WHERE (Buchung.Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & ") AND (Buchung.Buchungsnr=" & Val(txtBuchungsNr.Text) & ") and (Mittel.Karenzzeit > 0) AND (dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum)"
            sSql = sSql & " > cdate(BluehErnteBeginn.Erntebeginn)) AND (BluehErnteBeginn.Erntebeginn <> '')"
            sSql = sSql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) DESC"
        Else
            sSql = sSql & " WHERE (Buchung.Wirtschaftsjahr = " & Val(txtWirtschaftsjahr.Text) & ") AND (Buchung.Buchungsnr=" & Val(txtBuchungsNr.Text) & ") and (Mittel.Karenzzeit > 0) AND (dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum)"
            sSql = sSql & " > cast(BluehErnteBeginn.Erntebeginn as datetime)) AND (BluehErnteBeginn.Erntebeginn <> '')"
            sSql = sSql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) DESC"
        End If

        ' From here on, a runtime error jumps to VKontr. Both normal outcomes of the query jump to
        ' myend, so VKontr is reached only through an error.
        On Error GoTo VKontr

        'Dataset rsTemp neu laden
        rsTemp.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rsTemp.EOF = True And rsTemp.BOF = True Then
            rsTemp.Close()
            GoTo myend
        Else
            Do Until rsTemp.EOF
                sKarenzzeit = sKarenzzeit & " " & "Der Wiesenabschnitt " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Karenzzeitüberschreitung: Mittel " & rsTemp.Fields("bezeichnung").Value & " - Voraussichtl. Erntebeginn: " & rsTemp.Fields("erntebeginn").Value & " - Möglich. Erntebeginn: " & rsTemp.Fields("erst_erntetermin").Value & "" & vbNewLine
                rsTemp.MoveNext()
            Loop
            rsTemp.Close()
            If sKarenzzeit <> "" Then

                MsgBox(sKarenzzeit, MsgBoxStyle.Critical, "Karenzzeitüberschreitung")
                GoTo myend
            End If
        End If
VKontr:
        ' After this message, control continues into myend.
        MsgBox("Es sind Fehler während der Karenzzeitkontrolle aufgetreten !", MsgBoxStyle.Critical, "Fehler Karenzzeitüberprüfung")

' Every path that does not leave through Exit Sub ends here. The caption then reports success even
' when checks above raised messages.
myend:

        'buchungsdaten aktualisieren
        'Buchungen aktualisieren

        DalnerioMod.fBuchungen.Text = "Buchungen - Speichern erfolgreich abgeschlossen"

        ' When bMittelhinweise is set, the notes returned by mittelhinweis for this booking are
        ' shown as information if there are any.
        If bMittelhinweise = True Then
            sErg = ""
            sErg = mittelhinweis(txtBuchungsNr.Text, txtWirtschaftsjahr.Text)
            If sErg <> "" Then
                MsgBox(sErg, MsgBoxStyle.Information, "Hinweise/Anmerkungen")

            End If
        End If

        ' Detaches all three recordsets from the shared connection before dropping the references.
        rsTemp.ActiveConnection = Nothing
        rsTemp = Nothing
        rsTemp1.ActiveConnection = Nothing
        rsTemp1 = Nothing
        rstoff.ActiveConnection = Nothing
        rstoff = Nothing

    End Sub

End Class
