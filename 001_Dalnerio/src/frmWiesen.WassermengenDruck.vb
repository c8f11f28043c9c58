' Lets the form print and design the same List & Label report of active meadow sections, and
' builds a caption for a correction dialog. The print and design handlers each build an OleDb
' query over Wiesenabschnitte, joined to meadow, variety, company and lookup tables. They fetch a
' reader through GetDaten, bind it to the shared LL object and hand LL the report file
' KatasterdatenBruehe.lst under sAppPath\reports. The true value written into the SQL depends on
' sAccess, so both handlers must agree on how sAccess selects the database dialect.
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a caption such as "Wiese / Sorte / Pflanzdatum" for the correction dialog. A combo
    ''' box without a selection leaves its part of the caption empty.
    ''' </summary>
    Private Sub cmdHlAustauschBuchung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHlAustauschBuchung.Click
        Dim sName As String = ""
        Dim sSorte As String = ""
        Dim sWiese As String = ""

        Dim myItem As mytxtItem
        myItem = cboSorte.SelectedItem
        If myItem IsNot Nothing Then sSorte = myItem.mysShowText
        myItem = cboWiese.SelectedItem
        If myItem IsNot Nothing Then sWiese = myItem.mysShowText
        sName = sWiese & " / " & sSorte & " / " & txtpflanzdatum.Text
        ' The section code shown in lblWiesenabschnittCode goes to AnpassungHlproWAG with the
        ' caption, so the label must already hold the current section when the button is clicked.
        AnpassungHlproWAG(sName, lblWiesenabschnittCode.Text)
    End Sub
    Private Sub cmdDruckWassermengen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDruckWassermengen.Click
        Dim Sql As String = ""
        Dim i As Integer = 1
        Dim sBetrieb As String = ""
        Dim nItem As mytxtItem
        Dim sFilter As String = ""
        ' Access stores a true Boolean as -1, while other databases use 1; sAccess = 1 selects the
        ' Access form, so "aktiv = -1" is produced there.
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        ' Index 0 of the culture filter counts as "no filter"; only a later entry restricts
        ' Kulturcode, and the Like '%' fallback still drops rows whose Kulturcode is NULL.
        If cboDruckenKulturfilter.SelectedIndex > 0 Then
            nItem = cboDruckenKulturfilter.SelectedItem
            ' Single quotes in the code are doubled so a value such as O'K becomes 'O''K' inside
            ' the SQL literal.
            sFilter = "(Wiesenabschnitte.Kulturcode = '" & Replace(nItem.mysData, "'", "''") & "')"
        Else
            sFilter = "(Wiesenabschnitte.Kulturcode Like '%')"
        End If
        ' With a company chosen, the query also restricts BetriebsCode and returns it as a column;
        ' without one, every company's sections are listed and BetriebsCode is not selected.
        If cboDwlBetrieb.SelectedIndex > -1 Then
            Dim mItem As mytxtItem
            mItem = cboDwlBetrieb.SelectedItem
            sBetrieb = mItem.mysData
            Sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Wassermenge, Wiesenabschnitte.Herbizidwassermenge, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,"
            Sql &= " Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,"
            Sql &= " Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,"
            Sql &= " dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma, Wiesenabschnitte.BetriebsCode,  Wiesenabschnitte.KulturCode"
            Sql &= " FROM (((((((Wiesenabschnitte LEFT OUTER JOIN"
            Sql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            Sql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            Sql &= " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
            Sql &= " Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN"
            Sql &= " dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN"
            Sql &= " dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN"
            ' For example, with sAccess = 1, company "B1" and no culture filter, the tail reads
            ' "where (wiesenabschnitte.aktiv = -1) AND (Wiesenabschnitte.BetriebsCode = 'B1') and
            ' (Wiesenabschnitte.Kulturcode Like '%')". Sections without a variety or company fall
            ' out through the INNER JOINs.
            Sql &= " dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where (wiesenabschnitte.aktiv = " & iAktiv & ") AND (Wiesenabschnitte.BetriebsCode = '" & Replace(sBetrieb, "'", "''") & "') and " & sFilter & " order by Betriebe.firma, wiesenabschnitte.verbandcode"

        Else
            ' This branch keeps the same joins and sort order and differs only by the missing
            ' company condition and column.
            sBetrieb = ""
            Sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Wassermenge, Wiesenabschnitte.Herbizidwassermenge, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,"
            Sql &= " Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,"
            Sql &= " Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,"
            Sql &= " dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma, Wiesenabschnitte.KulturCode"
            Sql &= " FROM (((((((Wiesenabschnitte LEFT OUTER JOIN"
            Sql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            Sql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            Sql &= " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
            Sql &= " Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN"
            Sql &= " dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN"
            Sql &= " dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN"
            Sql &= " dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where (wiesenabschnitte.aktiv = " & iAktiv & ") and  " & sFilter & " order by Betriebe.firma, wiesenabschnitte.verbandcode"
        End If
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The reader stays open while LL reads from it during printing and is only closed in
            ' Finally.
            rdr = GetDaten(Sql)
            LL.SetDataBinding(rdr)
            ' Print mode Preview shows the report on screen with this form as parent; the True
            ' argument and the title are passed straight to List & Label.
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\KatasterdatenBruehe.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Ausdruck Katasterdaten Brühe", True, "")
        Catch mye As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & mye.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed on success and on a List & Label error; exceptions of any other
            ' type still propagate after this cleanup.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
    Private Sub tsDesignBruehe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDesignBruehe.Click
        Dim aktivsql As String = ""
        Dim iaktiv As Integer = 1
        Dim iWahr As Integer
        iWahr = 1
        ' The same Access/non-Access rule as in the print handler decides whether true is written
        ' as -1 or 1.
        If sAccess = 1 Then
            iWahr = -1
        Else
            iWahr = 1
        End If
        ' The design query selects the print query's columns except BetriebsCode and KulturCode,
        ' and sorts by meadow name instead of company.
        aktivsql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Wassermenge, Wiesenabschnitte.Herbizidwassermenge, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,"
        aktivsql &= " Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,"
        aktivsql &= " Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,"
        aktivsql &= " dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma"
        aktivsql &= " FROM (((((((Wiesenabschnitte LEFT OUTER JOIN"
        aktivsql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        aktivsql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        aktivsql &= " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
        aktivsql &= " Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN"
        aktivsql &= " dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN"
        aktivsql &= " dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN"
        ' iWahr is used for both aktiv and gap, so only sections where both flags are true feed
        ' the designer; no company or culture filter applies here.
        aktivsql &= " dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where wiesenabschnitte.aktiv = " & iWahr & " and wiesenabschnitte.gap = " & iWahr & " order by wiesen.wiesenname"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(aktivsql)
            LL.SetDataBinding(rdr)
            ' Design opens the List & Label designer on the same .lst file the print handler uses,
            ' so layout changes saved here appear in the next printout.
            LL.Design(0, Me.Handle, "Test", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\KatasterdatenBruehe.lst", False)
        Catch myE As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & myE.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The bound reader is released once the designer returns or fails with a
            ' ListLabelException.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
