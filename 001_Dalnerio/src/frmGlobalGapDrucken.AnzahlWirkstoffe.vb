' Rebuilds the database scratch table mengencheck from the active-ingredient usage query for the
' chosen date range, then previews a LLSpritz report that counts those uses. When a product is
' picked in cboMittelWirkstoffAnzeige, the rows belonging to that product's MittelcodeVB also get
' a count in konzentration, and a different grouping and report file are used. The shared
' connection conn and nWirtschaftsJahr supply the database and the business year. The steps must
' run in order: clear, fill, annotate, then query and print.
Imports ADODB
Imports evrilix.ListLabel13

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in three passes over mengencheck: it inserts one row per result of maxdosis_sql,
    ''' optionally stamps konzentration from sql_extra, then groups the table for the report.
    ''' </summary>
    Private Sub cmdAnzahlwirkstoffeinsätze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnzahlwirkstoffeinsätze.Click
        ' Finde alle Wirkstoffeinsätze für einen Betrieb, wenn ein Wirkstoff (mit der selben Erstzulassungsnummer nur einmal ausweisen)
        ' der durchgeführt wurde, das Jahr (bezieht sich auf die Laufzeit eines Versuches), die Wiese
        ' und die Sorte 
        Dim strSQL As String = ""
        Dim strMittelcodeVB As String = ""
        Dim rs1, RS3 As ADODB.Recordset
        Dim sqlselect, strMitteleinsatzcode, wirkstoffeinsatzsum, referenzmittel As String
        Dim sql_extra As String = ""
        Dim mess1 As mytxtItem

        'Initialisierung der Datenbank
        rs1 = New ADODB.Recordset
        RS3 = New ADODB.Recordset
        sqlselect = ""
        strMitteleinsatzcode = ""
        referenzmittel = ""

        ' Gibt es ein Mittel ?

        If (Me.cboMittelWirkstoffAnzeige.SelectedIndex > 0) Then
            mess1 = Me.cboMittelWirkstoffAnzeige.SelectedItem
            sqlselect = mess1.mysShowText
            strMitteleinsatzcode = mess1.mysData
        End If

        ' Wirkstoffcode als Referenzmittel
        wirkstoffeinsatzsum = DalnerioMod.maxdosis_sql("wirkstoffeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, Me.chkKontrollGap.Checked)

        If sqlselect <> "" Then ' Finde die MittelvB 
            ' Single quotes in the code are doubled so the literal cannot end early inside the SQL
            ' string.
            rs1.Open("Select * from mittel where code ='" & Replace(strMitteleinsatzcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs1.EOF = False And rs1.BOF = False Then
                ' & "" turns a Null MittelcodeVB into an empty string. If no product row matches,
                ' referenzmittel and strMittelcodeVB both stay empty.
                referenzmittel = "(Mittel.MittelcodeVB = '" & Replace(rs1.Fields("MittelcodeVB").Value & "", "'", "''") & "')"
                strMittelcodeVB = rs1.Fields("MittelcodeVB").Value & ""
            End If
            rs1.Close()
            ' sql_extra is built only here, and is read only under the same sqlselect <> ""
            ' condition further down.
            sql_extra = extra_sql("", "", dtFilterVon.Value, dtFilterBis.Value, referenzmittel, 0, Me.chkKontrollGap.Checked)
        End If
        ' Emptying the table first means the counts and the report reflect only this run; rows
        ' from a previous click would otherwise be counted again.
        conn.Execute("delete from mengencheck")
        ' Schritt 1 : Kreuztabellen Aufzeichnung In Array füllen bzw. Datensatz erweitern
        rs1.Open(wirkstoffeinsatzsum, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Do...Loop While runs its body before testing EOF, so without this guard an empty result
        ' would call AddNew and read fields from a recordset with no current row.
        If rs1.EOF = False And rs1.BOF = False Then
            'Tabelle mengencheck öffnen und mit Daten aus aufzeichnungskreuztabellen füllen
            RS3.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do
                RS3.AddNew()
                RS3.Fields("code").Value = rs1.Fields("code").Value
                ' Several columns are renamed on copy: pflanzdatum goes to Jahr, menge_einheit to
                ' wirkstoffmenge, bezeichnung to wirkstoff, wirkmaxdosis to maxdosismittel and
                ' mittelcodevb to referenzmittel.
                RS3.Fields("Jahr").Value = rs1.Fields("pflanzdatum").Value
                RS3.Fields("wiese").Value = rs1.Fields("wiesenname").Value
                RS3.Fields("sorte").Value = rs1.Fields("sortenname").Value
                RS3.Fields("handelsname").Value = rs1.Fields("handelsname").Value
                RS3.Fields("flaeche").Value = rs1.Fields("flaeche").Value
                RS3.Fields("maxdosismittel").Value = rs1.Fields("wirkmaxdosis").Value
                RS3.Fields("einheit").Value = rs1.Fields("einheit").Value
                RS3.Fields("gesamtmenge").Value = rs1.Fields("gesamtmenge").Value
                RS3.Fields("menge_hl").Value = rs1.Fields("menge_hl").Value
                RS3.Fields("hl").Value = rs1.Fields("hl").Value
                RS3.Fields("wirkstoffmenge").Value = rs1.Fields("menge_einheit").Value
                RS3.Fields("wirkstoff").Value = rs1.Fields("bezeichnung").Value
                RS3.Fields("buchungsnr").Value = rs1.Fields("buchungsnr").Value
                RS3.Fields("buchungsdatum").Value = rs1.Fields("buchungsdatum").Value
                RS3.Fields("wirkstoffcode").Value = rs1.Fields("wirkstoffcode").Value
                ' The business year comes from nWirtschaftsJahr rather than from the query row, so
                ' every inserted row carries the same value.
                RS3.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                RS3.Fields("referenzmittel").Value = rs1.Fields("mittelcodevb").Value
                RS3.Update()
                rs1.MoveNext()
            Loop While rs1.EOF = False
            RS3.Close()
        End If
        rs1.Close()

        ' zweiter ansatz für mittelliste , suche nicht über den wirkstoff, sondern über das mittel
        If sqlselect <> "" Then ' Gibt es ein Mittel ?
            ' geht die zeilen des wirkstoffs durch. danach liste in rs3, variant 2
            rs1.Open(sql_extra, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs1.EOF = False And rs1.BOF = False Then
                Do
                    ' RS3 is reopened for each row of sql_extra and closed before the next row, because
                    ' the same object is reused.
                    RS3.Open("Select * from mengencheck where code = '" & Replace(rs1.Fields("code").Value & "", "'", "''") & "' and referenzmittel =" & Val(rs1.Fields("mittelcodevb").Value & ""), conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If RS3.EOF = False And RS3.BOF = False Then
                        Do
                            ' Every mengencheck row with this code and reference product receives
                            ' the same Mittelcount, so konzentration is constant within each such
                            ' group.
                            RS3.Fields("konzentration").Value = rs1.Fields("Mittelcount").Value
                            RS3.Update()
                            RS3.MoveNext()
                        Loop While Not RS3.EOF


                    End If

                    RS3.Close()
                    rs1.MoveNext()

                Loop While Not rs1.EOF
            End If
            rs1.Close()
        End If

        '' Ende neue Varianten variante 2


        ' Schritt 2 : Informationsausgabe
        ' Variante 1 : Keine Wirkstoffe ausgewählt   : Ausgabe der Wirkstoffeinsätze, Sortierung nach Wirkstoff !!!!!!!!!!!!!
        ' Variante 2 : Wirkstoff ausgewählt          : Anzahl der Mittel mit gemeinsamen Wirkstoffeinsatz
        If sqlselect = "" Then
            ' Counts rows per field, variety, year, ingredient and trade name; for example, three
            ' inserted rows that share all six grouped values give wirkstoffeinsatz = 3.
            strSQL = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz, wirkstoff, handelsname"
            strSQL = strSQL & " FROM MengenCheck"
            strSQL = strSQL & " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff, handelsname"
            strSQL = strSQL & " ORDER BY Wiese, Sorte, Jahr, wirkstoff"
        Else
            ' konzentration and the booking columns are part of the GROUP BY, so rows that differ
            ' only in wirkstoffcode collapse into one line whose count is their number.
            strSQL = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, flaeche, gesamtmenge, Buchungsdatum, konzentration, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
            strSQL = strSQL & " FROM MengenCheck"
            ' Val turns the code into a number, and Val("") is 0, so an empty strMittelcodeVB
            ' filters on ReferenzMittel = 0.
            strSQL = strSQL & " WHERE (ReferenzMittel = " & Val(strMittelcodeVB) & ")"
            strSQL = strSQL & " GROUP BY Code, Jahr, Wiese, Sorte, Handelsname, Buchungsdatum, flaeche, gesamtmenge, konzentration"
        End If
        ' This recordset only tests whether the grouped query returns rows; the report reads the
        ' data again through a separate reader.
        rs1.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs1.EOF = False And rs1.BOF = False Then
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                ' The reader executes the same strSQL, so the report shows exactly the rows whose
                ' presence was just checked.
                rdr = DalnerioMod.GetDaten(strSQL)
                Me.LLSpritz.SetDataBinding(rdr)
                ' A selected product chooses the per-product report layout; otherwise the
                ' all-ingredients layout is used.
                If (sqlselect <> "") Then
                    LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\ethreleinsatz.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Kontrolle Wirkstoffeinsätze", False, "")
                Else
                    LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\wirkstoffeeinsatzalles.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Kontrolle Wirkstoffeinsätze", False, "")
                End If
            Catch Ex As ListLabelException
                MessageBox.Show("Information: " & Ex.Message & vbCrLf & Ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' The reader is closed even when printing throws, so the connection behind
                ' GetDaten is released.
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        Else
            ' Shown when the grouped query is empty, which includes the case where the product
            ' filter matches no row.
            MsgBox("Es wurden keine Wirkstoffeinsätze gefunden !", MsgBoxStyle.Information, "Wirkstoffeinsätze")
        End If

        ' Closes the recordset opened for the row check in both branches.
        rs1.Close()
    End Sub

    ''' <summary>
    ''' Writes area fl into every booking row of the given field section for the current business
    ''' year.
    ''' </summary>
    Private Sub WiesenabflaecheBuchung(code As String, fl As Single)
        Dim rs As New ADODB.Recordset

        ' The forward-only cursor suffices because each row is updated once while moving ahead;
        ' with no match the loop is skipped and nothing changes.
        rs.Open("select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & Replace(code, "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If (rs.EOF = False And rs.BOF = False) Then
            Do
                rs.Fields("flaeche").Value = fl
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

    End Sub

End Class
