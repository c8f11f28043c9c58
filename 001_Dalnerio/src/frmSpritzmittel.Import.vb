' Imports active ingredients from an XML node into local tables, and looks up approved products so
' they can be forwarded. Wirkstoff_abholen empties four tables. It then writes one row for each
' Wirkstoff element, one for each of its Einschraenkung elements, and one for each nested
' vegetation-dose or additional-use element, all through ADODB recordsets on the shared conn.
' MittelImport looks up a product code in either the plant-protection or the fertilizer positive
' list, chosen by sMittelart, and passes each matching row to SendMittel or SendDuenger. The save
' button delegates to SaveSpritzmittel.
Imports System.Xml
Imports ADODB
Partial Public Class frmSpritzmittel
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Expects node to be the parent whose direct children are Wirkstoff elements; children with
   ''' other names are skipped. Rows are written in document order, so the restriction rows of an
   ''' ingredient are stored before its own dwlWirkstoffe row.
   ''' </summary>
   Private Sub Wirkstoff_abholen(ByVal node As XmlNode)
      Dim child_node As XmlNode
      Dim child_node2 As XmlNode
      Dim child_node3 As XmlNode
      Dim sPAm_curr As String = GetTicketID()
      Dim sCode As String = ""
      Dim sBezeichnung As String = ""
      Dim sKurzBez As String = ""
      Dim sWirkstoffgruppeCode As String = ""
      Dim maxBehandlungProJahr As String = ""
      Dim maxProAnw As String = ""
      Dim maxProJahr As String = ""
      Dim maxProAnwBruehe As String = ""
      Dim maxProJahrBruehe As String = ""
      Dim maxProAnwFlaeche As String = ""
      Dim maxProJahrFlaeche As String = ""
      Dim AnbArt As String = ""
      Dim VegStatusAbCode As String = ""
      Dim VegStatusBisCode As String = ""
      Dim maxProAnwFlaecheVeg As String = ""
      Dim Frucht As String = ""
      Dim sorte As String = ""
      Dim Anm As String = ""
      Dim ErlBisT As String = ""
      Dim ErlBisM As String = ""
      Dim ErlAbT As String = ""
      Dim ErlAbMon As String
      Dim BisBluehbeginn As Boolean
      Dim BisBluehende As Boolean
      Dim AbBluehbeginn As Boolean
      Dim AbBluehende As Boolean
      Dim EinsatzgrundCode As String = ""
      Dim ZusaetzlichErlaubteEinsaetze As String = ""
      Dim rs As ADODB.Recordset
      Dim rs2 As ADODB.Recordset

      rs = New Recordset
      rs2 = New Recordset

      ' The four tables are emptied before any element is read, so each run replaces their whole
      ' contents rather than merging; if the node holds no Wirkstoff, all four stay empty.
      conn.Execute("Delete from dwlWirkstoffe")
      conn.Execute("Delete from dwlEinschraenkungWirkstoffe")
      conn.Execute("Delete from dwlWirkstoffEinsatzgrundZusaetzlichErlaubteEinsaetze")
      conn.Execute("Delete from dwlEinschraenkungWirkstoffeMaxDosisVegetation")

      For Each child_node In node.ChildNodes

         Select Case child_node.Name
            Case "Wirkstoff"
               ' These four values are reset for each Wirkstoff, so an element missing from one
               ' ingredient does not inherit the previous ingredient's value.
               sCode = ""
               sBezeichnung = ""
               sKurzBez = ""
               sWirkstoffgruppeCode = ""
               ' Code, Bezeichnung, KurzBez and WirkstoffgruppeCode are each stored in the column of
               ' the same XML name.
               For Each child_node2 In child_node.ChildNodes
                  Select Case child_node2.Name
                     Case "Code"
                        sCode = child_node2.InnerText
                     Case "Bezeichnung"
                        sBezeichnung = child_node2.InnerText
                     Case "KurzBez"
                        sKurzBez = child_node2.InnerText
                     Case "WirkstoffgruppeCode"
                        sWirkstoffgruppeCode = child_node2.InnerText
                     Case "Einschraenkung"
                        ' Restriction values are reset for each Einschraenkung. The dosage limits
                        ' start as the text "0", so an absent limit is stored as 0 rather than
                        ' empty, while the other fields default to empty or False.
                        ' EinsatzgrundCode and the vegetation values are not reset here; they are
                        ' reset in their own branches.
                        maxBehandlungProJahr = 0
                        maxProAnw = 0
                        maxProJahr = 0
                        maxProAnwBruehe = 0
                        maxProJahrBruehe = 0
                        maxProAnwFlaeche = 0
                        maxProJahrFlaeche = 0
                        ErlBisT = ""
                        Frucht = ""
                        sorte = ""
                        ErlBisM = ""
                        ErlAbMon = ""
                        ErlAbT = ""
                        BisBluehbeginn = False
                        AbBluehbeginn = False
                        BisBluehende = False
                        AbBluehende = False
                        ZusaetzlichErlaubteEinsaetze = ""
                        AnbArt = ""
                        Anm = ""
                        For Each child_node3 In child_node2.ChildNodes
                           Select Case child_node3.Name
                              Case "AnbauartCode"
                                 AnbArt = child_node3.InnerText
                              Case "FruchtCode"
                                 Frucht = child_node3.InnerText
                              Case "SorteCode"
                                 sorte = child_node3.InnerText
                              Case "MaxBehandlungProJahr"
                                 maxBehandlungProJahr = child_node3.InnerText
                              Case "MaxDosierungProAnw"
                                 maxProAnw = child_node3.InnerText
                              Case "MaxDosierungProAnwBruehe"
                                 maxProAnwBruehe = child_node3.InnerText
                              Case "MaxDosierungProAnwFlaeche"
                                 maxProAnwFlaeche = child_node3.InnerText
                              Case "MaxDosierungProJahr"
                                 maxProJahr = child_node3.InnerText
                              Case "MaxDosierungProJahrFlaeche"
                                 maxProJahrFlaeche = child_node3.InnerText
                              Case "MaxDosierungProJahrBruehe"
                                 maxProJahrBruehe = child_node3.InnerText
                              Case "Anmerkung"
                                 Anm = child_node3.InnerText

                              Case "ErlaubtBisTag"
                                 ErlBisT = child_node3.InnerText
                              Case "ErlaubtBisMonat"
                                 ErlBisM = child_node3.InnerText
                              Case "ErlaubtAbTag"
                                 ErlAbT = child_node3.InnerText
                              Case "ErlaubtAbMonat"
                                 ErlAbMon = child_node3.InnerText

                              Case "BisBluehbeginn"
                                 ' InnerText is converted to Boolean by Visual Basic's implicit
                                 ' string conversion: "true" or "1" gives True, and text it cannot
                                 ' read throws, ending the import after the tables were already
                                 ' emptied.
                                 BisBluehbeginn = child_node3.InnerText
                              Case "BisBluehende"
                                 BisBluehende = child_node3.InnerText
                              Case "AbBluehbeginn"
                                 AbBluehbeginn = child_node3.InnerText
                              Case "AbBluehende"
                                 AbBluehende = child_node3.InnerText
                              Case "Anmerkung"
                                 Anm = child_node3.InnerText
                              Case "ZusaetzlichErlaubteEinsaetze"
                                 ZusaetzlichErlaubteEinsaetze = child_node3.InnerText
                              Case "EinsatzgrundZusaetzlichErlaubteEinsaetze"
                                 ' Cleared for each element, so an element without an
                                 ' EinsatzgrundCode child stores an empty code instead of the
                                 ' previous one; if several such children exist, the last one
                                 ' wins.
                                 EinsatzgrundCode = ""
                                 For Each child_node4 As XmlNode In child_node3.ChildNodes
                                    Select Case child_node4.Name
                                       Case "EinsatzgrundCode"
                                          EinsatzgrundCode = child_node4.InnerText
                                    End Select
                                 Next
                                 ' This row is written as soon as its element is read, keyed by
                                 ' the Code read so far. sCode is reset for every Wirkstoff, so if
                                 ' Code comes after Einschraenkung, the row gets an empty code.
                                 rs.Open("select * from dwlWirkstoffEinsatzgrundZusaetzlichErlaubteEinsaetze", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                                 rs.AddNew()
                                 rs.Fields("Code").Value = sCode
                                 rs.Fields("EinsatzgrundCode").Value = EinsatzgrundCode
                                 rs.Update()
                                 ' Closing after every row is required because rs is reopened on
                                 ' other tables later, and an ADODB Recordset cannot be opened
                                 ' while it is still open.
                                 rs.Close()

                              Case "MaxDosierungNachVegetation"
                                 ' Reset for each vegetation element. The row also takes the
                                 ' AnbArt and Frucht read so far in this Einschraenkung, so
                                 ' AnbauartCode and FruchtCode must come before
                                 ' MaxDosierungNachVegetation in the XML, or the row gets empty
                                 ' codes.
                                 VegStatusAbCode = ""
                                 VegStatusBisCode = ""
                                 maxProAnwFlaecheVeg = ""
                                 For Each child_node4 As XmlNode In child_node3.ChildNodes
                                    Select Case child_node4.Name
                                       Case "VegetationsstatusAbCode"
                                          VegStatusAbCode = child_node4.InnerText
                                       Case "VegetationsstatusBisCode"
                                          VegStatusBisCode = child_node4.InnerText
                                       Case "MaxDosierungProAnwFlaeche"
                                          maxProAnwFlaecheVeg = child_node4.InnerText
                                    End Select
                                 Next
                                 rs.Open("select * from dwlEinschraenkungWirkstoffeMaxDosisVegetation", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                                 rs.AddNew()
                                 rs.Fields("Code").Value = sCode
                                 rs.Fields("Anbauartcode").Value = AnbArt
                                 rs.Fields("fruchtcode").Value = Frucht
                                 rs.Fields("VegetationsstatusAbCode").Value = VegStatusAbCode
                                 rs.Fields("VegetationsstatusBisCode").Value = VegStatusBisCode
                                 ' Turns a point-decimal number into comma notation, e.g. "0.25"
                                 ' becomes "0,25"; text without a point is passed through
                                 ' unchanged.
                                 rs.Fields("MaxDosierungProAnwFlaeche").Value = Replace(maxProAnwFlaecheVeg, ".", ",")

                                 rs.Update()
                                 rs.Close()

                           End Select
                        Next
                        ' One dwlEinschraenkungWirkstoffe row is written only after all children
                        ' of the Einschraenkung are read, so its restriction fields do not depend
                        ' on child order, unlike the nested rows above. It still uses the sCode
                        ' known at this point.
                        rs2.Open("select * from dwlEinschraenkungWirkstoffe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                        rs2.AddNew()
                        rs2.Fields("Code").Value = sCode
                        rs2.Fields("AnbauartCode").Value = AnbArt
                        rs2.Fields("FruchtCode").Value = Frucht
                        rs2.Fields("SorteCode").Value = sorte
                        If IstNull(maxBehandlungProJahr) <> "" Then rs2.Fields("MaxBehandlungProJahr").Value = maxBehandlungProJahr
                        rs2.Fields("maxproanw").Value = Replace(maxProAnwFlaeche, ".", ",")
                        rs2.Fields("maxprojahr").Value = Replace(maxProJahrFlaeche, ".", ",")
                        rs2.Fields("MaxProJahrBruehe").Value = Replace(maxProJahrBruehe, ".", ",")
                        rs2.Fields("MaxProAnwBruehe").Value = Replace(maxProAnwBruehe, ".", ",")
                        rs2.Fields("MaxProAnwFlaeche").Value = Replace(maxProAnwFlaeche, ".", ",")
                        rs2.Fields("MaxProJahrFlaeche").Value = Replace(maxProJahrFlaeche, ".", ",")
                        rs2.Fields("Anmerkung").Value = Anm
                        rs2.Fields("erlaubtbistag").Value = ErlBisT
                        rs2.Fields("erlaubtbismonat").Value = ErlBisM
                        rs2.Fields("erlaubtabtag").Value = ErlAbT
                        rs2.Fields("erlaubtabmonat").Value = ErlAbMon

                        ' The four flags are written as Booleans and are False for any flag
                        ' element the Einschraenkung lacks.
                        rs2.Fields("BisBluehbeginn").Value = BisBluehbeginn
                        rs2.Fields("BisBluehende").Value = BisBluehende
                        rs2.Fields("AbBluehbeginn").Value = AbBluehbeginn
                        rs2.Fields("AbBluehende").Value = AbBluehende
                        rs2.Fields("ZusaetzlichErlaubteEinsaetze").Value = ZusaetzlichErlaubteEinsaetze

                        rs2.Update()
                        rs2.Close()

                  End Select
               Next


               ' The ingredient row is written after all its children, so Code may appear anywhere
               ' inside the Wirkstoff element for this table. An ingredient without Code is still
               ' written, with an empty Code.
               rs.Open("SELECT * FROM dwlWirkstoffe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
               rs.AddNew()
               rs.Fields("Code").Value = sCode
               rs.Fields("Bezeichnung").Value = sBezeichnung
               rs.Fields("KurzBez").Value = sKurzBez
               rs.Fields("WirkstoffgruppeCode").Value = sWirkstoffgruppeCode
               rs.Update()
               rs.Close()

         End Select
      Next

   End Sub

   ''' <summary>
   ''' Delegates straight to SaveSpritzmittel; nothing is checked in this handler.
   ''' </summary>
   Private Sub cmdSaveMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMittel.Click
      SaveSpritzmittel()
   End Sub

   ''' <summary>
   ''' Looks up a product by its code and forwards every matching row. sMittelart "5" selects the
   ''' fertilizer list, and any other value selects the plant-protection list. An empty smittelcode
   ''' ends the method before any query runs.
   ''' </summary>
   Private Sub MittelImport(ByVal smittelcode As String, ByVal bAktiv As String, ByVal bherkunft As Boolean, ByVal sMittelart As String)
      Dim rs As ADODB.Recordset = New Recordset
      Dim rs2 As ADODB.Recordset = New Recordset
      Dim sSQL As String = ""
      Dim filter As String = ""
      ' Fixed validity date passed to every SendMittel and SendDuenger call; the string literal is
      ' converted to Date using the current culture's date format.
      Dim gueltig As Date = "01.01.2050"

      ' When sAccess is 0, the caller's values are overridden: bAktiv becomes the text "1" and
      ' bherkunft True.
      If sAccess = 0 Then
         bAktiv = 1
         bherkunft = True
      End If

      If sMittelart <> "5" Then

         If smittelcode <> "" Then
            ' Single quotes are doubled so a code containing an apostrophe stays inside the SQL
            ' string literal, e.g. A'B is sent as A''B.
            sSQL = "Select * from dwlpositivliste where mittelcode = '" & Replace(smittelcode, "'", "''") & "'"
         Else
            Exit Sub
         End If

         rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

         ' The EOF/BOF check skips empty results; without it, the Do...Loop Until form would call
         ' SendMittel once before testing EOF.
         If Not rs.EOF And Not rs.BOF Then
            Do
               ' Every matching row is forwarded, so a mittelcode listed several times produces
               ' several SendMittel calls. Each column passes through IstNull, and bienengf passes
               ' through IstNullB.
               SendMittel(IstNull(rs.Fields("Code").Value), IstNull(rs.Fields("handelsname").Value), IstNull(rs.Fields("Zulassungsnr").Value), IstNull(rs.Fields("mittelcode").Value), IstNull(rs.Fields("Pflart").Value), IstNull(rs.Fields("Dosierung").Value), IstNull(rs.Fields("dosierungeinheitcode").Value), IstNull(rs.Fields("Herstellercode").Value), IstNull(rs.Fields("Giftklassecode").Value), IstNull(rs.Fields("Zulassungstatuscode").Value), IstNull(rs.Fields("Anmerkung").Value), IstNull(rs.Fields("Wiedereintritt").Value), bAktiv, bherkunft, IstNullB(rs.Fields("bienengf").Value), gueltig)
               rs.MoveNext()
            Loop Until rs.EOF
         End If
         rs.Close()

      ElseIf sMittelart = "5" Then

         If smittelcode <> "" Then
            ' The fertilizer list is matched on zulassungsnr rather than mittelcode, so
            ' smittelcode must carry the registration number on this path.
            sSQL = "Select * from dwlpositivlisteduenger where zulassungsnr = '" & Replace(smittelcode, "'", "''") & "'"
         Else
            Exit Sub
         End If

         rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

         If Not rs.EOF And Not rs.BOF Then
            Do
               ' SendDuenger receives bAktiv but not bherkunft, so the sAccess override of
               ' bherkunft only reaches the SendMittel path.
               SendDuenger(IstNull(rs.Fields("Code").Value), IstNull(rs.Fields("handelsname").Value), IstNull(rs.Fields("Zulassungsnr").Value), IstNull(rs.Fields("Duengerartcode").Value), IstNull(rs.Fields("duengerkategoriecode").Value), IstNull(rs.Fields("herstellercode").Value), IstNull(rs.Fields("ausbringmethodecode").Value), IstNull(rs.Fields("Anmerkung").Value), bAktiv, IstNull(rs.Fields("mengeneh").Value), IstNull(rs.Fields("zulassungstatuscode").Value), gueltig)
               rs.MoveNext()
            Loop Until rs.EOF
         End If
         ' rs is closed only after a query has run; the early Exit Sub for an empty code returns
         ' before rs is ever opened.
         rs.Close()
      End If

   End Sub

End Class
