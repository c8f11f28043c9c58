' Rebuilds one product's application-reason rows (MittelEinsatzgrund) and copies use restrictions
' onto its Mittel row, all through ADODB recordsets on the shared connection conn.
' EinsatzgrundImportAktMittelNew first deletes the product's reason rows. It then either derives
' them from lookup tables (for "Blattduenger") or builds one row per "Wirkung" entry of a
' dictionary of pipe-separated strings. EinschraenkImportAktDuenger fills the Mittel row from a
' fertilizer restriction table and falls back to a general one. CreateGUID supplies the keys of
' new rows, and the combo helpers select and read mytxtItem entries by their mysData code.
Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports C1.C1Zip
Imports System.Security.Cryptography
Imports System.Math
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Web

Partial Module DalnerioMod

    ''' <summary>
    ''' sMittelcode "Blattduenger" selects the table-lookup path; any other value selects the
    ''' dictionary path, where "219" and "4455" get their own Wirkung rule. dicEinsatzgrund is read
    ''' only in the dictionary path.
    ''' </summary>
    Public Sub EinsatzgrundImportAktMittelNew(sMittelcode As String, mcode As String, dicEinsatzgrund As Dictionary(Of String, String))
        Dim rsItem As New ADODB.Recordset
        Dim rsSource As New ADODB.Recordset
        Dim rsSource1 As New ADODB.Recordset
        Dim sSQL As String
        Dim sMittelvbCode As String
        Dim sVerbandVBCode As String
        Dim iCounter As Integer
        Dim iBlattduenger As Integer
        sSQL = ""
        sMittelvbCode = ""
        sVerbandVBCode = ""
        iCounter = 0
        iBlattduenger = 0
        ' Deleting first makes the import a full replacement for mcode: whichever branch runs
        ' afterwards starts from no rows, so repeated imports do not pile up rows.
        conn.Execute("Delete from mitteleinsatzgrund where mittelnr ='" & Replace(mcode, "'", "''") & "'")
        'Blattduenger kommen alle 
        If sMittelcode = "Blattduenger" Then
            rsItem.Open("Select * from mittel where code ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rsItem.EOF And Not rsItem.BOF Then
                ' If mcode has no Mittel row, sMittelvbCode stays "" and the next lookup searches
                ' for that empty code.
                sMittelvbCode = rsItem.Fields!mittelcodevb.Value
            End If
            rsItem.Close()
            'aufgrund des mittelvb-codes den einsatzgrund-code
            rsItem.Open("Select * from einsatzgrundstatisch where mittelvbcode ='" & Replace(sMittelvbCode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rsItem.EOF And Not rsItem.BOF Then
                sVerbandVBCode = rsItem.Fields!verbandcode.Value
            Else
                'Falls existiert, sonst Blattläuse
                sVerbandVBCode = "408"
            End If
            rsItem.Close()

            'ueber den Positivcode das Wirkungsgremium vergleichen
            sSQL = "SELECT sd_wirkungen.name_de AS Wirkung, Einsatzgrund.Code, sd_wirkungen.uid AS Wirkungid"
            sSQL = sSQL & " FROM (Einsatzgrund INNER JOIN sd_wirkungen ON Einsatzgrund.VerbandCode = sd_wirkungen.stuid)"
            sSQL = sSQL & " GROUP BY sd_wirkungen.name_de, Einsatzgrund.Code, sd_wirkungen.uid"
            ' Val turns the code text into a number for the numeric uid comparison; for example
            ' "408" becomes 408, and non-numeric text becomes 0.
            sSQL = sSQL & " HAVING (sd_wirkungen.uid = " & Val(sVerbandVBCode) & ")"
            rsItem.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsItem.EOF And Not rsItem.BOF Then
                Do
                    ' The grouped query can return the same Wirkungid several times with different
                    ' Einsatzgrund codes. Looking up product plus Verbandcode before AddNew means
                    ' only the first such row is inserted.
                    rsSource.Open("Select * from MittelEinsatzgrund where mittelnr ='" & Replace(mcode, "'", "''") & "' and Verbandcode ='" & Replace(IstNull(rsItem.Fields!Wirkungid.Value), "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rsSource.EOF And rsSource.BOF Then
                        rsSource.AddNew()
                        ' Each new row gets a fresh braced GUID as its key.
                        rsSource.Fields!code.Value = CreateGUID()
                        rsSource.Fields!Bezeichnung.Value = IstNull(rsItem.Fields!wirkung.Value)
                        rsSource.Fields!Mittelnr.Value = mcode
                        rsSource.Fields!einsatzgrundnr.Value = IstNull(rsItem.Fields!Code.Value)
                        rsSource.Fields!Verbandcode.Value = IstNull(rsItem.Fields!Wirkungid.Value)
                        If sMittelcode <> "Blattduenger" Then
                            If rsItem.Fields!Wirkungid.Value <> rsItem.Fields!hauptwirkung_wirkung_id.Value Then
                                rsSource.Fields!Wirkung.Value = "N"
                            Else
                                rsSource.Fields!Wirkung.Value = "H"
                            End If
                        Else
                            rsSource.Fields!Wirkung.Value = "H"

                        End If

                        rsSource.Update()
                    End If
                    rsSource.Close()
                    rsItem.MoveNext()
                Loop Until rsItem.EOF
            End If
            rsItem.Close()

            'Prüfen ob diese Einsatzgründe für die Mittel zugewiesen wurden und diese über die Verbandcodes anpassen
        Else

            ' Only keys whose text before the first "_" is "Wirkung" count. The entry actually
            ' read is "Wirkung_001_" & iCounter, not q itself, so the keys must run Wirkung_001_1
            ' to n. For example, with keys Wirkung_001_1 and Wirkung_002_1, the second match reads
            ' Wirkung_001_2, and the Dictionary indexer throws KeyNotFoundException if that key is
            ' absent.
            For Each q In dicEinsatzgrund.Keys
                'Testen ob Wirkung_001 dicEinsatzgrund dabei ist
                If q.Split("_"c)(0) = "Wirkung" Then
                    iCounter = iCounter + 1
                    ' The table is opened only to append. Each matching entry yields exactly one
                    ' new row, which is committed and closed at the end of the iteration.
                    rsSource.Open("Select * from MittelEinsatzgrund", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rsSource.AddNew()
                    rsSource.Fields!code.Value = CreateGUID()
                    ' Each value is a "|"-separated string whose fields 2, 4, 7, 8, 9, 13, 19, 21
                    ' and 22 are read, so it needs at least 23 fields or the Split index raises
                    ' IndexOutOfRangeException.
                    rsSource.Fields!Mittelnr.Value = mcode
                    'klassifizierung
                    rsSource.Fields!richtlinie.Value = IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(19))
                    'Alle Kulturen supporten= default = ackerland(1)
                    rsItem.Open("Select * from kulturen where Verbandcode ='1'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                    ' Kultur comes from the first kulturen row with Verbandcode '1'; if there is
                    ' none, the field is left unset.
                    If Not rsItem.EOF And Not rsItem.BOF Then
                        rsSource.Fields!kultur.Value = IstNull(rsItem.Fields!kulturname.Value)
                    End If
                    rsItem.Close()
                    '2. Vgleicheinsatzgrund Talmevionegativ 208742 ackerland+landwirtschaftlich genutzte Fläche
                    '1. Vgleicheinsatzgrund Talmevio 111086 ackerland+Grünland
                    If IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(21)) <> "" And IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(22)) <> "" Then
                        ' Only entries passing the test above are counted, so iBlattduenger ranks
                        ' the qualifying entries for the Wirkung rule below.
                        iBlattduenger = iBlattduenger + 1
                        rsItem.Open("Select * from einsatzgrund where Verbandcode ='" & Replace(IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(21)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If Not rsItem.EOF And Not rsItem.BOF Then

                            rsSource.Fields!Bezeichnung.Value = IstNull(rsItem.Fields!Einsatzgrund.Value)
                            rsSource.Fields!einsatzgrundnr.Value = IstNull(rsItem.Fields!Code.Value)
                        End If
                        'EppoListe haben kein Zulassungsbereich
                        rsItem.Close()

                        If IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(22)) <> "" Then
                            ' Field 22 is matched numerically against sd_zeitspannen.uid. If no
                            ' row matches, Zeitspanne stays unset.
                            rsItem.Open("Select * from sd_zeitspannen where uid =" & Val(IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(22))), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                            If Not rsItem.EOF And Not rsItem.BOF Then
                                rsSource.Fields!Zeitspanne.Value = IstNull(rsItem.Fields!name_de.Value)
                            End If
                            rsItem.Close()

                        Else
                            rsSource.Fields!Zeitspanne.Value = ""
                        End If
                        rsSource.Fields!Verbandcode.Value = IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(21))
                        'Wirkung nachsehen
                        '219, 4455 Kein BVL Code
                        '219 Adjuvant hat Talmeviocode 113 aber keine Wirkung eingetragen
                        If sMittelcode = "219" Or sMittelcode = "4455" Then
                            ' For products 219 and 4455, reason code "113" gives "H" and any other
                            ' code gives "N", whatever the entry's position.
                            If IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(21)) = "113" Then
                                rsSource.Fields!Wirkung.Value = "H"
                            Else
                                rsSource.Fields!Wirkung.Value = "N"
                            End If
                        Else
                            '2 Einsatzgrunddefinitionen für Blattduenger wenig pro Hl hoch per ha also hohe pro Hl Wirkung rest.
                            If iBlattduenger = 1 Then
                                rsSource.Fields!Wirkung.Value = "H"
                            Else
                                rsSource.Fields!Wirkung.Value = "N"
                            End If
                        End If
                    End If

                    'regelung hat nicht funktioniert
                    If sAccess = 1 Then

                        ' With sAccess = 1, dots become commas before CSng, which parses by the
                        ' current culture. For example, "1.5" becomes "1,5" and reads as 1.5 where
                        ' comma is the decimal separator.
                        rsSource.Fields!MinMengeProHl.Value = CSng(Replace(IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(7)), ".", ","))
                        rsSource.Fields!MaxmengeProHl.Value = CSng(Replace(IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(8)), ".", ","))
                        'Mengenhl Übernahme Einsatzgrund oder Etikette
                        If IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(13)) = "" Then
                            rsSource.Fields!MaxMengeProHa.Value = CSng(Replace(IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(4)), ".", ","))
                        Else
                            rsSource.Fields!MaxMengeProHa.Value = CSng(Replace(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(13), ".", ","))
                        End If
                        rsSource.Fields!MaxMengeProAnwendungHa.Value = CSng(Replace(IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(9)), ".", ","))

                        rsSource.Fields!MaxEinsatzJahr.Value = IstNull99(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(2))
                    Else
                        ' This path stores the IstNullN results directly, without the dot-to-comma
                        ' replacement or CSng.
                        rsSource.Fields!MinMengeProHl.Value = IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(7))
                        rsSource.Fields!MaxmengeProHl.Value = IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(8))
                        'Mengenhl Übernahme Einsatzgrund oder Etikette
                        If IstNull(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(13)) = "" Then
                            rsSource.Fields!MaxMengeProHa.Value = IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(4))
                        Else
                            rsSource.Fields!MaxMengeProHa.Value = IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(13))
                        End If

                        rsSource.Fields!MaxMengeProAnwendungHa.Value = IstNullN(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(9))

                        rsSource.Fields!MaxEinsatzJahr.Value = IstNull99(dicEinsatzgrund("Wirkung_" & "001" & "_" & iCounter).Split("|"c)(2))

                    End If

                    ' The row is committed and the recordset closed, so the next matching key
                    ' reopens it for a new AddNew.
                    rsSource.Update()
                    rsSource.Close()
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Copies restriction values for product code sMittelcode onto the Mittel row whose code is
    ''' mcode. It tries the fertilizer table with AnbauartCode 3 and FruchtCode 1 first, then the
    ''' general table with AnbauartCode 4.
    ''' </summary>
    Public Sub EinschraenkImportAktDuenger(sMittelcode As String, mcode As String)

        Dim rsSource As New ADODB.Recordset
        Dim rsSource1 As New ADODB.Recordset
        Dim rsItem As New ADODB.Recordset
        Dim sSQL As String
        Dim sSQL1 As String
        Dim sEinheit As String

        sSQL = ""
        sSQL1 = ""
        sEinheit = ""


        sSQL = "SELECT Code, AnbauartCode, FruchtCode, MaxbehandlungproJahr, maxproanw, maxprojahr, BisMonat, BisTag, Anmerkung"
        sSQL = sSQL & " FROM dwlEinschraenkungZuPositivlisteDuenger"
        sSQL = sSQL & " WHERE (AnbauartCode = '3') AND (FruchtCode = '1') AND (Code = '" & Replace(sMittelcode, "'", "''") & "')"

        sSQL1 = "SELECT Mittel.Bezeichnung, Einheiten.Bezeichnung AS einheit"
        sSQL1 = sSQL1 & " FROM (Mittel INNER JOIN"
        sSQL1 = sSQL1 & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) WHERE (Mittel.Code = '" & Replace(mcode, "'", "''") & "')"
        rsItem.Open(sSQL1, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsItem.EOF And Not rsItem.BOF Then
            sEinheit = rsItem.Fields!einheit.Value
        End If
        rsItem.Close()
        ' Only the first character of the unit text is kept for the "l" test below. The comparison
        ' is case-sensitive under the default Option Compare Binary.
        sEinheit = Left(sEinheit, 1)
        ' The Mittel row is opened once. Every loop pass writes into this same record and updates
        ' it, so with several restriction rows the last one's values remain.
        rsSource.Open("Select * from mittel where code ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        rsSource1.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsSource1.EOF And Not rsSource1.BOF Then
            Do
                rsSource.Fields!maxbehandlung.Value = IstNull99(rsSource1.Fields!maxbehandlungprojahr.Value)
                rsSource.Fields!tag.Value = IstNull(rsSource1.Fields!bistag.Value)
                rsSource.Fields!monat.Value = IstNull(rsSource1.Fields!bismonat.Value)
                rsSource.Fields!anmerkungeinschraenkung.Value = IstNull(rsSource1.Fields!Anmerkung.Value)
                '24/08/2017 problem 100000 Pro Liter
                If sEinheit = "l" And IstNullN(rsSource1.Fields!maxprojahr.Value) > 1000 Then
                    rsSource.Fields!maxdosis.Value = IstNull(rsSource1.Fields!maxprojahr.Value / 1000)
                    rsSource.Fields!maxdosisproanw.Value = IstNullN(rsSource1.Fields!maxproanw.Value) / 1000
                Else
                    rsSource.Fields!maxdosis.Value = IstNullN(rsSource1.Fields!maxprojahr.Value)
                    rsSource.Fields!maxdosisproanw.Value = IstNullN(rsSource1.Fields!maxproanw.Value)

                End If
                rsSource.Update()
                rsSource1.MoveNext()
            Loop Until rsSource1.EOF
        Else
            ' The fertilizer query is closed before the recordset is reused for the fallback
            ' query; the Close after the If covers whichever query is open.
            rsSource1.Close()
            sSQL = "SELECT Code, AnbauartCode, FruchtCode, MaxbehandlungproJahr, maxproanw, maxprojahr, BisMonat, BisTag, Anmerkung"
            sSQL = sSQL & " FROM dwlEinschraenkungZuPositivliste"
            sSQL = sSQL & " WHERE (AnbauartCode = '4') AND (FruchtCode = '1') AND (Code = '" & Replace(sMittelcode, "'", "''") & "')"
            rsSource1.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsSource1.EOF And Not rsSource1.BOF Then
                Do
                    rsSource.Fields!maxbehandlung.Value = IstNull99(rsSource1.Fields!maxbehandlungprojahr.Value)
                    rsSource.Fields!tag.Value = IstNull(rsSource1.Fields!bistag.Value)
                    rsSource.Fields!monat.Value = IstNull(rsSource1.Fields!bismonat.Value)
                    rsSource.Fields!anmerkungeinschraenkung.Value = IstNull(rsSource1.Fields!Anmerkung.Value)
                    ' The fallback path copies maxprojahr and maxproanw without the per-1000
                    ' scaling.
                    rsSource.Fields!maxdosis.Value = IstNull(rsSource1.Fields!maxprojahr.Value)
                    rsSource.Fields!maxdosisproanw.Value = IstNull(rsSource1.Fields!maxproanw.Value)
                    rsSource.Update()
                    rsSource1.MoveNext()
                Loop Until rsSource1.EOF
            End If
        End If
        rsSource1.Close()
        rsSource.Close()
    End Sub

    Public Function CreateGUID() As String

        ' Guid.ToString uses the hyphenated 36-character form, so the braced result is 38
        ' characters long.
        CreateGUID = "{" & System.Guid.NewGuid.ToString & "}"
    End Function


    Public Sub FindInCombo(ctlCombo As System.Windows.Forms.ComboBox, ByVal sSearch As String)

        Dim i As Short
        Dim myitem As mytxtItem


        ' Clearing the selection first means a search with no match leaves nothing selected.
        ctlCombo.SelectedIndex = -1


        For i = 0 To ctlCombo.Items.Count - 1

            ' Every item must be a mytxtItem; CType throws InvalidCastException for any other item
            ' type.
            myitem = CType(ctlCombo.Items.Item(i), mytxtItem)

            ' Both sides are trimmed and compared case-sensitively, so " 12" matches "12 ". Only
            ' the first matching item is selected.
            If sSearch.Trim = myitem.mysData.Trim Then
                ctlCombo.SelectedIndex = i
                ' Tag receives the search text as passed, without trimming.
                ctlCombo.Tag = sSearch
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' The code (mysData) of the chosen entry; "" for the blank entry at index 0 or no selection.
    ''' </summary>
    Public Function ComboCode(ByVal cbo As System.Windows.Forms.ComboBox) As String
        ' Concatenating "" turns a Nothing mysData into "", so callers always get a string.
        If cbo.SelectedIndex > 0 Then Return CType(cbo.SelectedItem, mytxtItem).mysData & ""
        Return ""
    End Function


End Module
