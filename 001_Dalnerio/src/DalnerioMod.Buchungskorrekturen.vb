Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' "Speichern Konz. Buchung" and the concentration step of the booking corrections: stores the
    ''' normal concentration 1 in the bookings (Buchung and BuchungMittel). nJahr 1 limits this to
    ''' the business year nWirtschaftsJahr, 0 covers all years. bmsg shows a closing message.
    ''' </summary>
    Public Sub saveNormalKonzBuchung(ByVal nJahr As Integer, ByVal bmsg As Boolean)
        Dim sTabelle As String
        Dim cmd As ADODB.Command

        For Each sTabelle In New String() {"Buchung", "BuchungMittel"}
            If nJahr = 1 Then
                cmd = New ADODB.Command
                cmd.ActiveConnection = conn
                cmd.CommandText = "UPDATE " & sTabelle & " SET Konzentration = 1 WHERE Wirtschaftsjahr = ?"
                cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
                cmd.Execute()
            Else
                conn.Execute("UPDATE " & sTabelle & " SET Konzentration = 1")
            End If
        Next
        If bmsg = True Then
            MsgBox("Die Konzentration 1 wurde in den Buchungen gespeichert !", MsgBoxStyle.Information, "Konzentration Buchungen")
        End If
    End Sub

    ''' <summary>
    ''' Writes into BuchungWiesenabschnitte.Verbandcode, for each booking of type 2, 5 or 6 in
    ''' nWirtschaftsJahr, the association codes of all its sections with the same Wiese and Sorte,
    ''' joined with "; " (as CreateDB does once at update). An empty sBuchungsnr covers every
    ''' booking of the year, otherwise only that booking; its number and year already fix its date
    ''' sBuchungsdatum.
    ''' </summary>
    Public Sub Verbandcodeinsert(ByVal sBuchungsdatum As String, ByVal sBuchungsnr As String)
        Dim rs As New ADODB.Recordset
        Dim dicCodes As New Dictionary(Of String, String)
        Dim lstZeilen As New List(Of String())
        Dim sKey As String
        Dim sSQL As String
        Dim zeile() As String

        sSQL = "SELECT Buchung.Buchungsnr, BuchungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesenabschnitte.VerbandCode"
        sSQL &= " FROM ((Wiesenabschnitte INNER JOIN"
        sSQL &= " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
        sSQL &= " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
        sSQL &= " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6') AND (Buchung.Wirtschaftsjahr = ?)"
        If sBuchungsnr <> "" Then sSQL &= " AND (Buchung.Buchungsnr = ?)"
        sSQL &= " ORDER BY Buchung.Buchungsnr, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        If sBuchungsnr <> "" Then cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(sBuchungsnr))))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sKey = rs.Fields("Buchungsnr").Value & "|" & IstNull(rs.Fields("WiesenCode").Value) & "|" & IstNull(rs.Fields("SortenCode").Value)
            If dicCodes.ContainsKey(sKey) Then
                dicCodes(sKey) = dicCodes(sKey) & "; " & IstNull(rs.Fields("VerbandCode").Value)
            Else
                dicCodes(sKey) = IstNull(rs.Fields("VerbandCode").Value)
            End If
            lstZeilen.Add(New String() {CStr(rs.Fields("Buchungsnr").Value), IstNull(rs.Fields("WiesenabschnittCode").Value), sKey})
            rs.MoveNext()
        Loop
        rs.Close()

        For Each zeile In lstZeilen
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "UPDATE BuchungWiesenabschnitte SET Verbandcode = ? WHERE Buchungsnr = ? AND Wirtschaftsjahr = ? AND WiesenabschnittCode = ?"
            cmd.Parameters.Append(cmd.CreateParameter("vcode", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(dicCodes(zeile(2)))), dicCodes(zeile(2))))
            cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(zeile(0))))
            cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
            cmd.Parameters.Append(cmd.CreateParameter("wab", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, zeile(1)))
            cmd.Execute()
        Next
    End Sub

End Module
