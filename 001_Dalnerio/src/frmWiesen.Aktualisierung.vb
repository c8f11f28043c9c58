' Synchronizes the rows of dwlwiesen and dwlwiesenabschnitte into the working tables over the
' shared connection conn, and handles a few related form events. Section updates run row by row:
' Wiesenabschnitte_Aktualisieren reads each source row and hands it to SendWiesenabschnitte, which
' turns the external codes into internal ones through OpenParamRecordset lookups and then edits or
' inserts the wiesenabschnitte row. Meadow updates follow the same pattern through SendWiesen,
' which receives the parcel numbers and kgbez gathered by GetParznrWiese and GetKGWiese. The
' sAccess flag chooses the decimal separator and the value written for true. After each bulk
' action the combos and search lists are reloaded.
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens rs forward-only over conn for sql, whose single ? placeholder is bound to value as a
    ''' Unicode string parameter. Nothing is treated as an empty string, and the declared size is
    ''' kept at least 1 so an empty value still gets a positive size.
    ''' </summary>
    Private Sub OpenParamRecordset(ByVal rs As ADODB.Recordset, ByVal sql As String, ByVal value As String, ByVal lockType As Integer)
        Dim cmd As New ADODB.Command
        If value Is Nothing Then value = ""
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("p1", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, value.Length), value))
        ' The caller chooses the lock type and must Close rs before reusing it for the next query,
        ' as every caller here does.
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, lockType)
    End Sub

    ''' <summary>
    ''' Turns one section's external codes into internal codes and writes the section into
    ''' wiesenabschnitte. With sArt "Akt" only an existing row whose verbandcode equals code is
    ''' updated and nothing is inserted. Any other sArt writes the full field set and adds a row
    ''' when none matches. ncount is not read.
    ''' </summary>
    Private Sub SendWiesenabschnitte(ByVal sArt As String, ByVal code As String, ByVal wcode As String, ByVal fcode As String, ByVal scode As String, ByVal kcode As String, ByVal pfldatum As String, ByVal unterlage As String, baumform As String, anzbaum As String, reihenabstand As String, ByVal mfr As String, ByVal abstandmfr As String, ByVal nettoflaeche As String, ByVal bewaesserung As String, ByVal gesamtfl As String, ByVal pflanzabstand As String, ByVal verband As String, ByVal ncount As Integer, muem As Integer, uuid As String)
        Dim myrs As New ADODB.Recordset
        Dim Betriebscode As String
        Dim ppos As String
        Dim bpos As String
        Dim mitgliednr As String
        Dim SearchCode As String
        Dim aktiv As String

        Betriebscode = ""
        ppos = ""
        bpos = ""
        mitgliednr = ""
        SearchCode = code
        aktiv = "-1"

        ' When sAccess is 0 the areas get a dot as decimal separator. Callers such as
        ' Wiesenabschnitte_Aktualisieren pass Doubles, and their implicit conversion to String
        ' follows the current culture, which can produce a comma.
        If sAccess = 0 Then
            gesamtfl = Replace(gesamtfl, ",", ".")
            nettoflaeche = Replace(nettoflaeche, ",", ".")
        End If

        ' Betriebscode becomes the text before the second hyphen of code. Example: "12-345-6"
        ' gives ppos 2, mitgliednr "345-6", bpos 3 and a length of 2+3+1 = 6, so the result is
        ' "12-345".
        ppos = code.IndexOf("-")
        mitgliednr = Mid(code, ppos + 2)
        bpos = mitgliednr.IndexOf("-")
        Betriebscode = Mid(code, 1, CInt(ppos) + CInt(bpos) + 1)
        ' Each lookup below replaces an external code with the code column of the first matching
        ' row, or with an empty string when no row matches.
        OpenParamRecordset(myrs, "Select * from betriebe where mitgliednr = ?", Betriebscode, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            Betriebscode = myrs.Fields("code").Value
        Else
            Betriebscode = ""
        End If
        myrs.Close()
        OpenParamRecordset(myrs, "select * from wiesen where grundstuecksnr = ?", wcode, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            wcode = myrs.Fields("code").Value
        Else
            wcode = ""
        End If
        myrs.Close()

        'VOG-Code statt GARVIVO-Code verwenden wegen GARVIVO-Doppelbelegungen
        If verband = "VOG" Then
            OpenParamRecordset(myrs, "select * from sorten where vogcode = ?", scode, ADODB.LockTypeEnum.adLockPessimistic)
            If Not myrs.EOF And Not myrs.BOF Then
                scode = myrs.Fields("code").Value
            Else
                scode = ""
            End If
            myrs.Close()
        ElseIf verband = "GARVIVO" Then
            'GARVIVO immer mit GARVIVO-Code verwenden
            OpenParamRecordset(myrs, "select * from sorten where verbandcode = ?", scode, ADODB.LockTypeEnum.adLockPessimistic)
            If Not myrs.EOF And Not myrs.BOF Then
                scode = myrs.Fields("code").Value
            Else
                scode = ""
            End If
            myrs.Close()
        End If
        ' For any verband other than VOG or GARVIVO, scode is not looked up and is written exactly
        ' as it was passed in.
        OpenParamRecordset(myrs, "select * from kulturen where verbandcode = ?", fcode, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            fcode = myrs.Fields("code").Value
        Else
            fcode = ""
        End If
        myrs.Close()
        OpenParamRecordset(myrs, "select * from klone where verbandcode = ?", kcode, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            kcode = myrs.Fields("code").Value
        Else
            kcode = ""
        End If
        myrs.Close()
        ' True is stored as -1 when sAccess is 1 and as 1 otherwise. The same value goes into
        ' aktiv, gap and markflaeche.
        If sAccess = 1 Then
            aktiv = "-1"
        Else
            aktiv = "1"
        End If
        ' Blanking verbandcode on inactive sections keeps them from matching the verbandcode
        ' lookups below, so only active sections are updated or reused.
        conn.Execute("Update wiesenabschnitte set verbandcode ='' where aktiv = 0")
        If sArt = "Akt" Then
            ' Only the first matching row is updated. This branch leaves wiesencode, the spacing
            ' fields, mfr and the water amounts unchanged.
            OpenParamRecordset(myrs, "Select * from wiesenabschnitte where verbandcode = ?", SearchCode, ADODB.LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF And Not myrs.BOF Then
                myrs.Fields("meereshoehe").Value = muem
                myrs.Fields("UUID").Value = uuid
                myrs.Fields("pflanzmenge").Value = anzbaum
                myrs.Fields("flaeche").Value = IstNullN(nettoflaeche)
                myrs.Fields("bruttoflaeche").Value = IstNullN(gesamtfl)
                myrs.Fields("sortencode").Value = scode
                myrs.Fields("kulturcode").Value = fcode
                myrs.Fields("Betriebscode").Value = Betriebscode

                myrs.Fields("pflanzdatum").Value = pfldatum
                myrs.Fields("klon").Value = kcode
                myrs.Fields("gap").Value = aktiv
                myrs.Fields("aktiv").Value = aktiv
                myrs.Fields("unterlage").Value = unterlage
                myrs.Fields("bewaesserungsart").Value = bewaesserung
                myrs.Fields("pflanzsystem").Value = baumform
                myrs.Fields("meereshoehe").Value = muem

                ' markflaeche is set when the gross area is larger than the net area, for example
                ' 10000 against 8000. An equal or smaller gross area sets it to 0.
                If CDbl(IstNullN(gesamtfl)) > CDbl(IstNullN(nettoflaeche)) Then
                    myrs.Fields("markflaeche").Value = aktiv
                Else
                    myrs.Fields("markflaeche").Value = 0
                End If
                myrs.Update()
            End If
            myrs.Close()

        Else
            OpenParamRecordset(myrs, "Select * from wiesenabschnitte where verbandcode = ?", SearchCode, ADODB.LockTypeEnum.adLockOptimistic)

            ' With no match a new row is added. Otherwise the first matching row is overwritten,
            ' and it also receives a newly generated Code.
            If myrs.EOF And myrs.BOF Then

                myrs.AddNew()
            End If
            myrs.Fields("Code").Value = CreateGUID()
            myrs.Fields("UUID").Value = uuid
            myrs.Fields("verbandcode").Value = SearchCode
            myrs.Fields("wiesencode").Value = wcode
            myrs.Fields("sortencode").Value = scode
            myrs.Fields("kulturcode").Value = fcode
            myrs.Fields("Betriebscode").Value = Betriebscode
            myrs.Fields("pflanzdatum").Value = pfldatum
            myrs.Fields("klon").Value = kcode
            myrs.Fields("unterlage").Value = unterlage
            myrs.Fields("bewaesserungsart").Value = bewaesserung
            myrs.Fields("pflanzsystem").Value = baumform
            myrs.Fields("meereshoehe").Value = muem

            ' With sAccess 1 the distances get a comma as decimal separator, the opposite
            ' direction from the area handling above.
            If sAccess = 1 Then
                myrs.Fields("reihenabstand").Value = Replace(reihenabstand, ".", ",")
                myrs.Fields("abstand_mfr").Value = Replace(abstandmfr, ".", ",")
                myrs.Fields("pflanzabstand").Value = Replace(pflanzabstand, ".", ",")
            Else
                myrs.Fields("reihenabstand").Value = reihenabstand
                myrs.Fields("abstand_mfr").Value = abstandmfr
                myrs.Fields("pflanzabstand").Value = pflanzabstand
            End If
            myrs.Fields("pflanzmenge").Value = anzbaum
            myrs.Fields("mfr").Value = mfr
            myrs.Fields("flaeche").Value = nettoflaeche
            myrs.Fields("bruttoflaeche").Value = IstNullN(gesamtfl)
            ' The comparison reads back the stored field values. Water amount is 0.0015 times the
            ' larger area, and herbicide water is a tenth of that. Example: bruttoflaeche 10000
            ' and flaeche 8000 set markflaeche and give wassermenge 15 and herbizidwassermenge
            ' 1.5. With equal areas the net area is used.
            If CDbl(IstNullN(myrs.Fields("flaeche").Value)) < CDbl(IstNullN(myrs.Fields("bruttoflaeche").Value)) Then
                myrs.Fields("markflaeche").Value = aktiv
                myrs.Fields("wassermenge").Value = 0.0015 * myrs.Fields("bruttoflaeche").Value
                myrs.Fields("herbizidwassermenge").Value = myrs.Fields("wassermenge").Value * 0.1
            Else
                myrs.Fields("markflaeche").Value = 0
                myrs.Fields("wassermenge").Value = 0.0015 * myrs.Fields("flaeche").Value
                myrs.Fields("herbizidwassermenge").Value = myrs.Fields("wassermenge").Value * 0.1
            End If
            ' herbizidflaeche is 15% of the net area in both branches, so 8000 gives 1200.
            myrs.Fields("herbizidflaeche").Value = IstNullN(nettoflaeche) * 0.15

            myrs.Fields("aktiv").Value = aktiv
            myrs.Fields("gap").Value = aktiv
            myrs.Update()
            myrs.Close()

        End If

    End Sub
    ''' <summary>
    ''' Empties wiesenabschnitte, wiesen and Grundparzellen without asking for confirmation, then
    ''' reloads the combos and lists and clears both field sets.
    ''' </summary>
    Private Sub cmdDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelAll.Click

        conn.Execute("Delete from wiesenabschnitte")
        conn.Execute("delete from wiesen")
        conn.Execute("delete from Grundparzellen")
        LoadCombos()
        LoadParzellen()
        FindWiese()
        FindWiesenabschnitt("")
        clearfieldswiesenabschnitt()
        ClearFieldsWiesen()
        MsgBox("Löschen erfolgreich abgeschlossen !")
    End Sub

    ''' <summary>
    ''' Sends every dwlwiesen row through SendWiesen in "Akt" mode, together with the parcel numbers
    ''' and kgbez found in grundparzellen for that code, then refreshes the meadow list.
    ''' </summary>
    Private Sub cmdWieseAkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWieseAkt.Click
        Dim myrs As New ADODB.Recordset
        Dim strParz As String = ""
        Dim strKG As String = ""
        myrs.Open("select * from dwlwiesen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            Do
                strParz = GetParznrWiese(myrs.Fields("code").Value)
                strKG = GetKGWiese(myrs.Fields("code").Value)
                SendWiesen("Akt", strParz, strKG, IstNull(myrs.Fields("Code").Value), myrs.Fields("wiesenname").Value, myrs.Fields("gesamtflaeche").Value, myrs.Fields("wieseid").Value)

                myrs.MoveNext()
            Loop Until myrs.EOF = True
        End If
        myrs.Close()
        FindWiese()
        MsgBox("Wiesenaktualisierung fertig")
    End Sub
    ''' <summary>
    ''' Joins parzellnr of all grundparzellen rows for the code with "; ". Each value is prefixed
    ''' with the separator and the first two characters are dropped at the end, so 101 and 102 give
    ''' "; 101; 102" and then "101; 102". With no rows the result is an empty string.
    ''' </summary>
    Private Function GetParznrWiese(ByVal code As String) As String
        Dim myrs As New ADODB.Recordset
        Dim strParznr As String = ""
        OpenParamRecordset(myrs, "Select * from grundparzellen where wiesencode = ?", code, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            Do
                strParznr = strParznr & "; " & myrs.Fields("parzellnr").Value
                myrs.MoveNext()
            Loop Until myrs.EOF = True
            strParznr = Mid(strParznr, 3)
        End If
        myrs.Close()
        Return strParznr
    End Function
    ''' <summary>
    ''' Returns kgbez of the first grundparzellen row for the code, or an empty string when there is
    ''' none. Later rows are not examined.
    ''' </summary>
    Private Function GetKGWiese(ByVal code As String) As String
        Dim myrs As New ADODB.Recordset
        Dim strKG As String = ""
        OpenParamRecordset(myrs, "Select * from grundparzellen where wiesencode = ?", code, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            strKG = myrs.Fields("kgbez").Value

        End If
        myrs.Close()
        Return strKG
    End Function

    ''' <summary>
    ''' Index 0 is ignored. Any other selection copies the item's mysData into txtWiesenCode.
    ''' </summary>
    Private Sub cboWiesenzuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWiesenzuordnung.SelectedIndexChanged
        Dim myItem As mytxtItem

        If cboWiesenzuordnung.SelectedIndex > 0 Then
            myItem = cboWiesenzuordnung.SelectedItem
            txtWiesenCode.Text = myItem.mysData
        End If


    End Sub

    ''' <summary>
    ''' Toggles cmdWiesenImport and cmdWieseAkt together: both take the opposite of
    ''' cmdWiesenImport's current visibility.
    ''' </summary>
    Private Sub lblWiesenzuordnung_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWiesenzuordnung.DoubleClick
        If Not cmdWiesenImport.Visible Then
            cmdWiesenImport.Visible = True
            cmdWieseAkt.Visible = True
        Else
            If cmdWiesenImport.Visible Then
                cmdWiesenImport.Visible = False
                cmdWieseAkt.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pushes every dwlwiesenabschnitte row except those with fruchtcode "020" through
    ''' SendWiesenabschnitte in "Akt" mode, so only sections already present are updated.
    ''' Lwnutzflaeche serves as the gross area and nettoflaeche as the net area. The message box
    ''' appears only when message is not empty.
    ''' </summary>
    Private Sub Wiesenabschnitte_Aktualisieren(ByVal message As String)

        Dim myrs As New ADODB.Recordset
        Dim ldblGesamtWLNfl As Double = 0
        Dim ldblNetto As Double = 0
        myrs.Open("select * from dwlwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not myrs.EOF And Not myrs.BOF Then
            Do
                ldblGesamtWLNfl = 0
                ldblNetto = 0
                ldblGesamtWLNfl = IstNullN(myrs.Fields("Lwnutzflaeche").Value)
                ldblNetto = IstNullN(myrs.Fields("nettoflaeche").Value)

                If myrs.Fields("fruchtcode").Value <> "020" Then
                    SendWiesenabschnitte("Akt", myrs.Fields("Code").Value, myrs.Fields("wiesencode").Value, myrs.Fields("fruchtcode").Value, myrs.Fields("sortecode").Value, myrs.Fields("kloncode").Value, myrs.Fields("Pflanzdatum").Value, myrs.Fields("unterlagecode").Value, myrs.Fields("baumformcode").Value, myrs.Fields("Anzbaeume").Value, myrs.Fields("Reihenabstand").Value, myrs.Fields("mfr").Value, myrs.Fields("Abstandmfr").Value, ldblNetto, myrs.Fields("bewaesserungcode").Value, ldblGesamtWLNfl, IstNull(myrs.Fields("Abstandinreihe").Value), myrs.Fields("Verband").Value, 1, IstNullN(myrs.Fields("meereshoehe").Value), IstNull(myrs.Fields("UUID").Value))
                End If


                myrs.MoveNext()
            Loop Until myrs.EOF = True
        End If
        myrs.Close()
        LoadCombos()
        FindWiesenabschnitt("")
        If message <> "" Then MsgBox("Aktualisierung Wiesenabschnitte fertig")

    End Sub

    ''' <summary>
    ''' Same pattern as cboWiesenzuordnung: index 0 is ignored, and any other selection puts mysData
    ''' into txtCode.
    ''' </summary>
    Private Sub cboWiesenabZuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWiesenabZuordnung.SelectedIndexChanged
        Dim myItem As mytxtItem

        If cboWiesenabZuordnung.SelectedIndex > 0 Then
            myItem = cboWiesenabZuordnung.SelectedItem
            txtCode.Text = myItem.mysData
        End If

    End Sub

    ''' <summary>
    ''' Delegates entirely to findOnlineGesendeteWiesenabschnitte.
    ''' </summary>
    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        Call findOnlineGesendeteWiesenabschnitte()
    End Sub
End Class
