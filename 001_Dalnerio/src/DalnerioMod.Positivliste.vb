' Rebuilds local master-data tables from XML lists returned by getDataAwsStammdaten and from
' staging tables. getMittel and getEinstufungen walk the List/Data/Object nodes and collect each
' object's fields by their Name attribute. They insert one row per object through the shared conn
' connection, and getMittel then copies every spritzmittel row into dwlpositivliste.
' WirkstoffgruppeStammdatenImport works on tables alone: it fills wirkstoffgruppe from
' dwlwirkstoffgruppe, then enriches those rows, so its second pass depends on the first. Each
' routine deletes its target tables first, so a run replaces earlier data rather than merging with
' it.
Imports System.Xml

Partial Module DalnerioMod
#Region "OIDC"

  ''' <summary>
  ''' dictionary maps the first comma-separated group text of a product to its pflartcode, so it
  ''' must contain every first group text the service can return.
  ''' </summary>
  Private Sub getMittel(username As String, pw As String, method As String, dictionary As Dictionary(Of String, String), oidc As Boolean)
    Dim lastchange As Date

    Dim code As String = ""
    Dim data As String = "", test As String
    Dim mittelStamm As String = ""
    Dim writer As System.IO.StreamWriter
    Dim RegNr As String = ""
    Dim archiv As String = ""

    Dim doc As New XmlDocument
    Dim rs As New ADODB.Recordset
    Dim rs0 As New ADODB.Recordset

    Dim Zulassungsnr As String, Handelsname As String = "", Mittelcode As String, Pflart As String = ""
    Dim DosierungEinheitCode As String = ""
    Dim ZulassungStatusCode As String = ""
    Dim Bienengf As String = ""
    Dim Formulierung As String = ""
    Dim MaxEinsatzBehProJahr As String = ""
    Dim MaxEinsatzBehProFrucht As String = ""
    Dim Wirkort As String = ""

    Dim pos As Integer = 0
    Dim bytes As Byte() ' For UTF encoding

    Dim methode As String
    Dim child As XmlNode, parent As XmlNode

    ' Both tables are emptied before the download, so a failing fetch or XML parse leaves them
    ' empty.
    conn.Execute("Delete from spritzmittel")
    conn.Execute("Delete from dwlpositivliste")

    mittelStamm = getDataAwsStammdaten(username, pw, method, "", oidc)
    doc.LoadXml(mittelStamm)
    ' Each Object holds container nodes whose children are the named fields. Every such field must
    ' carry a Name attribute, and fields not matched below are ignored.
    For Each child In doc.SelectNodes("List/Data/Object")
      ' Every value is reset per object, so a field missing from one object never inherits the
      ' previous object's value.
      code = ""
      lastchange = Nothing
      RegNr = ""
      Handelsname = ""
      ZulassungStatusCode = ""
      Formulierung = ""

      Bienengf = ""
      DosierungEinheitCode = ""
      MaxEinsatzBehProJahr = ""
      MaxEinsatzBehProFrucht = ""
      Pflart = ""

      Wirkort = ""
      For Each parent In child.ChildNodes
        For Each element As XmlNode In parent.ChildNodes


          Select Case element.Attributes("Name").Value
            Case "Code"
              code = element.InnerText

            Case "DisplayName"
              Handelsname = element.InnerText
            Case "Registrierungsnummer"
              RegNr = element.InnerText
            Case "LetzteAenderungSBR"
              ' lastchange is reset for each object, so an empty value leaves it unset for this
              ' object.
              If element.InnerText <> "" Then
                lastchange = CDate(element.InnerText)
              End If

            Case "Status"
              ZulassungStatusCode = element.InnerText
              ' Only the part after the first "~" is kept. IndexOf is zero-based and Mid is
              ' one-based, so for "12~abc" pos is 2 and Mid starts at 4, giving "abc". Without a
              ' "~", pos is -1 and Mid starts at 1, keeping the whole text.
              pos = ZulassungStatusCode.IndexOf("~")

              ZulassungStatusCode = Mid(ZulassungStatusCode, pos + 2)
            Case "Formulierung"
              Formulierung = element.InnerText
              pos = Formulierung.IndexOf("~")
              Formulierung = Mid(Formulierung, pos + 2)

            Case "GefahrstoffkennzeichenText"
              archiv = element.InnerText
            Case "Bienengefaehrlich"
              Bienengf = element.InnerText
            Case "DosierungEinheit"
              DosierungEinheitCode = element.InnerText
              pos = DosierungEinheitCode.IndexOf("~")
              DosierungEinheitCode = Mid(DosierungEinheitCode, pos + 2)
            ' The variable names are crossed with the field names, but each value is later written
            ' to the column that bears its own field name.
            Case "MaximaleMengeProEinsatzEinheit"
              MaxEinsatzBehProJahr = element.InnerText
              pos = MaxEinsatzBehProJahr.IndexOf("~")
              MaxEinsatzBehProJahr = Mid(MaxEinsatzBehProJahr, pos + 2)
            Case "MaximaleMengeProJahrEinheit"
              MaxEinsatzBehProFrucht = element.InnerText
              pos = MaxEinsatzBehProFrucht.IndexOf("~")
              MaxEinsatzBehProFrucht = Mid(MaxEinsatzBehProFrucht, pos + 2)
            Case "PflanzenschutzmittelgruppenText"
              Pflart = element.InnerText
              pos = Pflart.IndexOf("~")

              Pflart = Mid(Pflart, pos + 2)
              ' The text is encoded with the system default code page and those bytes are decoded
              ' as UTF-8. Non-ASCII characters change whenever the default code page is not UTF-8.
              bytes = System.Text.Encoding.Default.GetBytes(Pflart)
              Pflart = System.Text.Encoding.UTF8.GetString(bytes)
          End Select
        Next


      Next

      ' The recordset is opened and closed once per object, so each product is written by its own
      ' Update.
      rs.Open("select * from spritzmittel", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
      rs.AddNew()
      bytes = System.Text.Encoding.Default.GetBytes(IstNull(Handelsname))
      Handelsname = System.Text.Encoding.UTF8.GetString(bytes)
      rs.Fields("id").Value = code
      rs.Fields("reg_nr").Value = IstNull(RegNr)
      rs.Fields("handelsname").Value = IstNull(Handelsname)
      rs.Fields("last_change").Value = IstNullD(lastchange)
      rs.Fields("status").Value = IstNull(ZulassungStatusCode)
      rs.Fields("PflanzenschutzmittelgruppenText").Value = IstNull(Pflart)
      ' Only the first comma-separated group decides pflartcode; for example, "A,B" looks up "A".
      ' A key missing from the dictionary makes the indexer throw KeyNotFoundException, stopping
      ' the import after the rows already written. An empty first entry stores "0".
      If IstNull(Pflart.Split(","c)(0)) <> "" Then
        rs.Fields("pflartcode").Value = dictionary(IstNull(Pflart.Split(","c)(0)))
      Else
        rs.Fields("pflartcode").Value = "0"
      End If
      ' Optional columns are assigned only for non-empty text, so a missing field leaves the
      ' column at its database default.
      If IstNull(Formulierung) <> "" Then
        rs.Fields("formulierung_id").Value = IstNull(Formulierung)
      End If
      If IstNull(Bienengf) <> "" Then rs.Fields("bienengefaehrlich").Value = IstNull(Bienengf)
      If IstNull(DosierungEinheitCode) <> "" Then rs.Fields("dosierung_einheit_id").Value = IstNull(DosierungEinheitCode)
      If IstNull(MaxEinsatzBehProJahr) <> "" Then rs.Fields("MaximaleMengeProEinsatzEinheit").Value = IstNull(MaxEinsatzBehProJahr)

      If IstNull(MaxEinsatzBehProFrucht) <> "" Then rs.Fields("MaximaleMengeProJahrEinheit").Value = IstNullN(MaxEinsatzBehProFrucht)
      rs.Update()
      rs.Close()


    Next


    ' Every stored product is copied into dwlpositivliste. id feeds both Code and Mittelcode, and
    ' Pflart receives the looked-up pflartcode rather than the group text.
    rs.Open("select * from spritzmittel", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
    ' EOF and BOF both false means at least one row. The Do ... Loop Until needs this guard
    ' because it reads fields before testing EOF.
    If rs.EOF = False And rs.BOF = False Then
      Do
        rs0.Open("SELECT * FROM dwlpositivliste", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        rs0.AddNew()
        rs0.Fields("Code").Value = rs.Fields("id").Value
        rs0.Fields("Zulassungsnr").Value = rs.Fields("reg_nr").Value
        rs0.Fields("Handelsname").Value = rs.Fields("handelsname").Value
        rs0.Fields("Mittelcode").Value = rs.Fields("id").Value
        rs0.Fields("DosierungEinheitCode").Value = rs.Fields("dosierung_einheit_id").Value
        rs0.Fields("Pflart").Value = rs.Fields("pflartcode").Value
        rs0.Fields("Bienengf").Value = rs.Fields("bienengefaehrlich").Value
        rs0.Fields("ZulassungStatusCode").Value = rs.Fields("status").Value
        rs0.Update()
        rs0.Close()

        rs.MoveNext()
      Loop Until rs.EOF
    End If
    rs.Close()

  End Sub

  ''' <summary>
  ''' Fills sd_einstufungen with one row per object, storing ID as uid and the re-encoded
  ''' Kennzeichen text as bezeichnung.
  ''' </summary>
  Private Sub getEinstufungen(username As String, pw As String, method As String, oidc As Boolean)
    Dim sachkunde As String = ""
    Dim code As String = ""
    Dim Stamm As String = ""
    Dim writer As System.IO.StreamWriter
    Dim bem As String = ""


    Dim doc As New XmlDocument
    Dim rs As New ADODB.Recordset

    Dim pos As Integer = 0
    Dim bytes As Byte() ' For UTF encoding
    Dim child As XmlNode, parent As XmlNode


    Stamm = getDataAwsStammdaten(username, pw, method, "", oidc)
    ' Unlike getMittel, the delete runs after the download, so a failing getDataAwsStammdaten call
    ' leaves the previous rows in place.
    conn.Execute("Delete from sd_einstufungen")
    doc.LoadXml(Stamm)
    For Each child In doc.SelectNodes("List/Data/Object")
      code = ""
      bem = ""
      sachkunde = ""

      For Each parent In child.ChildNodes
        For Each element As XmlNode In parent.ChildNodes
          Select Case element.Attributes("Name").Value
            Case "ID"
              code = element.InnerText

            Case "Kennzeichen"
              bem = element.InnerText
              bytes = System.Text.Encoding.Default.GetBytes(bem)
              bem = System.Text.Encoding.UTF8.GetString(bytes)

          End Select
        Next


      Next

      ' An object without an ID field is still inserted, with an empty string as uid.
      rs.Open("select * from sd_einstufungen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
      rs.AddNew()
      rs.Fields("uid").Value = code
      rs.Fields("bezeichnung").Value = IstNull(bem)
      rs.Update()
      rs.Close()

    Next

  End Sub

  ''' <summary>
  ''' Rebuilds wirkstoffgruppe in two passes. The first creates or updates groups by name, and the
  ''' second adds limits from the staging rows of one fixed combination.
  ''' </summary>
  Public Sub WirkstoffgruppeStammdatenImport()
    Dim rs0 As New ADODB.Recordset
    Dim rs0n As New ADODB.Recordset
    Dim sql As String = ""

    conn.Execute("Delete from wirkstoffgruppe")

    sql = "SELECT * from dwlwirkstoffgruppe"
    rs0.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
    If rs0.EOF = False And rs0.BOF = False Then
      Do
        ' Rows are matched by Bezeichnung, with single quotes doubled for the SQL literal. A new
        ' name gets a new row, while a repeated name overwrites the earlier row, so the last code
        ' for each name wins.
        rs0n.Open("select * from wirkstoffgruppe where Bezeichnung ='" & Replace(rs0.Fields("Bezeichnung").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs0n.EOF And rs0n.BOF Then
          rs0n.AddNew()
        End If
        rs0n.Fields("code").Value = rs0.Fields("code").Value
        rs0n.Fields("Bezeichnung").Value = rs0.Fields("bezeichnung").Value

        rs0n.Update()
        rs0n.Close()
        rs0.MoveNext()

      Loop Until rs0.EOF
    End If
    rs0.Close()

    ' Only staging rows with anbauartcode '3' and fruchtcode '1' supply limits; all other rows are
    ' ignored.
    sql = "SELECT * from dwleinschzuwirkstoffgruppe where anbauartcode = '3' and fruchtcode = '1'"
    rs0.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
    If rs0.EOF = False And rs0.BOF = False Then
      Do
        ' This expects the group with this code to have been created in the first pass. A code
        ' with no group row is skipped.
        rs0n.Open("select * from wirkstoffgruppe where code = '" & Replace(rs0.Fields("Code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' If several staging rows share a code, each updates the same group in turn, so the last
        ' one processed wins.
        If Not (rs0n.EOF And rs0n.BOF) Then
        ' einsatzbeschr is written only when IstNullN yields a positive yearly maximum, so a zero
        ' keeps the column unchanged. The four Bis/Ab fields and Anmerkung are copied
        ' unconditionally.
        If IstNullN(rs0.Fields("maxbehandlungprojahr").Value) > 0 Then rs0n.Fields("einsatzbeschr").Value = rs0.Fields("maxbehandlungprojahr").Value
        rs0n.Fields("BisBluehbeginn").Value = rs0.Fields("BisBluehbeginn").Value
        rs0n.Fields("BisBluehende").Value = rs0.Fields("BisBluehende").Value
        rs0n.Fields("AbBluehbeginn").Value = rs0.Fields("AbBluehbeginn").Value
        rs0n.Fields("AbBluehende").Value = rs0.Fields("AbBluehende").Value
        rs0n.Fields("Anmerkung").Value = rs0.Fields("Anmerkung").Value
        rs0n.Update()
        End If
        rs0n.Close()
        rs0.MoveNext()
      Loop Until rs0.EOF
    End If
    rs0.Close()

  End Sub

#End Region
End Module
