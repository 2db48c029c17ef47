Imports System.Drawing.Printing
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

#Region "Drucken"
    ' Noten und Zeichen in Druckermassen, danach wieder in denen des Bildschirms
    Private Sub PrintNotenblatt_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintNotenblatt.BeginPrint
        ' Runs once per print or preview job of PrintNotenblatt, before its first PrintPage event;
        ' the EndPrint handler below is its counterpart after the last page.
        SubroutinenDrucken.NotenblattDruckBeginn()
    End Sub
    Private Sub PrintNotenblatt_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintNotenblatt.EndPrint
        SubroutinenDrucken.NotenblattDruckEnde()
    End Sub

    ' Zitherblatt als PDF-Datei
    Private Sub mnuDruckenPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenPDF.Click
        ' CommonDialogDateiSave is shared with the Stück-Liste export, so file name, folder,
        ' filter and overwrite prompt are set again on every call instead of relying on what the
        ' last use left.
        CommonDialogDateiSave.FileName = DateiNameOhneExt & ".pdf"
        CommonDialogDateiSave.InitialDirectory = Pfad
        CommonDialogDateiSave.Filter = "PDF-Dateien (*.pdf)|*.pdf|Alle Dateien (*.*)|*.*"
        CommonDialogDateiSave.OverwritePrompt = True
        If CommonDialogDateiSave.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Blatt is set to 1 only after the dialog is confirmed; PdfSchreiben gets the same
        ' PrintZitherblatt_PrintPage handler the printer uses, so the PDF is drawn by the printing
        ' code.
        Blatt = 1
        SubroutinenDrucken.PdfSchreiben(CommonDialogDateiSave.FileName, AddressOf PrintZitherblatt_PrintPage, ZeichnenQuer)
    End Sub
#End Region

#Region "Stück-Liste"
    ''' <summary>
    ''' Shared by the four Stück-Liste menus: art 0 or 1 comes from the Komplet and OhneKlammer
    ''' items, and aufDatei chooses PDF over printer. Counters, title and Blatt are reset first,
    ''' even when a later dialog is cancelled.
    ''' </summary>
    Private Sub StückListeDrucken(ByVal art As Short, ByVal aufDatei As Boolean)
        StückListeArt = art
        pStückListe = 0
        StückZähler = 0
        StückTitel = ""
        Blatt = 1
        ' Order of choices: a file export never asks about a printer; otherwise KeinDruckerMelden
        ' returning True ends here, then DruckVorschauEin = 1 opens the preview and any other
        ' value prints directly.
        If aufDatei Then
            CommonDialogDateiSave.FileName = "Stückliste.pdf"
            CommonDialogDateiSave.InitialDirectory = Pfad
            CommonDialogDateiSave.Filter = "PDF-Dateien (*.pdf)|*.pdf|Alle Dateien (*.*)|*.*"
            CommonDialogDateiSave.OverwritePrompt = True
            If CommonDialogDateiSave.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            SubroutinenDrucken.PdfSchreiben(CommonDialogDateiSave.FileName, AddressOf PrintStückListe_PrintPage, False)
        ElseIf KeinDruckerMelden() Then
            Exit Sub
        ElseIf DruckVorschauEin = 1 Then
            PrintPreviewStückListe.ShowDialog()
        Else
            DruckenAufDrucker(PrintStückListe)
        End If
    End Sub
    Private Sub mnuDruckenStückListeTitelKomplet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelKomplet.Click
        StückListeDrucken(0, False)
    End Sub
    Private Sub mnuDruckenStückListeTitelOhneKlammer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelOhneKlammer.Click
        StückListeDrucken(1, False)
    End Sub
    Private Sub mnuDruckenStückListeTitelAufDateiKomplet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelAufDateiKomplet.Click
        StückListeDrucken(0, True)
    End Sub
    Private Sub mnuDruckenStücklisteTitelAufDateiOhneKlammer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStücklisteTitelAufDateiOhneKlammer.Click
        StückListeDrucken(1, True)
    End Sub

    ' Nur Stücke, die in den letzten Monaten gespeichert wurden (1000 = alle)
    Private Sub mnuDruckenStückListeLetzteMonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonateAlles.Click, mnuDruckenStückListeLetzteMonate6.Click, mnuDruckenStückListeLetzteMonate12.Click, mnuDruckenStückListeLetzteMonate24.Click, mnuDruckenStückListeLetzteMonate36.Click
        ' Alles stores 1000; every other item converts its menu text with CInt, so those texts
        ' must stay plain numbers such as 12. Only the month filter is stored here, nothing is
        ' printed.
        If sender Is mnuDruckenStückListeLetzteMonateAlles Then StückListeMonate = 1000 Else StückListeMonate = CInt(CType(sender, ToolStripMenuItem).Text)
    End Sub
#End Region

#Region "Einstellungen Drucken"
    Private Sub mnuEinstellungenFussZeileMitPfad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenFussZeileMitPfad.Click
        ' The flag is set before SpracheMenuEinstellungenFusszeile is called, so that call sees
        ' the new value.
        FussZeilePfad = 1
        frmZitherSprache.SpracheMenuEinstellungenFusszeile()
    End Sub
    Private Sub mnuEinstellungenFussZeileOhnePfad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenFussZeileOhnePfad.Click
        FussZeilePfad = 0
        frmZitherSprache.SpracheMenuEinstellungenFusszeile()
    End Sub
    Private Sub mnuEinstellungenDruckMitDatumEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenDruckMitDatumEin.Click
        ' Only the value changes here; unlike the KursivFett items, no menu check marks are set.
        DruckMitDatum = 1
    End Sub
    Private Sub mnuEinstellungenDruckMitDatumAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenDruckMitDatumAus.Click
        DruckMitDatum = 0
    End Sub
#End Region

End Class
