Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills dicWab (area in m², gross area for markflaeche sections) and dicWabExt (Wiese Sorte
    ''' Pflanzdatum) for every section, keyed as the sending code keys its plots: by UUID for VOG,
    ''' otherwise by VerbandCode.
    ''' </summary>
    Private Sub FillDicWab(ByVal verband As String)
        Dim rs As New ADODB.Recordset
        Dim sKey As String
        dicWab.Clear()
        dicWabExt.Clear()
        rs.Open("SELECT Wiesenabschnitte.UUID, Wiesenabschnitte.VerbandCode, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche," &
                " Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum" &
                " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)",
                conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If verband = "VOG" Then
                sKey = IstNull(rs.Fields("UUID").Value)
            Else
                sKey = IstNull(rs.Fields("VerbandCode").Value)
            End If
            If IstNullB(rs.Fields("Markflaeche").Value) = True Then
                dicWab(sKey) = IstNullN(rs.Fields("Bruttoflaeche").Value)
            Else
                dicWab(sKey) = IstNullN(rs.Fields("Flaeche").Value)
            End If
            dicWabExt(sKey) = rs.Fields("Wiesenname").Value & " " & rs.Fields("Sortenname").Value & " " & rs.Fields("Pflanzdatum").Value
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Fills dicMittel (maximum dose per application and hectare, Mittel.MaxDosisProAnw) and
    ''' dicMittelExt (product name) for every product, keyed by its approval number mittelcodevb as
    ''' the sending code reads it.
    ''' </summary>
    Private Sub FillDicMittel()
        Dim rs As New ADODB.Recordset
        Dim sKey As String
        dicMittel.Clear()
        dicMittelExt.Clear()
        rs.Open("SELECT Mittelcodevb, MaxDosisProAnw, Bezeichnung FROM Mittel", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sKey = IstNull(rs.Fields("Mittelcodevb").Value)
            dicMittel(sKey) = IstNullN(rs.Fields("MaxDosisProAnw").Value)
            dicMittelExt(sKey) = IstNull(rs.Fields("Bezeichnung").Value)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Before fertiliser bookings are sent: lists the fertiliser bookings (type 5) of
    ''' nWirtschaftsJahr with the chosen gap flag that have no application method, and returns
    ''' False when there is one, so that sending stops.
    ''' </summary>
    Private Function KontrolleAusbringungsmethode() As Boolean
        Dim rs As New ADODB.Recordset
        Dim sFehler As String = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Buchungsnr, Wirtschaftsjahr, Buchungsdatum FROM Buchung" &
            " WHERE (Wirtschaftsjahr = ?) AND (BuchungsartCode = '5') AND (gap = " & IstTrue(chkKontrollGap.Checked) & ") AND (AusbringungCode IS NULL OR AusbringungCode = '')" &
            " ORDER BY Buchungsnr"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sFehler = sFehler & " Buchung " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " vom " & Format(rs.Fields("Buchungsdatum").Value, "dd.MM.yyyy") & vbNewLine
            rs.MoveNext()
        Loop
        rs.Close()
        If sFehler <> "" Then
            MsgBox("Bei folgenden Düngungen fehlt die Ausbringungsmethode, bitte tragen Sie diese in der Buchung ein !" & vbNewLine & sFehler, MsgBoxStyle.Critical, "Kontrolle Ausbringungsmethode")
            Return False
        End If
        Return True
    End Function

End Class
