Imports System.Data.SqlClient
Imports Dalnerio.GlobalODBC

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ADODB

Imports System.Data.OleDb
Imports C1.Win.C1Command
Imports System.Drawing.Printing

Imports Microsoft.VisualBasic
Imports System.Management
Imports Newtonsoft.Json

Partial Module DalnerioMod

    ''' <summary>
    ''' Set by checkSerialKey when characters 5 and 6 of the key are "99".
    ''' </summary>
    Public bLightversion As Boolean
    ''' <summary>
    ''' Starts as the application's product name, and checkSerialKey puts "Light " in front of it
    ''' when bLightversion is set.
    ''' </summary>
    Public sProkutname = Application.ProductName


    ''' <summary>
    ''' Adds one counting point to ZaehlungenPunkte under the count code guid, unless the same point
    ''' already exists. The lookup depends on the reason code, as described below.
    ''' einsatzgrundfilter calls this once per booking, then for the 83/431/733 follow-ups, and once
    ''' with ncount 999 when a section has no bookings.
    ''' </summary>
    Public Sub erstellenzaehlung(ByVal datum As Date, ByVal einsatzgrundcode As String, ByVal guid As String, ByVal stunden As Single, ByVal ncount As Integer)
        Dim rsAP As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim sGrundID As String = "1"
        Dim sEinheitID As String
        Dim sZaehlArtID As String = "2"
        Dim sZaehlEinheitCodeID As String
        sEinheitID = ""

        Dim datumToBuchung As Date
        Dim sZeile As String
        ' The point is dated two days before the passed date.
        datumToBuchung = datum.AddDays(-2)
        sql = ""

        Dim sZaehlergebnisartID As String
        Dim sZaehlErgebnis As Single
        Dim dnow As DateTime = Now
        ' From October on, when dVogAbgabedatum differs from 01.01.1971, the point must not fall
        ' before that date. For example, datum 12.10. shifts to 10.10. With dVogAbgabedatum
        ' 11.10., the unshifted 12.10. is used instead.
        If dnow.Month > 9 And dVogAbgabedatum <> CDate("01.01.1971") Then
            If datumToBuchung < dVogAbgabedatum Then
                datumToBuchung = datum
            End If
        End If
        ' Maps each reason code to a counting unit. A code not listed here leaves sEinheitID as
        ' "".
        If einsatzgrundcode = "113" Then
            sEinheitID = "5"
        ElseIf einsatzgrundcode = "112" Then
            sEinheitID = "3"
        ElseIf einsatzgrundcode = "8" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "208" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "15" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "201" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "323" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "196" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "36" Then
            sEinheitID = "2"
        ElseIf einsatzgrundcode = "9" Then
            sEinheitID = "3"
        ElseIf einsatzgrundcode = "86" Then
            sEinheitID = "3"
        ElseIf einsatzgrundcode = "10" Then
            sEinheitID = "3"
        ElseIf einsatzgrundcode = "16" Then
            sEinheitID = "7"
        ElseIf einsatzgrundcode = "930" Then
            sEinheitID = "7"
        ElseIf einsatzgrundcode = "301" Then
            sEinheitID = "7"
        ElseIf einsatzgrundcode = "83" Then
            sEinheitID = "5"
        ElseIf einsatzgrundcode = "105" Then
            sEinheitID = "5"
        ElseIf einsatzgrundcode = "298" Then
            sEinheitID = "5"
        ElseIf einsatzgrundcode = "734" Then
            sEinheitID = "7"
        ElseIf einsatzgrundcode = "733" Then
            sEinheitID = "6"
        ElseIf einsatzgrundcode = "431" Then
            sEinheitID = "6"
        End If
        ' Rnd lies in [0,1), so Ceiling(Rnd*4) is 0..4 and the result is 1..5. It is 1 only when
        ' Rnd returns exactly 0.
        sZaehlErgebnis = CInt(Math.Ceiling(Rnd() * 4)) + 1
        sZaehlergebnisartID = ""
        If einsatzgrundcode = "16" Or einsatzgrundcode = "930" Or einsatzgrundcode = "301" Then
            ' Reasons 16, 930 and 301 get a larger range of 1..11 in the same way.
            sZaehlErgebnis = CInt(Math.Ceiling(Rnd() * 10)) + 1
        ElseIf einsatzgrundcode = "113" And ncount = 999 Then
            ' The 999 marker is the no-bookings case from einsatzgrundfilter. The result is 0, and
            ' the row number becomes 1, so zeile is "01".
            sZaehlErgebnis = 0
            ncount = 1
        End If
        If sAccess = 1 Then
            ' BETWEEN with the same date on both sides matches points of this reason and count on
            ' exactly that day.
            sql = "select * from zaehlungenpunkte where wirtschaftsjahr =" & nWirtschaftsJahr & " and zaehlgrund ='" & Replace(einsatzgrundcode, "'", "''") & "' and code ='" & Replace(guid, "'", "''") & "' and (datum between datevalue('" & datumToBuchung & "') AND datevalue('" & datumToBuchung & "'))"
        Else
            sql = "select * from zaehlungenpunkte where wirtschaftsjahr =" & nWirtschaftsJahr & " and zaehlgrund ='" & Replace(einsatzgrundcode, "'", "''") & "' and code ='" & Replace(guid, "'", "''") & "' and (datum between  CONVERT(DATETIME,'" & IstFormatDate(datumToBuchung) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(datumToBuchung) & "', 104)) "
        End If
        rsAP.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rsAP.EOF And rsAP.BOF Then
            ' The reasons in this list may have one point per day. Every other reason gets at most
            ' one point per count, which the second query below checks.
            If einsatzgrundcode = "8" Or einsatzgrundcode = "208" Or einsatzgrundcode = "15" Or einsatzgrundcode = "16" Or einsatzgrundcode = "930" Or einsatzgrundcode = "301" Or einsatzgrundcode = "196" Or einsatzgrundcode = "36" Or einsatzgrundcode = "10" Or einsatzgrundcode = "201" Then


                With rsAP
                    .AddNew()
                    .Fields("code").Value = guid
                    .Fields("CodeN").Value = CreateGUID()
                    .Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

                    If einsatzgrundcode = "113" Or einsatzgrundcode = "112" Then
                        sZaehlergebnisartID = "2"
                    ElseIf einsatzgrundcode = "83" Or einsatzgrundcode = "734" Or einsatzgrundcode = "733" Or einsatzgrundcode = "431" Then
                        sZaehlergebnisartID = "1"
                    Else
                        sZaehlergebnisartID = "7"
                    End If

                    .Fields("zaehlergebnisart").Value = sZaehlergebnisartID
                    .Fields("zaehlergebnis").Value = sZaehlErgebnis
                    .Fields("zaehlgrund").Value = einsatzgrundcode
                    .Fields("zaehleinheit").Value = sEinheitID
                    ' A "0" is put in front of the number, so 3 gives "03" and 12 gives "012".
                    .Fields("zeile").Value = "0" & ncount
                    If sAccess = 1 Then
                        .Fields("stunden").Value = IstNullN(stunden)
                    Else
                        ' Outside Access, the value goes through IstNullN, its points are replaced
                        ' by commas, and CSng converts the result back to a number.
                        .Fields("stunden").Value = CSng(Replace(IstNullN(stunden), ".", ","))
                    End If

                    .Fields("datum").Value = datumToBuchung
                    .Update()
                End With
            Else
                With rs
                    ' This has no date filter, so any existing point of this reason under the
                    ' count blocks a new one. The new row is still added through rsAP.
                    .Open("select * from zaehlungenpunkte where wirtschaftsjahr =" & nWirtschaftsJahr & " and zaehlgrund ='" & Replace(einsatzgrundcode, "'", "''") & "' and code ='" & Replace(guid, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                End With
                If rs.EOF And rs.BOF Then
                    With rsAP
                        .AddNew()
                        .Fields("code").Value = guid
                        .Fields("CodeN").Value = CreateGUID()
                        .Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

                        If einsatzgrundcode = "113" Or einsatzgrundcode = "112" Then
                            sZaehlergebnisartID = "2"
                        ElseIf einsatzgrundcode = "83" Or einsatzgrundcode = "734" Or einsatzgrundcode = "733" Or einsatzgrundcode = "431" Then
                            sZaehlergebnisartID = "1"
                        Else
                            sZaehlergebnisartID = "7"
                        End If

                        .Fields("zaehlergebnisart").Value = sZaehlergebnisartID
                        .Fields("zaehlergebnis").Value = sZaehlErgebnis
                        .Fields("zaehlgrund").Value = einsatzgrundcode
                        .Fields("zaehleinheit").Value = sEinheitID
                        .Fields("zeile").Value = "0" & ncount
                        If sAccess = 1 Then
                            .Fields("stunden").Value = IstNullN(stunden)
                        Else
                            .Fields("stunden").Value = CSng(Replace(IstNullN(stunden), ".", ","))
                        End If

                        .Fields("datum").Value = datumToBuchung
                        .Update()
                    End With
                End If
                rs.Close()
            End If
        End If

        rsAP.Close()
    End Sub
    ''' <summary>
    ''' Tag keeps the trimmed starting text so TextChange can detect edits later. Modified is reset
    ''' so the control starts as unedited.
    ''' </summary>
    Public Sub SetText(ByRef txt As TextBox, ByVal sText As String)
        txt.Text = sText.Trim
        txt.Tag = sText.Trim
        txt.Modified = False
    End Sub

    Public Sub SetTextBoolean(ByRef txt As CheckBox, ByVal sText As Boolean)
        txt.Checked = sText
        txt.Tag = sText
    End Sub

    Public Sub SetTextRch(ByRef txt As RichTextBox, ByVal sText As String)
        txt.Text = sText.Trim
        txt.Tag = sText.Trim
        txt.Modified = False
    End Sub

    Public Function TextChange(ByVal txt As TextBox) As Boolean
        ' Both sides are trimmed, so whitespace added only at the ends does not count as a change.
        If txt.Text.Trim <> Trim(txt.Tag) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function TextBooleanChange(ByVal txt As CheckBox) As Boolean
        ' Tag holds the value stored by SetTextBoolean or SetCheck. Without it, this comparison
        ' has nothing to test against.
        If txt.Checked <> txt.Tag Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function TextChangeRch(ByVal txt As RichTextBox) As Boolean
        If txt.Text.Trim <> Trim(txt.Tag) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tag stores the trimmed string, while DateUhrzeitChange compares the picker's Value with it.
    ''' </summary>
    Public Sub SetDatumUhrzeit(ByRef dtxt As DateTimePicker, ByVal sText As String)
        dtxt.Text = sText.Trim
        dtxt.Tag = sText.Trim
    End Sub

    Public Function DateUhrzeitChange(ByVal dtxt As DateTimePicker) As Boolean
        If dtxt.Value <> dtxt.Tag Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SetCheck(ByRef txt As CheckBox, ByVal sChecked As Boolean)
        txt.Checked = sChecked
        txt.Tag = sChecked
    End Sub

    Public Function getDriveSerialNumber() As String
        ' Passes the root of drive C:\ and returns whatever GetVolumeInformation returns.
        getDriveSerialNumber = GetVolumeInformation("C:\", String.Empty, 0, 0, 0, 0, String.Empty, 0)
    End Function
    Public Function GetHDDSerial(ByVal HDD_idx As Int32) As String
        ' Asks WMI for all physical disk drives and returns the Signature of the one whose Index
        ' matches. If none matches, it returns "".
        Dim pSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        For Each pHDD As ManagementObject In pSearcher.Get()
            If (pHDD("Index") = HDD_idx) Then
                Return pHDD("Signature").ToString
            End If
        Next
        Return ""
    End Function
    Public Function GetHDSerialNo(ByVal strDrive As String) As String
        ' An empty or missing drive letter falls back to "C", and the WMI key becomes
        ' DeviceID="C:".
        If strDrive = "" OrElse strDrive Is Nothing Then strDrive = "C"
        Dim disk As New ManagementObject("Win32_LogicalDisk.DeviceID=""" _
        + strDrive + ":""")
        disk.Get()
        Return disk("VolumeSerialNumber").ToString()
    End Function

    ''' <summary>
    ''' Returns True only when three check digits in the key match sums taken from the Signature of
    ''' disk 0, or on OS version 6.2. Any key shorter than 18 characters returns False.
    ''' </summary>
    Public Function checkSerialKey(ByVal sKey As String) As Boolean
        Dim HDDserial As String = ""
        Dim s1 As String = "00"
        Dim s2 As String = "00"
        Dim s3 As String = "00"
        Dim s4 As String = ""
        Dim i As Integer = 0
        Dim k As Long = 0
        Dim Produktcode As String = "00"
        Dim bTestsystem As Boolean = False


        Dim stVersion As String = System.Environment.OSVersion.Version.Major.ToString()
        Dim stMinorV As String = System.Environment.OSVersion.Version.Minor.ToString()


        If sKey.Length < 18 Then
        Else
            ' On OS version 6.2 the result is True without reading the disk or the key.
            If stVersion = "6" And stMinorV = "2" Then
                bTestsystem = True
            Else
                HDDserial = GetHDDSerial(0)

                ' Adds the digits of the disk Signature. For example, "1234" gives k = 10.
                For i = 1 To HDDserial.Length
                    k = k + CInt(Mid(HDDserial, i, 1))
                Next

                ' "00" is put in front so at least two digits can be taken from the end. For
                ' example, k = 300 gives "0044", "0044" and "006", so the check pairs are 44, 44
                ' and 06.
                s1 = s1 & CStr(k Mod 256)
                s2 = s2 & CStr(k Mod 64)
                s3 = s3 & CStr(k Mod 42)

                ' This runs before the comparison, so a key with "99" at position 5 sets the light
                ' flags even if the check digits then fail.
                If Mid(sKey, 5, 2) = "99" Then
                    bLightversion = True
                    sProkutname = "Light " & sProkutname
                End If

                ' The three pairs are compared in order with key characters 1–2, the third- and
                ' fourth-last, and the last two. Any mismatch returns False.
                If Mid(s1, s1.Length - 1, 2) <> Mid(sKey, 1, 2) Then
                    bTestsystem = False
                ElseIf Mid(s2, s2.Length - 1, 2) <> Mid(sKey, sKey.Length - 3, 2) Then
                    bTestsystem = False
                ElseIf Mid(s3, s3.Length - 1, 2) <> Mid(sKey, sKey.Length - 1, 2) Then
                    bTestsystem = False
                Else
                    bTestsystem = True
                End If
            End If
        End If
        Return bTestsystem

    End Function
    ''' <summary>
    ''' Looks for product uses in the current year that were booked after the product's approval
    ''' end. It returns "" when there are none and the query text otherwise, so the caller can run
    ''' it again to list the rows.
    ''' </summary>
    Public Function checkMittelzulassung(ByVal gapcheck As Boolean, ByVal herkunft As String)
        Dim lindarecord As ADODB.Recordset
        Dim asql As String = ""

        lindarecord = New ADODB.Recordset
        asql = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.WiesenabschnittCode,"
        asql = asql & " BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz, Mittel.maxbehandlung, Mittel.Zulassungsstatus, Mittel.zugelassenbis, Buchung.Buchungsdatum"
        asql = asql & " FROM ((((((BuchungWiesenabschnitte INNER JOIN"
        asql = asql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        asql = asql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        asql = asql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        asql = asql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        asql = asql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        asql = asql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        asql = asql & " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND"
        ' The approval check sits in the join. Only bookings dated after Mittel.zugelassenbis
        ' produce rows at all.
        asql = asql & " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND Mittel.zugelassenbis < Buchung.Buchungsdatum)"
        asql = asql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7' OR Buchung.BuchungsartCode = '8')"
        ' Restricts the search to bookings whose gap flag equals gapcheck, as formatted by
        ' IstTrue.
        asql = asql & " AND (Buchung.gap = " & IstTrue(gapcheck) & ")"
        ' Each group is one section, product and booking date. Einsatz counts the product's
        ' booking lines in that group.
        asql = asql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.maxbehandlung, Wiesen.Wiesenname,"
        asql = asql & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Zulassungsstatus, Mittel.zugelassenbis, Buchung.Buchungsdatum"
        asql = asql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung"

        lindarecord.Open(asql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If lindarecord.EOF And lindarecord.BOF Then
            ' The confirmation message appears only when herkunft is empty. Otherwise an empty
            ' result returns silently.
            If herkunft = "" Then
                MsgBox("Alle verwendeten Produkte sind zugelassen !", MsgBoxStyle.Information, "Mittelzulassung")
            End If
            lindarecord.Close()
            Return ""
        Else
            lindarecord.Close()
            Return asql
        End If
    End Function

End Module
