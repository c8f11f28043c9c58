' Menu and toolbar handlers of the main MDI window open the program's child forms and start
' database maintenance actions. Most form handlers follow one pattern: FindForms is asked by form
' name, and when it does not return True a new instance is created, stored in a class-level field,
' given this window as MdiParent and shown; otherwise the form held in that field is brought to
' the front. The BringToFront calls therefore rely on the field still referring to the form that
' was found by name. The database items pass control to dbfill, dbupdate, DatenUploadKontrolle and
' DatenDownloadKontrolle.
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System.Data.OleDb
Imports System.Management
Imports System.Security.Cryptography

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub MateriallagerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MateriallagerToolStripMenuItem.Click
        ' The light-version flag is checked before any form lookup, so in that mode the storage
        ' form is neither created nor brought to the front.
        If bLightversion = True Then
            MsgBox("Sie benutzen die Lightversion, diese Funktion ist nur in der Vollversion verfügbar !", MsgBoxStyle.Information, "Lightversion")
            Exit Sub
        End If

        If Not FindForms("frmMaterialLager") = True Then
            fMlager = New frmMateriallager
            fMlager.MdiParent = Me
            fMlager.Show()
        Else
            fMlager.BringToFront()
        End If

    End Sub

    Private Sub BewässerungsUndNiederschlagsmengenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BewässerungsUndNiederschlagsmengenToolStripMenuItem.Click

        ' The names passed to FindForms do not always match the class name's letter case
        ' ("frmbewaesserung" versus frmBewaesserung), so whether the form is found depends on how
        ' FindForms compares names.
        If Not FindForms("frmbewaesserung") = True Then
            fBewaesserung = New frmBewaesserung
            fBewaesserung.MdiParent = Me
            fBewaesserung.Show()
        Else
            fBewaesserung.BringToFront()
        End If
    End Sub

    Private Sub StartassistentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StartassistentToolStripMenuItem.Click
        ' Unlike the other handlers there is no Else branch: when the assistant is already found,
        ' the click does nothing and the window is not brought to the front.
        If Not FindForms("frmassistent") = True Then
            fAssistent = New frmAssistent
            fAssistent.MdiParent = Me
            fAssistent.Show()
        End If

    End Sub

    Private Sub mnuKatasterdaten_Click(sender As System.Object, e As System.EventArgs) Handles mnuKatasterdaten.Click
        If Not FindForms("frmWiesen") = True Then
            fWiesen = New frmWiesen
            fWiesen.MdiParent = Me
            fWiesen.Show()
        Else
            fWiesen.BringToFront()
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        If Not FindForms("frmSpritzmittel") = True Then
            fMittel = New frmSpritzmittel
            fMittel.MdiParent = Me
            fMittel.Show()
        Else
            fMittel.BringToFront()
        End If
    End Sub

    Private Sub BuchungsvorlagenVerwendenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BuchungsvorlagenVerwendenToolStripMenuItem.Click
        If Not FindForms("frmvorlagen") = True Then
            ' MittelCodeKontrolle is checked only when a new templates form would be created, and
            ' if it returns False nothing opens; an already open templates form is brought forward
            ' without repeating the check.
            If Not MittelCodeKontrolle() Then Exit Sub
            fVorlage = New frmVorlagen
            fVorlage.MdiParent = Me
            fVorlage.Show()
        Else
            fVorlage.BringToFront()
        End If
    End Sub

    Private Sub mnuGlobalGapDruck_Click(sender As System.Object, e As System.EventArgs) Handles mnuGlobalGapDruck.Click
        If Not FindForms("frmGlobalGapDrucken") = True Then
            fGlobalGapDrucken = New frmGlobalGapDrucken
            fGlobalGapDrucken.MdiParent = Me
            fGlobalGapDrucken.Show()
        Else
            fGlobalGapDrucken.BringToFront()
        End If
    End Sub


    Private Sub KalenderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles KalenderToolStripMenuItem.Click
        ' This item toggles: a calendar form that is found is closed instead of brought to the
        ' front, so a second click removes it and a third creates a fresh instance.
        If Not FindForms("frmKalender") = True Then
            fKalender = New frmKalender
            fKalender.MdiParent = Me
            fKalender.Show()
        Else
            fKalender.Close()
        End If
    End Sub

    Private Sub mnuDuenger_Click(sender As System.Object, e As System.EventArgs) Handles mnuDuenger.Click
        If Not FindForms("frmduenger") = True Then
            fDuenger = New frmDuenger
            fDuenger.MdiParent = Me
            fDuenger.Show()
        Else
            fDuenger.BringToFront()
        End If
    End Sub

    Private Sub DatenbankenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DatenbankenToolStripMenuItem.Click
        If Not FindForms("frmDatenbanken") = True Then
            fDatenbanken = New frmDatenbanken
            fDatenbanken.MdiParent = Me
            fDatenbanken.Show()
        Else
            fDatenbanken.BringToFront()
        End If
    End Sub

    Private Sub WiesenabschnittsgruppenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenabschnittsgruppenToolStripMenuItem.Click
        If Not FindForms("frmWiesenabschnittgruppen") = True Then
            fWiesenabschnittgruppen = New frmWiesenabschnittgruppen
            fWiesenabschnittgruppen.MdiParent = Me
            fWiesenabschnittgruppen.Show()
        Else
            fWiesenabschnittgruppen.BringToFront()
        End If
    End Sub

    Private Sub ErntegängeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ErntegängeToolStripMenuItem.Click
        If Not FindForms("frmerntegang") = True Then
            fErntegang = New frmErntegang
            fErntegang.MdiParent = Me
            fErntegang.Show()
        Else
            fErntegang.BringToFront()
        End If
    End Sub

    Private Sub DatenbankupdateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DatenbankupdateToolStripMenuItem.Click
        ' sAccess selects the routine: with "0" dbfill runs, and any other value runs dbupdate;
        ' both receive the same "download" argument.
        If sAccess = "0" Then
            dbfill("download")
        Else
            dbupdate("download")
        End If
        ' The success message is shown after either call returns, since no result from them is
        ' examined here.
        MsgBox("Update der Datenbankstruktur erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Datenbank Update")


    End Sub

    Private Sub DatenbankUploadFürKontrolleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DatenbankUploadFürKontrolleToolStripMenuItem.Click
        ' CreateGUID is called anew on every click and its result is handed to the upload routine.
        DatenUploadKontrolle(CreateGUID())
    End Sub

    Private Sub DatenbankDownloadNachKontrolleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DatenbankDownloadNachKontrolleToolStripMenuItem.Click
        DatenDownloadKontrolle()
    End Sub

    Private Sub mnuDownload_Click(sender As System.Object, e As System.EventArgs) Handles mnuDownload.Click
        ' This entry and the download-after-check item run the same routine with no arguments.
        DatenDownloadKontrolle()
    End Sub

    Private Sub BewässerungDigitalToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BewässerungDigitalToolStripMenuItem.Click
        If Not FindForms("frmBewaesserungDigital") = True Then
            fBewaesserungsDigital = New frmBewaesserungDigital
            fBewaesserungsDigital.MdiParent = Me
            fBewaesserungsDigital.Show()
        Else
            fBewaesserungsDigital.BringToFront()
        End If
    End Sub
    Private Sub BeregnungsanlageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BeregnungsanlageToolStripMenuItem.Click
        ' As with the other forms, the new instance overwrites whatever the field held before, and
        ' that field is what later clicks bring to the front.
        If Not FindForms("frmBeregnungsanlagen") = True Then
            fBeregnungsanlagen = New frmBeregnungsanlagen
            fBeregnungsanlagen.MdiParent = Me
            fBeregnungsanlagen.Show()
        Else
            fBeregnungsanlagen.BringToFront()
        End If
    End Sub

End Class
