' Imports bookings from an Access file the user picks into the tables reached through conn, one
' old booking at a time. Each tblBuchung row becomes a Buchung header, created or overwritten and
' matched on Code. Its tblBuchungParzelle, tblBuchungPersonal, tblBuchungMaschinen and
' tblBuchungMittel rows are then copied into their own target tables. Reads use a temporary Jet
' connection to the chosen file and writes use conn. Person and machine names met while copying
' are joined into summary texts on the header, which is saved only after all four sections are
' done.
Imports System.Math
Imports System.Web.UI.WebControls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole import in one pass. When it finishes without an exception it reports
    ''' completion and closes the settings form, so the form is not usable again after a successful
    ''' import.
    ''' </summary>
    Private Sub cmdImportBuchungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportBuchungen.Click

        Dim nr As Integer = 1
        ' The dialog opens with this path and the .mdb filter already set, so the user normally
        ' only confirms.
        OpenFile.FileName = "C:\Programme\Alvara\Dalnerio\Dalnerio_Daten.mdb"
        OpenFile.Filter = "Access Datenbank (*.mdb)|*.mdb"
        ' Cancelling returns before any connection is opened, so nothing needs cleaning up.
        If OpenFile.ShowDialog(Me) <> DialogResult.OK Then
            Exit Sub
        End If

        ' A confirmed dialog with an empty name is treated like a cancel.
        If OpenFile.FileName.Length = 0 Then
            Exit Sub
        End If

        Dim AdoConnTmp As ADODB.Connection
        Dim Rs As ADODB.Recordset
        Dim rsZiel As ADODB.Recordset
        Dim rsMasterAlt As ADODB.Recordset
        Dim rsQuelle As ADODB.Recordset

        Dim rsBuchung As ADODB.Recordset
        Dim strSQL As String
        Dim strMaschine As String
        Dim strPerson As String
        Dim rsMittel As ADODB.Recordset


        AdoConnTmp = CreateObject("ADODB.Connection")
        ' The chosen file is opened as a Jet 4.0 database. Every read of old data goes through
        ' AdoConnTmp, and every target table is opened on conn.
        AdoConnTmp.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & OpenFile.FileName, "", "")
        ' Finally closes the source file even if a statement inside throws. The exception still
        ' propagates, so the message box and Me.Close are then skipped.
        Try

        Rs = New ADODB.Recordset
        rsZiel = New ADODB.Recordset
        ' The old bookings are read in one forward-only, read-only pass.
        Rs.Open("SELECT * FROM tblBuchung order by buchungsid", AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        rsQuelle = New ADODB.Recordset
        strSQL = ""
        rsMasterAlt = New ADODB.Recordset
        rsBuchung = New ADODB.Recordset

        ' An empty tblBuchung skips the loop, but the completion message still appears and the
        ' form still closes.
        If Not Rs.EOF And Not Rs.BOF Then
            Do While Not Rs.EOF
                ' The old BuchungsId, taken as text with single quotes doubled, is the matching
                ' key. The pessimistic lock keeps the header row open for writing until its Update at the
                ' end of the loop.
                rsMasterAlt.Open("SELECT * FROM Buchung WHERE Code ='" & Replace(IstNull(Rs("BuchungsId").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                ' No header with this Code means a new one is added. Otherwise the existing header
                ' is overwritten field by field, so running the import twice updates headers
                ' instead of duplicating them.
                If rsMasterAlt.EOF And rsMasterAlt.BOF Then
                    rsMasterAlt.AddNew()
                End If

                rsMasterAlt("Code").Value = IstNull(Rs("BuchungsId").Value)
                ' The old year id is offset by 2000. For example, a WirtschaftsjahrId of 7 is
                ' stored as 2007.
                rsMasterAlt("Wirtschaftsjahr").Value = IstNullN(Rs("WirtschaftsjahrId").Value) + 2000

                ' Every imported header gets Buchungsartcode 2, whether it was newly added or
                ' already present.
                rsMasterAlt("Buchungsartcode").Value = 2
                rsMasterAlt("Buchungsnr").Value = IstNullN(Rs("Buchungsnr").Value)
                rsMasterAlt("Buchungsdatum").Value = IstNullD(Rs("Buchungsdatum").Value)
                rsMasterAlt("Vermerk").Value = IstNull(Rs("Vermerk").Value)
                rsMasterAlt("SpritzVermerk").Value = IstNull(Rs("SpritzVermerk").Value)


                ' wnr applies the same +2000 offset inside the SQL, so the target's
                ' wirtschaftsjahr matches the header's year.
                strSQL = "SELECT tblBuchungParzelle.Buchungsnr, tblBuchungParzelle.Parzellnr, tblBuchungParzelle.Flaeche," _
                        & " tblBuchungParzelle.KulturSorte, tblBuchungParzelle.Pflanzjahr, tblBuchungParzelle.hl," _
                        & " [WirtschaftsjahrID]+2000 AS wnr"
                strSQL = strSQL & " FROM tblBuchung INNER JOIN tblBuchungParzelle ON tblBuchung.BuchungsID = tblBuchungParzelle.Buchungsnr "

                ' Source rows are selected by the old BuchungsId, while the target tables below
                ' are keyed on the old Buchungsnr.
                rsQuelle.Open(strSQL & " WHERE tblBuchungParzelle.BuchungsNr = " & IstNullN(Rs("BuchungsId").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsQuelle.EOF And Not rsQuelle.BOF Then
                    ' The existence check uses only the first source row's Parzellnr. If that row
                    ' is already in the target, none of this booking's rows are inserted. If it is
                    ' absent, all of them are inserted.
                    rsZiel.Open("SELECT * FROM BuchungWiesenabschnitte WHERE BuchungsNr =" & IstNullN(Rs("Buchungsnr").Value) _
                                      & " AND WiesenabschnittCode = '" & Replace(IstNull(rsQuelle("Parzellnr").Value), "'", "''") & "' and wirtschaftsjahr = " & IstNullN(rsQuelle("Wnr").Value), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    nr = 1
                    If rsZiel.EOF And rsZiel.BOF Then
                        Do While Not rsQuelle.EOF
                            rsZiel.AddNew()

                            ' Each child row gets a fresh GUID as Code, so child rows are never
                            ' matched by Code on a later run.
                            rsZiel("Code").Value = CreateGUID()
                            rsZiel("Wirtschaftsjahr").Value = IstNullN(rsQuelle("wnr").Value)
                            rsZiel("Buchungsnr").Value = IstNull(Rs("buchungsnr").Value)
                            rsZiel("WiesenabschnittCode").Value = IstNull(rsQuelle("Parzellnr").Value)
                            rsZiel("Flaeche").Value = IstNullN(rsQuelle("Flaeche").Value)
                            rsZiel("KulturSorte").Value = IstNull(rsQuelle("KulturSorte").Value)
                            rsZiel("Pflanzjahr").Value = IstNullN(rsQuelle("Pflanzjahr").Value)
                            rsZiel("hl").Value = IstNullN(rsQuelle("hl").Value)
                            rsZiel.Update()

                            rsQuelle.MoveNext()

                        Loop
                    End If
                    ' rsZiel and rsQuelle are reused by every section, so each must be
                    ' closed before the next Open.
                    rsZiel.Close()

                End If
                rsQuelle.Close()
                strSQL = ""

                ' Joining tblPersonal supplies Vorname and Nachname, which are used only for the
                ' header's Person summary.
                strSQL = "SELECT tblBuchungPersonal.Buchungsnr, tblBuchungPersonal.Personalnr, tblBuchungPersonal.Stunden, tblBuchungPersonal.Tatigkeitsnr," _
                         & " tblBuchungPersonal.Lohnkosten, [WirtschaftsjahrID]+2000 AS wnr, tblpersonal.vorname, tblpersonal.nachname"
                strSQL = strSQL & " FROM tblPersonal INNER JOIN (tblBuchung INNER JOIN tblBuchungPersonal ON tblBuchung.BuchungsID = tblBuchungPersonal.Buchungsnr)" _
                        & " ON tblPersonal.Personalnr = tblBuchungPersonal.Personalnr"
                ' strPerson is reset for each booking so names from the previous booking do not
                ' carry over.
                strPerson = ""
                rsQuelle.Open(strSQL & " WHERE tblbuchungpersonal.BuchungsNr = " & IstNull(Rs("BuchungsId").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsQuelle.EOF And Not rsQuelle.BOF Then
                    ' As with the parcel rows, only the first source row's PersonalNr decides
                    ' whether the whole section is inserted.
                    rsZiel.Open("SELECT * FROM BuchungPersonen  WHERE BuchungsNr = " & IstNullN(Rs("Buchungsnr").Value) _
                                   & " AND PersonenCode = '" & Replace(IstNull(rsQuelle("PersonalNr").Value), "'", "''") & "' and wirtschaftsjahr = " & IstNullN(rsQuelle("Wnr").Value), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    nr = 1
                    If rsZiel.EOF And rsZiel.BOF Then

                        Do While Not rsQuelle.EOF

                            rsZiel.AddNew()
                            rsZiel("Code").Value = CreateGUID()

                            ' Zeile numbers this booking's personnel rows 1, 2, 3 and so on, in
                            ' the order the source query returns them.
                            rsZiel("Zeile").Value = nr
                            rsZiel("Wirtschaftsjahr").Value = IstNullN(Rs("WirtschaftsjahrId").Value) + 2000
                            rsZiel("Buchungsnr").Value = IstNull(Rs("buchungsnr").Value)

                            ' Each person adds " / " plus last and first name. Two people
                            ' therefore give " / A B / C D".
                            strPerson = strPerson & " / " & IstNull(rsQuelle("Nachname").Value) & " " & IstNull(rsQuelle("Vorname").Value)
                            rsZiel("PersonenCode").Value = IstNull(rsQuelle("PersonalNr").Value)
                            rsZiel("Taetigkeitscode").Value = IstNull(rsQuelle("TatigkeitsNr").Value)
                            rsZiel("Stunden").Value = IstNullN(rsQuelle("Stunden").Value)
                            rsZiel("Lohnkosten").Value = IstNullN(rsQuelle("Lohnkosten").Value)
                            rsZiel.Update()
                            nr = nr + 1

                            rsQuelle.MoveNext()

                        Loop

                    End If
                    rsZiel.Close()
                End If
                rsQuelle.Close()
                strSQL = ""

                strSQL = "SELECT tblBuchungMaschinen.Buchungsnr, tblBuchungMaschinen.Maschinennr, tblBuchungMaschinen.Stunden," _
                         & " tblBuchungMaschinen.Preis, [WirtschaftsjahrID]+2000 AS wnr, tblMaschinen.Bezeichnung as Maschine"
                ' The join with tblMaschinen supplies the Bezeichnung used in the header's
                ' Maschine summary.
                strSQL = strSQL & " FROM tblMaschinen INNER JOIN (tblBuchung INNER JOIN tblBuchungMaschinen ON tblBuchung.BuchungsID = tblBuchungMaschinen.Buchungsnr) ON tblMaschinen.Maschinennr = tblBuchungMaschinen.Maschinennr"
                strMaschine = ""
                rsQuelle.Open(strSQL & " WHERE tblBuchungMaschinen.BuchungsNr = " & IstNull(Rs("BuchungsId").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsQuelle.EOF And Not rsQuelle.BOF Then
                    rsZiel.Open("SELECT * FROM BuchungMaschinen  WHERE BuchungsNr =" & IstNullN(Rs("Buchungsnr").Value) _
                              & " AND Maschinencode = '" & Replace(IstNull(rsQuelle("MaschinenNr").Value), "'", "''") & "' and wirtschaftsjahr = " & IstNullN(rsQuelle("Wnr").Value), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    ' The machine section has its own Zeile count, starting again at 1.
                    nr = 1
                    If rsZiel.EOF And rsZiel.BOF Then
                        Do While Not rsQuelle.EOF
                            rsZiel.AddNew()
                            rsZiel("Code").Value = CreateGUID()
                            rsZiel("Zeile").Value = nr
                            rsZiel("Wirtschaftsjahr").Value = IstNullN(Rs("WirtschaftsjahrId").Value) + 2000
                            rsZiel("Buchungsnr").Value = IstNull(Rs("buchungsnr").Value)
                            ' Machine names accumulate in the same " / name" form as the person
                            ' names.
                            strMaschine = strMaschine & " / " & IstNull(rsQuelle("Maschine").Value)
                            rsZiel("MaschinenCode").Value = IstNull(rsQuelle("MaschinenNr").Value)
                            rsZiel("Stunden").Value = IstNullN(rsQuelle("Stunden").Value)
                            ' The target Kosten column receives the source Preis.
                            rsZiel("Kosten").Value = IstNullN(rsQuelle("Preis").Value)
                            rsZiel.Update()
                            nr = nr + 1

                            rsQuelle.MoveNext()

                        Loop

                    End If
                    rsZiel.Close()

                End If
                rsQuelle.Close()


                strSQL = ""

                strSQL = "SELECT tblBuchungMittel.Buchungsnr, tblBuchungMittel.Mittelnr, tblBuchungMittel.Einheitnr, tblBuchungMittel.Menge," _
                         & " tblBuchungMittel.Einsatzgrund, tblBuchungMittel.Konzentration, tblBuchungMittel.Menge_hl, tblBuchungMittel.Menge_ha," _
                         & " tblBuchungMittel.Preis, [WirtschaftsjahrID]+2000 AS wnr"
                strSQL = strSQL & " FROM tblBuchung INNER JOIN tblBuchungMittel ON tblBuchung.BuchungsID = tblBuchungMittel.Buchungsnr"

                ' rsMittel serves the two lookups per row below. It is opened and closed around
                ' each one so it can be reused.
                rsMittel = New ADODB.Recordset
                rsQuelle.Open(strSQL & " where tblBuchungMittel.BuchungsNr = " & IstNull(Rs("BuchungsId").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsQuelle.EOF And Not rsQuelle.BOF Then
                    rsZiel.Open("SELECT * FROM BuchungMittel  WHERE BuchungsNr =" & IstNullN(Rs("Buchungsnr").Value) _
                                  & " AND Mittelcode = '" & Replace(IstNull(rsQuelle("Mittelnr").Value), "'", "''") & "' and wirtschaftsjahr = " & IstNullN(rsQuelle("Wnr").Value), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    ' Zeile for the tblBuchungMittel rows also restarts at 1.
                    nr = 1

                    If rsZiel.EOF And rsZiel.BOF Then
                        Do While Not rsQuelle.EOF
                            rsZiel.AddNew()
                            rsZiel("Code").Value = CreateGUID()
                            rsZiel("Zeile").Value = nr
                            rsZiel("Wirtschaftsjahr").Value = IstNullN(Rs("WirtschaftsjahrId").Value) + 2000
                            rsZiel("Buchungsnr").Value = IstNull(Rs("buchungsnr").Value)

                            rsZiel("MittelCode").Value = IstNull(rsQuelle("MittelNr").Value)
                            ' The unit number is turned into its text from tblEinheiten in the
                            ' source file. If no unit matches, Einheit is left unset on the new
                            ' row.
                            rsMittel.Open("SELECT Bezeichnung FROM tblEinheiten WHERE Einheitennr = " & IstNullN(rsQuelle("Einheitnr").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                            If Not rsMittel.EOF And Not rsMittel.BOF Then
                                rsZiel("Einheit").Value = rsMittel("Bezeichnung").Value
                            End If
                            rsMittel.Close()

                            ' Einsatzgrund is likewise looked up in tblMittelEinsatz, and the text
                            ' found there is stored as Einsatzgrundcode. It stays unset when no
                            ' row matches.
                            rsMittel.Open("SELECT Einsatzgrund AS Bezeichnung FROM tblMittelEinsatz WHERE Einsatznr = " & IstNullN(rsQuelle("Einsatzgrund").Value), AdoConnTmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                            If Not rsMittel.EOF And Not rsMittel.BOF Then
                                rsZiel("Einsatzgrundcode").Value = rsMittel("Bezeichnung").Value
                            End If
                            rsMittel.Close()


                            rsZiel("Menge").Value = IstNullN(rsQuelle("Menge").Value)
                            rsZiel("Menge_hl").Value = IstNullN(rsQuelle("Menge_hl").Value)
                            rsZiel("Menge_ha").Value = IstNullN(rsQuelle("Menge_ha").Value)
                            rsZiel("Konzentration").Value = IstNullN(rsQuelle("Konzentration").Value)

                            rsZiel("Kosten").Value = IstNullN(rsQuelle("Preis").Value)
                            rsZiel.Update()
                            nr = nr + 1
                            rsQuelle.MoveNext()
                        Loop

                    End If
                    rsZiel.Close()

                End If

                rsQuelle.Close()

                ' The summary is cleared when empty or longer than 50 characters; that length
                ' counts the leading " / ". Otherwise Trim removes the first space and Mid drops
                ' "/ ". For example, " / Traktor" has 10 characters, trims to "/ Traktor", and
                ' Mid(…, 3, 7) yields "Traktor".
                If strMaschine = "" Or strMaschine.Length > 50 Then
                    rsMasterAlt("maschine").Value = ""
                Else
                    rsMasterAlt("maschine").Value = Mid(strMaschine.Trim, 3, strMaschine.Length - 3)
                End If
                ' Person summaries follow the same rule. " / A B / C D" has 12 characters, so it
                ' is kept and becomes "A B / C D".
                If strPerson = "" Or strPerson.Length > 50 Then
                    rsMasterAlt("Person").Value = ""
                Else
                    rsMasterAlt("person").Value = Mid(strPerson.Trim, 3, strPerson.Length - 3)
                End If
                ' The header is written only here, after its child rows. An exception in any
                ' section leaves this header unsaved while earlier child inserts remain.
                rsMasterAlt.Update()
                rsMasterAlt.Close()


                ' Moving on only after the header is closed keeps one rsMasterAlt open at a time.
                Rs.MoveNext()

            Loop

        End If

        ' The source recordset is closed before Finally closes its connection.
        Rs.Close()
        Finally
            AdoConnTmp.Close()
        End Try


        ' The message appears only after the loop and the Finally have completed without an
        ' exception.
        MsgBox("Importvorgang wurde abgeschlossen!")


        Me.Close()

    End Sub


End Class
