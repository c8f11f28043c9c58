Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' The hours check of the counts ("mind. 8 h / Ha") for the beneficial-insect counts alone
    ''' (ZaehlungenPunkte.Zaehlergebnisart '1') of nWirtschaftsJahr: per farm, the hours spread
    ''' over the counted sections, per hectare of the farm's active GlobalGAP sections. Farms below
    ''' 4.5 h/ha, the 0.00045 h per m² that einsatzgrundfilter plans for these counts, are listed
    ''' in a message.
    ''' </summary>
    Public Sub stundenchecknuetzlinge()
        Const nMindeststunden As Single = 4.5
        Dim rs As New ADODB.Recordset
        Dim rsWiesenabschnitt As New ADODB.Recordset
        Dim rsBetrieb As New ADODB.Recordset
        Dim sFehler As String = ""
        Dim sSql As String
        Dim sum As Single
        Dim sumStd As Single

        sSql = "SELECT Wiesenabschnitte.BetriebsCode,"
        ' The share of a count's hours that falls on one section is its area over the count's
        ' total area times the hours, since 100 / (G / F) / 100 equals F / G. Example: 10 h on a
        ' count of 20,000 m² with a 5,000 m² section gives 100 / 4 / 100 * 10 = 2.5 h. Points and
        ' sections are both joined by the count's code, so each point's hours are split over every
        ' section of that count.
        sSql &= " SUM(100 / (Zaehlungen.Gesamtflaeche / ZaehlungenWiesenabschnitte.Flaeche) / 100 * ZaehlungenPunkte.Stunden) AS Gesamtstunden"
        sSql &= " FROM (((Zaehlungen INNER JOIN"
        sSql &= " ZaehlungenWiesenabschnitte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code) INNER JOIN"
        sSql &= " ZaehlungenPunkte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenPunkte.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSql &= " WHERE (Zaehlungen.Wirtschaftsjahr = ?) AND (ZaehlungenPunkte.Zaehlergebnisart = '1')"
        sSql &= " GROUP BY Wiesenabschnitte.BetriebsCode"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        ' ADODB binds "?" placeholders by position, so this single parameter fills the
        ' Wirtschaftsjahr condition.
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' With no counts at all, the loop below is skipped, so the critical message holds only
        ' this text.
        If rs.EOF = True And rs.BOF = True Then
            sFehler = "Es wurden keine Nützlingsauszählungen gefunden !"
        End If
        Do While Not rs.EOF
            ' A fresh Command is built because appending "betrieb" to the previous one would give
            ' it two parameters for one placeholder.
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "SELECT * FROM Wiesenabschnitte WHERE aktiv = " & IstTrue(True) & " AND gap = " & IstTrue(True) & " AND BetriebsCode = ?"
            cmd.Parameters.Append(cmd.CreateParameter("betrieb", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, IstNull(rs.Fields("BetriebsCode").Value)))
            rsWiesenabschnitt.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            sum = 0
            Do While Not rsWiesenabschnitt.EOF
                ' Marked sections count with their gross area and all others with their net area.
                ' The sum is in m², as the message states.
                If rsWiesenabschnitt.Fields("markflaeche").Value = True Then
                    sum = sum + IstNullN(rsWiesenabschnitt.Fields("bruttoflaeche").Value)
                Else
                    sum = sum + IstNullN(rsWiesenabschnitt.Fields("flaeche").Value)
                End If
                rsWiesenabschnitt.MoveNext()
            Loop
            rsWiesenabschnitt.Close()
            ' A farm with no active GAP area, or an area of zero, is skipped and so never
            ' reported.
            If sum > 0 Then
                ' Example: 3 h over 8,000 m² gives 3 / 8000 * 10000 = 3.75 h/ha, which is below
                ' 4.5, so the farm is listed.
                sumStd = IstNullN(rs.Fields("Gesamtstunden").Value) / sum * 10000
                If sumStd < nMindeststunden Then
                    cmd = New ADODB.Command
                    cmd.ActiveConnection = conn
                    cmd.CommandText = "SELECT Firma FROM Betriebe WHERE Code = ?"
                    cmd.Parameters.Append(cmd.CreateParameter("betrieb", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, IstNull(rs.Fields("BetriebsCode").Value)))
                    rsBetrieb.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                    ' A farm code without a Betriebe row is not reported, even when it is below
                    ' the minimum.
                    If rsBetrieb.EOF = False And rsBetrieb.BOF = False Then
                        ' The message shows the farm's total hours and area, not the computed rate
                        ' per hectare.
                        sFehler = sFehler & " " & "Zu wenige Stunden bei den Nützlingsauszählungen bei Betrieb " & rsBetrieb.Fields("Firma").Value & " - Stunden gezählt: " & Format(rs.Fields("Gesamtstunden").Value, "N2") & " bei einer Gesamtfläche von: " & Format(sum, "N2") & " m²" & vbNewLine
                    End If
                    rsBetrieb.Close()
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        ' Each entry starts with a space, so Trim is needed to tell a list of farms from no text
        ' at all.
        If Trim(sFehler) <> "" Then
            MsgBox(sFehler, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Auszählungen Nützlinge mind. 4,5 h / Ha")
        Else
            MsgBox("Keine fehlenden Stunden bei den Nützlingsauszählungen !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Auszählungen Nützlinge mind. 4,5 h / Ha")
        End If
    End Sub

    ''' <summary>
    ''' Returns " Wiese Sorte Pflanzdatum;" for the section sCode when it has no irrigation
    ''' (BewaesserungenWiesenabschnitte) in the business year wnr, otherwise "".
    ''' </summary>
    Public Function checkBewaesserungWAB(ByVal sCode As String, ByVal wnr As Integer) As String
        Dim rs As New ADODB.Recordset
        Dim sErg As String = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' A row comes back only if the section exists and has no irrigation entry in that year. An
        ' unknown code therefore also returns "".
        cmd.CommandText = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum" &
            " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)" &
            " WHERE (Wiesenabschnitte.Code = ?) AND NOT EXISTS (SELECT * FROM BewaesserungenWiesenabschnitte" &
            " WHERE BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code AND BewaesserungenWiesenabschnitte.Wirtschaftsjahr = ?)"
        ' If() turns a Nothing code into "", so the parameter never receives Nothing.
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, wnr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Only the first row is read. Any field value is joined into the text as it stands.
        If rs.EOF = False And rs.BOF = False Then
            sErg = " " & rs.Fields("Wiesenname").Value & " " & rs.Fields("Sortenname").Value & " " & rs.Fields("Pflanzdatum").Value & ";"
        End If
        rs.Close()
        Return sErg
    End Function

End Module
