' Prints stock lists of plant-protection or fertilizer items for one farm and lets the user
' recalculate stock. The print click first runs Lagerberechnung, takes the farm code from the
' combo box or falls back to the default farm, then reads that farm's Verband through the join
' with dwlVermarktungsbetriebe. A reader from InitDataReader is bound to the report object
' LLlager, and the report file is chosen from the Verband. Both methods read the radPfl/radDuenger
' buttons, so the query's item types and the report file always match. LeereMittelMengeCheck
' builds a warning text that lists current-year bookings with empty quantities.
Option Strict Off
Option Explicit On


Imports System.Data
Imports System.Data.OleDb
Imports ADODB
Imports evrilix.ListLabel13
Imports VB = Microsoft.VisualBasic

Partial Public Class frmLager
  Inherits System.Windows.Forms.Form

  Dim bLagerstart As Boolean = False
  ''' <summary>
  ''' Copied from nWirtschaftsJahr once, when the form is created; later changes to nWirtschaftsJahr
  ''' do not reach this field.
  ''' </summary>
  Dim nJahr As Integer = nWirtschaftsJahr
  Dim dEnddate As Date

  Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

    Dim sql As String
    Dim rst As New ADODB.Recordset
    Dim sVerband As String = ""

    Dim cboitem As mytxtItem
    Dim sBetrieb As String = ""
    Dim iStandard As Integer

    sql = ""
    iStandard = 1
    ' Runs before anything else, so the stock calculation happens even when the farm or Verband
    ' check later stops the print.
    Call Lagerberechnung(True, False)

    ' The default flag is matched as -1 on Access, where a Yes/No field stores True as -1, and as
    ' 1 otherwise.
    If sAccess = 1 Then
      iStandard = -1
    Else
      iStandard = 1
    End If

    cboitem = cboBetrieb.SelectedItem
    sBetrieb = cboitem.mysData
    ' An empty code means no farm was chosen, so the farm flagged as standard is used; if there is
    ' none, the user is told and nothing is printed.
    If sBetrieb = "" Then
      rst.Open("Select Code from betriebe where standard = " & iStandard, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
      If Not rst.EOF And Not rst.BOF Then
        sBetrieb = rst.Fields("Code").Value
      Else
        MsgBox("Sie haben keinen Betrieb als Standardbetrieb deklariert und es wurde kein Betrieb ausgewählt", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Betrieb auswählen")
        rst.Close()
        Exit Sub
      End If
      rst.Close()
    End If

    '-----Abfrage ob Verband für den Betrieb bekannt ist
    sql = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
    sql = sql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
    ' Single quotes are doubled so the code stays a valid SQL literal, e.g. O'Hara becomes
    ' O''Hara.
    sql = sql & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"
    rst.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
    If Not rst.EOF And Not rst.BOF Then
      ' Stays empty when the farm has no matching marketing row, which leads to the message below.
      sVerband = IstNull(rst.Fields("Verband").Value)
    End If
    rst.Close()

    '*********************************************************************************************************
    '  LIST LABEL PRINTING
    '*********************************************************************************************************

    Dim rdr As OleDbDataReader = Nothing
    Try
      ' The reader is opened before the Verband check, so the Finally block must close it on every
      ' path, including the early Exit Sub.
      rdr = InitDataReader()
      LLlager.SetDataBinding(rdr)

      If sVerband = "" Then   'Betrieb hat keine Genossenschaftszuordnung
        MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
        cboBetrieb.Focus()
        Exit Sub
      Else

        If radPfl.Checked = True Then
          ' Only GARVIVO and VOG have report files here; any other value ends without printing and
          ' without a message.
          Select Case sVerband
            Case "GARVIVO"
              LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_pfl.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Lagerausdruck", True, "")
            Case "VOG"
              LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_vog_pfl.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Lagerausdruck", True, "")
          End Select

        ElseIf radDuenger.Checked = True Then
          Select Case sVerband
            Case "GARVIVO"
              LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_duenger.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Lagerausdruck", True, "")
            Case "VOG"
              LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_vog_duenger.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Lagerausdruck", True, "")
          End Select

        End If

      End If

    Catch ex As ListLabelException
      ' Only report-engine exceptions are caught and shown as information; other exceptions
      ' propagate, but Finally still closes the reader.
      MessageBox.Show("Information: " & ex.Message & ControlChars.CrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

    Finally
      ' Closing the reader also closes its own OleDb connection because of
      ' CommandBehavior.CloseConnection in InitDataReader.
      If rdr IsNot Nothing Then rdr.Close()
    End Try

  End Sub

  Private Function InitDataReader() As System.Data.OleDb.OleDbDataReader
    Dim sql As String = ""
    Dim sConn As String
    Dim objConn As OleDbConnection

    Dim rst As New ADODB.Recordset

    '-----Select Statement für Pflanzenschutz
    If radPfl.Checked = True Then
      sql = " SELECT Lagerdruck.Code, Lagerdruck.Bezeichnung, lagerdruck.endmenge, Lagerdruck.Wirtschaftsjahr, Lagerdruck.Einheit, Lagerdruck.Anfangsmenge, Lagerdruck.Verbrauchsmenge,"
      sql = sql & " Lagerdruck.Zukauf, Lagerdruck.Datum, Mittel.Mittelart"
      sql = sql & " FROM (Lagerdruck INNER JOIN Mittel ON Lagerdruck.Code = Mittel.Code)"
      sql = sql & " WHERE (Mittel.Mittelart = '1') OR"
      sql = sql & " (Mittel.Mittelart = '2') OR"
      sql = sql & " (Mittel.Mittelart = '8') OR"
      sql = sql & " (Mittel.Mittelart = '9') OR"
      sql = sql & " (Mittel.Mittelart = '10') OR"
      sql = sql & " (Mittel.Mittelart = '11') OR"
      sql = sql & " (Mittel.Mittelart = '12')"
      sql = sql & " ORDER BY Lagerdruck.Bezeichnung"

      '-----Select Statement für Dünger
    ElseIf radDuenger.Checked = True Then
      sql = " SELECT Lagerdruck.Code, Lagerdruck.Bezeichnung, lagerdruck.endmenge, Lagerdruck.Wirtschaftsjahr, Lagerdruck.Einheit, Lagerdruck.Anfangsmenge, Lagerdruck.Verbrauchsmenge,"
      sql = sql & " Lagerdruck.Zukauf, Lagerdruck.Datum, Mittel.Mittelart"
      sql = sql & " FROM (Lagerdruck INNER JOIN Mittel ON Lagerdruck.Code = Mittel.Code)"
      sql = sql & " WHERE (Mittel.Mittelart = '5') OR"
      sql = sql & " (Mittel.Mittelart = '6') OR"
      sql = sql & " (Mittel.Mittelart = '7')"
      sql = sql & " ORDER BY Lagerdruck.Bezeichnung"
    End If

    sConn = ""
    ' A separate OleDb connection is opened with the same settings as the ADODB connection on
    ' Access, or with SQLConn otherwise.
    If sAccess = 1 Then
      sConn = conn.ConnectionString
    Else
      sConn = SQLConn
    End If

    objConn = New OleDbConnection(sConn)
    objConn.Open()

    Dim objCmd As New OleDbCommand(sql, objConn)
    ' The caller owns the returned reader; closing it releases the connection opened here.
    Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

  End Function

  Public Sub New()
    MyBase.New()

    'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
    InitializeComponent()

    fForms.Add("frmLager", "frmLager", Nothing, Nothing)

  End Sub

  Private Sub cmdBerechnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBerechnen.Click

    ' Same calculation the print button runs, but with True as the first argument there and False
    ' here.
    Call Lagerberechnung(False, False)

  End Sub

  Private Function LeereMittelMengeCheck() As String
    Dim sStr As String
    Dim sql As String
    Dim x As Integer

    Dim rst As New ADODB.Recordset

    sStr = ""
    sql = ""
    x = 1

    '--------SQL-Anweisung für Buchungen mit leerer Mittelmenge
    sql = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
    sql = sql & " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
    sql = sql & " FROM (Buchung INNER JOIN"
    sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND"
    sql = sql & " Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
    sql = sql & " WHERE (BuchungMittel.menge IS NULL OR"
    sql = sql & " BuchungMittel.menge = 0)"
    ' Grouping lists each booking once even when several of its lines have no quantity; HAVING
    ' then keeps only the current Wirtschaftsjahr.
    sql = sql & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
    sql = sql & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

    rst.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

    If Not rst.EOF And Not rst.BOF Then
      Do While Not rst.EOF
        ' Each entry takes the form " Nr/Datum" and goes on its own line.
        sStr = sStr & " " & rst.Fields("nr").Value & "/" & rst.Fields("datum").Value & vbNewLine
        rst.MoveNext()
      Loop
    End If
    rst.Close()

    ' The header is added only when entries exist, so an empty string means no booking has an
    ' empty quantity.
    If Not sStr = "" Then
      sStr = "Bitte kontrollieren Sie folgende Buchungen auf leere Mittelmengen !" & vbNewLine & sStr
    End If

    Return sStr

  End Function

End Class
