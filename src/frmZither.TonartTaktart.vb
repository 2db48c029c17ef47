' Sets the per-row key and meter values of the score from menu entries, and lays out the zither
' sheet in one of several voice modes. The key and meter handlers overwrite the Tonart or Taktart
' array from row ObersteZeile through ZeilenMax, redraw the score from ObersteZeile and set
' DatenGeändert. The sheet handlers share form state: ZitherStimme and TextStimme pick the voice,
' and ZitherBlattDurchgang selects pass 1 or 2 of ZitherBlattZeichnen. pBlattDatenMin,
' pBlattDatenMitte and pBlattDatenEnde mark where each voice's entries start and end in
' BlattDaten. Each voice is drawn with pass 1 and then pass 2, Abbruch is checked along the way,
' and a finished layout ends with ZitherGrafikZeichnen and TextFelderAusserhalb.
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

#Region "Tonart, Taktart, Stück"
    ''' <summary>
    ''' Only rows ObersteZeile through ZeilenMax are rewritten, so rows with a smaller index keep
    ''' their earlier key value. The redraw follows the loop so the sheet shows the new values, and
    ''' DatenGeändert marks the data as changed. The other key handlers follow the same steps and
    ''' differ only in the value written.
    ''' </summary>
    Sub mnuTonartBDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartBDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = -2
        Next
        ' The redraw starts at the same row the loop began at.
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartCDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartCDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = 0
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartDDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartDDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = 2
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Private Sub mnuTonartEsDur_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTonartEsDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = -3
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartEDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartEDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = 4
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartFDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartFDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = -1
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartGDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartGDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = 1
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartADur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartADur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = 3
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTonartAsDur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartAsDur.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Tonart(Zeile) = -4
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    ''' <summary>
    ''' Like the key handlers: writes the meter code (numerator * 10 + denominator, 11 = open)
    ''' into every line from ObersteZeile to ZeilenMax.
    ''' </summary>
    Sub mnuTaktartZweiviertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartZweiviertel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            ' By the encoding described above, 24 is 2 * 10 + 4.
            Taktart(Zeile) = 24
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartDreiviertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartDreiviertel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Taktart(Zeile) = 34
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartVierViertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartVierViertel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Taktart(Zeile) = 44
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartDreiAchtel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartDreiAchtel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Taktart(Zeile) = 38
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartSechsAchtel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartSechsAchtel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            ' 68 is 6 * 10 + 8, and 98 in the next handler is 9 * 10 + 8.
            Taktart(Zeile) = 68
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartNeunAchtel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartNeunAchtel.Click
        Dim Zeile As Short

        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Taktart(Zeile) = 98
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub

    Sub mnuTaktartOffen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartOffen.Click
        Dim Zeile As Short

        ' 1/1 (offen): TaktartUntersuch setzt TaktartOffen beim Zeichnen
        For Zeile = Global_Renamed.ObersteZeile To ZeilenMax
            Taktart(Zeile) = 11
        Next
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
    End Sub
#End Region
    ''' <summary>
    ''' Lays out voice 1 alone. While TiefHoch2Aktiv is set, the reference string kept for
    ''' single-voice drawing is loaded into ReferenzSaiteWahl before drawing, and the value drawing
    ''' leaves behind is stored back at the end. This lets single-voice layouts keep their own
    ''' reference string.
    ''' </summary>
    Private Sub mnuZitherBlattErsteStimme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlattErsteStimme.Click
        If TiefHoch2Aktiv = True Then
            ReferenzSaiteWahl = ReferenzSaiteWahlTiefHochEinzel
        End If
        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
        ' The key, meter and piece menus are disabled here, and no handler in these files enables
        ' them again.
        mnuTonart.Enabled = False
        mnuTaktart.Enabled = False
        mnuStück.Enabled = False
        TiefHochBildSichtbar = False
        ZitherBeideStimmen = "nein"
        ZitherBlattDurchgang56Aktiv = False
        ' Default note spacing and height are loaded for both voices only when ZeichnenQuer is set
        ' and ZeichnenQuerDatei is not. Setting StatusSpeichernUnter to "ZeichnenQuer" makes later
        ' calls skip this block, so spacing changed afterwards is kept.
        If ZeichnenQuerDatei = False And ZeichnenQuer = True And StatusSpeichernUnter <> "ZeichnenQuer" Then
            ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
            ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
            StatusSpeichernUnter = "ZeichnenQuer"
        End If
        ZitherStimme = 1
        TextStimme = 1
        ' ReferenzSaiteBerechnet is cleared before the first pass of every voice in each of these
        ' layouts.
        ReferenzSaiteBerechnet = 0
        ' For a single voice, both passes start at entry 1 of BlattDaten.
        ZitherBlattDurchgang = 1
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        ' An abort in pass 1 leaves through Exit Sub and skips the write-back at the label below,
        ' so ReferenzSaiteWahlTiefHochEinzel keeps its earlier value.
        If Abbruch = True Then Exit Sub
        ZitherBlattDurchgang = 2
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        ' The title joins the voice name with the key, meter, chord and instrument texts. It is
        ' set before the abort check, so it also changes when pass 2 was aborted.
        lblTitelStimme.Text = StimmeBezeichnung1 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        ' An abort in pass 2 jumps past the graphic and the text fields but still reaches the
        ' write-back of the reference string.
        If Abbruch = True Then GoTo ZitherBlattErsteStimme_
        ' ------------------ Dreiecksposition und Saitenjustierung einzeichnen ------------------ '
        ZitherBlattAktiv = True
        ZitherGrafikZeichnen(True)
        TextFelderAusserhalb()
ZitherBlattErsteStimme_:
        If TiefHoch2Aktiv = True Then
            ReferenzSaiteWahlTiefHochEinzel = ReferenzSaiteWahl
        End If
    End Sub

    ''' <summary>
    ''' Lays out voice 2 alone, following the same steps as the voice 1 handler. Here the
    ''' reference-string swap depends on TiefHoch1Aktiv rather than TiefHoch2Aktiv.
    ''' </summary>
    Private Sub mnuZitherBlattZweiteStimme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlattZweiteStimme.Click
        If TiefHoch1Aktiv = True Then
            ReferenzSaiteWahl = ReferenzSaiteWahlTiefHochEinzel
        End If
        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
        mnuTonart.Enabled = False
        mnuTaktart.Enabled = False
        mnuStück.Enabled = False
        TiefHochBildSichtbar = False
        ZitherBeideStimmen = "nein"
        ZitherBlattDurchgang56Aktiv = False
        If ZeichnenQuerDatei = False And ZeichnenQuer = True And StatusSpeichernUnter <> "ZeichnenQuer" Then
            ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
            ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
            StatusSpeichernUnter = "ZeichnenQuer"
        End If
        ZitherStimme = 2
        TextStimme = 2
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        ' The title is set after pass 1, so an abort in that pass still leaves the new title
        ' showing.
        lblTitelStimme.Text = StimmeBezeichnung2 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        ' An abort in pass 1 exits before the write-back at the end. An abort in pass 2 skips only
        ' the graphic and the text fields.
        If Abbruch = True Then Exit Sub
        ZitherBlattDurchgang = 2
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        If Abbruch = False Then
            ' ------------------ Abstand Dreiecksposition links und Saitenjustierung rechts einzeichnen ------------------ '
            ZitherBlattAktiv = True
            ZitherGrafikZeichnen(True)
            TextFelderAusserhalb()
        End If
        If TiefHoch1Aktiv = True Then
            ReferenzSaiteWahlTiefHochEinzel = ReferenzSaiteWahl
        End If
    End Sub

    ''' <summary>
    ''' Lays out voice 1 and then voice 2 one after the other in BlattDaten. saiteSave holds the
    ''' reference string from before drawing. If drawing changed it, the whole sheet is drawn again
    ''' so that voice 1 also uses the new value.
    ''' </summary>
    Private Sub mnuZitherBlattBeideStimmen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlattBeideStimmen.Click
        Dim TF As Integer, saiteSave As Integer

        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
        mnuTonart.Enabled = False
        mnuTaktart.Enabled = False
        mnuStück.Enabled = False
        saiteSave = ReferenzSaiteWahl
        ZitherBlattDurchgang56Aktiv = False
        ' Default spacing and height are loaded only when coming from single-voice mode, so
        ' switching between the multi-voice modes keeps the current values.
        If ZitherBeideStimmen = "nein" Then
            ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
            ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
        End If
        ZitherBeideStimmen = "ja"
        ZitherStimme = 1
        TextStimme = 1
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        pBlattDatenMin = 1
        'Die früheren Daten der ZeilenOBEN, ZeilenMitte ... dürfen im Normalfall nicht mehr gelten
        ZitherBlattZeichnen()
        If Abbruch = True Then Exit Sub
        ' pBlattDatenMitte records the last entry of voice 1 after its pass 1, and voice 2 later
        ' starts two entries past it.
        pBlattDatenMitte = pBlattDatenMax
        ZitherBlattDurchgang = 2
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        ' This is taken from column 6 of entry pBlattDatenMax as it stands after voice 1's pass 2,
        ' plus AbstandStimme1Stimme2, before voice 2 is drawn.
        BeideStimmenyMitte = BlattDaten(pBlattDatenMax, 6) + AbstandStimme1Stimme2
        lblTitelStimme.Text = StimmeBezeichnung1 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        ' A mode that differs from the file's clears the three text fields of voice 1 to their
        ' default text and marks the file for saving under a new name. A matching mode clears that
        ' mark. A redraw from the panel controls (ZitherblattNeuAnordnen, no sender) keeps the
        ' placed text fields.
        If ZitherBeideStimmen <> ZitherBeideStimmenDatei Then
            If sender IsNot Nothing Then
                For TF = 1 To 3
                    TextFeldBelegt(1, TF) = 0
                    TextFeldText(1, TF) = FeldStandartText(1, TF)
                Next
                TextfelderRuhePosition()
            End If
            DatenGeändert = True
            StatusSpeichernUnter = "BeideStimmen"
        Else
            StatusSpeichernUnter = ""
        End If
        ZitherStimme = 2
        TextStimme = 2
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        ' Voice 2 starts at pBlattDatenMitte + 2, leaving one entry free between the voices. For
        ' example, if voice 1 ended at entry 40, voice 2 begins at entry 42.
        pBlattDatenMin = pBlattDatenMitte + 2
        ZitherBlattZeichnen()
        ' pBlattDatenEnde keeps the last entry of voice 2 as it stands after its pass 1.
        pBlattDatenEnde = pBlattDatenMax
        If Abbruch = True Then Exit Sub
        ' pBlattDatenMin is not reset here, so pass 2 of voice 2 also starts at pBlattDatenMitte +
        ' 2.
        ZitherBlattDurchgang = 2
        ZitherBlattZeichnen()
        ' The redraw is flagged by ZitherBlattDurchgang56Aktiv. It repeats all four passes with
        ' the same start entries, recomputes pBlattDatenMitte and pBlattDatenEnde, and clears the
        ' flag once the last pass has run.
        If saiteSave <> ReferenzSaiteWahl Then
            ZitherBlattDurchgang56Aktiv = True
            ' ------------------------- Stimme als erste Stimme für Referenzsaite neu einzeichnen ------------------------- '
            ZitherStimme = 1
            TextStimme = 1
            ReferenzSaiteBerechnet = 0
            ZitherBlattDurchgang = 1
            pBlattDatenMin = 1
            ZitherBlattZeichnen()
            If Abbruch = True Then Exit Sub
            pBlattDatenMitte = pBlattDatenMax
            ZitherBlattDurchgang = 2
            pBlattDatenMin = 1
            ZitherBlattZeichnen()
            ZitherStimme = 2
            TextStimme = 2
            ReferenzSaiteBerechnet = 0
            ZitherBlattDurchgang = 1
            pBlattDatenMin = pBlattDatenMitte + 2
            ZitherBlattZeichnen()
            pBlattDatenEnde = pBlattDatenMax
            If Abbruch = True Then Exit Sub
            ZitherBlattDurchgang = 2
            ZitherBlattZeichnen()
            ZitherBlattDurchgang56Aktiv = False
        End If
        ' The graphic and the text-field check run only when the last pass did not abort.
        If Abbruch = False Then
            ' ----- Position der Text-Eckfelder überprüfen ------ '
            ZitherBlattAktiv = True
            ZitherGrafikZeichnen(True)
            TextFelderAusserhalb()
        End If
    End Sub

    ''' <summary>
    ''' Works like the both-voices layout but records the mode "zwei". Voice 2 is drawn with
    ''' TextStimme 1, the text fields are left as they are, and the title puts voice 2's name before
    ''' voice 1's.
    ''' </summary>
    Private Sub mnuZitherBlattZweiStimmig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlattZweiStimmig.Click
        Dim saiteSave As Integer

        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
        mnuTonart.Enabled = False
        mnuTaktart.Enabled = False
        mnuStück.Enabled = False
        saiteSave = ReferenzSaiteWahl
        ZitherBlattDurchgang56Aktiv = False
        If ZitherBeideStimmen = "nein" Then
            ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
            ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
            ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
        End If
        ZitherBeideStimmen = "zwei"
        ZitherStimme = 1
        TextStimme = 1
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        If Abbruch = True Then Exit Sub
        pBlattDatenMitte = pBlattDatenMax
        ZitherBlattDurchgang = 2
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        ' The comparison with the file's mode comes after voice 1 is drawn. A differing mode only
        ' marks the data changed and sets the save-as status, and a matching mode clears that
        ' status.
        If ZitherBeideStimmen <> ZitherBeideStimmenDatei Then
            DatenGeändert = True
            StatusSpeichernUnter = "ZweiStimmig"
        Else
            StatusSpeichernUnter = ""
        End If
        ZitherStimme = 2
        ' Unlike the both-voices layout, TextStimme stays 1 for the second voice, both here and in
        ' the redraw below.
        TextStimme = 1
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        pBlattDatenMin = pBlattDatenMitte + 2 ' eine Zeile Pause beim zweiten Durchgang einfügen
        ZitherBlattZeichnen()
        pBlattDatenEnde = pBlattDatenMax
        If Abbruch = True Then Exit Sub
        ZitherBlattDurchgang = 2
        ZitherBlattZeichnen()
        If saiteSave <> ReferenzSaiteWahl Then
            ZitherBlattDurchgang56Aktiv = True
            ' Stimme als erste Stimme für Referenzsaite neu einzeichnen '
            ZitherStimme = 1
            TextStimme = 1
            ReferenzSaiteBerechnet = 0
            ZitherBlattDurchgang = 1
            pBlattDatenMin = 1
            ZitherBlattZeichnen()
            If Abbruch = True Then Exit Sub
            pBlattDatenMitte = pBlattDatenMax
            ZitherBlattDurchgang = 2
            pBlattDatenMin = 1
            ZitherBlattZeichnen()
            ZitherStimme = 2
            TextStimme = 1
            ReferenzSaiteBerechnet = 0
            ZitherBlattDurchgang = 1
            pBlattDatenMin = pBlattDatenMitte + 2 ' eine Zeile Pause beim zweiten Durchgang einfügen
            ZitherBlattZeichnen()
            pBlattDatenEnde = pBlattDatenMax
            If Abbruch = True Then Exit Sub
            ZitherBlattDurchgang = 2
            ZitherBlattZeichnen()
            ZitherBlattDurchgang56Aktiv = False
        End If
        ' Every pass-1 abort has already left the method, so the title is reached only when all
        ' first passes finished.
        lblTitelStimme.Text = StimmeBezeichnung2 & " -- " & StimmeBezeichnung1 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        If Abbruch = False Then
            ' ------------------ Dreiecksposition und Saitenjustierung einzeichnen ------------------ '
            ZitherBlattAktiv = True
            ZitherGrafikZeichnen(True)
            TextFelderAusserhalb()
        End If
    End Sub
    ''' <summary>
    ''' Returns the zither-sheet settings to single-voice defaults: both TiefHoch flags off, both
    ''' reference-string values 0, mode "nein", and default spacing and height. Nothing is redrawn
    ''' and DatenGeändert is left as it is. StatusSpeichernUnter "Zurücksetzen" and the message both
    ''' point the user to saving the file under a new name.
    ''' </summary>
    Private Sub mnuZitherBlatt12ZurückSetzen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlatt12ZurückSetzen.Click
        StatusStückBearbeiten = False
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ReferenzSaiteWahl = 0
        ReferenzSaiteWahlTiefHochEinzel = 0
        ZitherBeideStimmen = "nein"
        ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
        ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
        ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
        ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
        StatusSpeichernUnter = "Zurücksetzen"
        ' Both message lines and the caption pass through frmZitherSprache before they are shown.
        MsgBox(frmZitherSprache.UebersetzenSatz("Zitherblatt (1+2 oder (x-x) wieder zurück gesetzt") & VB.vbNewLine & frmZitherSprache.UebersetzenSatz("--> Datei speichern unter..!"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zitherblatt-Meldung"))
    End Sub

    ''' <summary>
    ''' Draws voice 1, then transposes voice 1 and draws it again as a second block starting at
    ''' pBlattDatenMitte + 2. The reference string comes from ReferenzSaiteWahlTiefHochDoppel and is
    ''' stored back there once the layout succeeds. InstrumentNummerSave keeps the instrument number
    ''' from before drawing.
    ''' </summary>
    Private Sub mnuZitherBlattStimme1TiefHoch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlattStimme1TiefHoch.Click
        Dim saiteSave As Integer

        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        TiefHoch1Aktiv = True
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
        mnuTonart.Enabled = False
        mnuTaktart.Enabled = False
        mnuStück.Enabled = False
        TiefHochBildSichtbar = True
        ReferenzSaiteWahl = ReferenzSaiteWahlTiefHochDoppel
        saiteSave = ReferenzSaiteWahl
        ZitherBlattDurchgang56Aktiv = False
        InstrumentNummerSave = InstrumentNummer
        ' Default spacing and height are loaded only when three conditions hold: the file was
        ' saved in mode "nein", the current mode is another one, and nothing has been changed yet.
        If ZitherBeideStimmenDatei = "nein" And ZitherBeideStimmen <> "nein" Then
            If DatenGeändert = False Then
                ' ------------------------- Notenabstand ZBNotenAbstand1 und ZBNotenAbstand2 muss unverändert gleich bleiben ------------------------- '
                ZBNotenAbstand1 = Global_Renamed.ZitherBlattNotenabstand
                ZBNotenAbstand2 = Global_Renamed.ZitherBlattNotenabstand
                ZBNotenHöhe1 = Global_Renamed.ZitherBlattNotenHöhe
                ZBNotenHöhe2 = Global_Renamed.ZitherBlattNotenHöhe
            End If
        End If
        ZitherBeideStimmen = "tiefhoch1"
        ZitherStimme = 1
        TextStimme = 1
        ReferenzSaiteBerechnet = 0
        ZitherBlattDurchgang = 1
        TiefHochDurchgang = 1
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        If Abbruch = True Then Exit Sub
        pBlattDatenMitte = pBlattDatenMax
        ZitherBlattDurchgang = 2
        pBlattDatenMin = 1
        ZitherBlattZeichnen()
        If Abbruch = True Then Exit Sub
        ' These four settings are set again before the second Transponieren call in the redraw
        ' below. TransponierenStimmeTiefHochAktiv is cleared only at the end of the success
        ' branch, so it stays set when the transposition fails.
        TonartNeu(1) = Tonart(1)
        TransponierenHöher = False
        TransponierenStimme = 1
        TransponierenStimmeTiefHochAktiv = True
        Transponieren()
        If TransponierenMisslungen = True Then
            ' On failure the score is shown from row 1. If the scrollbar is not at 1 yet, its
            ' Value is moved there. If it already is, assigning the same value would raise no
            ' ValueChanged event, so ObersteZeile is set and the score is redrawn directly before
            ' FehlerzeileObenZeigen runs.
            If VScrollBar1.Value <> 1 Then
                VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
            FehlerzeileObenZeigen()
        Else
            ' ------------------------- Die zweite (erste) Stimme wieder neu einzeichnen ------------------------- '
            ZitherStimme = 1
            TextStimme = 1
            ReferenzSaiteBerechnet = 0
            ZitherBlattDurchgang = 1
            ' The second block keeps ZitherStimme 1 and is told apart only by TiefHochDurchgang 2
            ' and its start two entries after pBlattDatenMitte.
            TiefHochDurchgang = 2
            pBlattDatenMin = pBlattDatenMitte + 2
            ZitherBlattZeichnen()
            pBlattDatenEnde = pBlattDatenMax
            If Abbruch = True Then Exit Sub
            ZitherBlattDurchgang = 2
            ZitherBlattZeichnen()
            If saiteSave <> ReferenzSaiteWahl Then
                ' NotenBlattErstellen runs before the redraw, and pBlattDatenMax is set back to
                ' pBlattDatenMitte before the first block is drawn again from entry 1.
                NotenBlattErstellen()
                ZitherBlattDurchgang56Aktiv = True
                ' ------------------------- Die Stimme1 als erste Stimme erneut einzeichnen ------------------------- '
                ZitherStimme = 1
                TextStimme = 1
                ReferenzSaiteBerechnet = 0
                ZitherBlattDurchgang = 1
                TiefHochDurchgang = 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                ZitherBlattZeichnen()
                If Abbruch = True Then Exit Sub
                ZitherBlattDurchgang = 2
                pBlattDatenMin = 1
                ZitherBlattZeichnen()
                ' The transposition is repeated with the same settings as before. Its result is
                ' not checked again before the second block is drawn.
                TonartNeu(1) = Tonart(1)
                TransponierenHöher = False
                TransponierenStimme = 1
                TransponierenStimmeTiefHochAktiv = True
                Transponieren()
                ' ------------------------- Die Stimme 2 als zweite Stimme erneut einzeichnen (mit Saitenwahl ReferenzSaiteWahl von Stimme1) ------------------------- '
                ZitherStimme = 1
                TextStimme = 1
                ReferenzSaiteBerechnet = 0
                ZitherBlattDurchgang = 1
                TiefHochDurchgang = 2
                pBlattDatenMin = pBlattDatenMitte + 2
                ZitherBlattZeichnen()
                pBlattDatenEnde = pBlattDatenMax
                If Abbruch = True Then Exit Sub
                ZitherBlattDurchgang = 2
                ZitherBlattZeichnen()
                ZitherBlattDurchgang56Aktiv = False
            End If
            lblTitelStimme.Text = StimmeBezeichnung1 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
            If Abbruch = False Then
                ' ------------------ Dreiecksposition und Saitenjustierung einzeichnen ------------------ '
                ZitherBlattAktiv = True
                ZitherGrafikZeichnen(True)
                TextFelderAusserhalb()
            End If
            ' NotenBlattErstellen runs again after the layout. Storing ReferenzSaiteWahl in
            ' ReferenzSaiteWahlTiefHochDoppel makes the next call start from the value drawing
            ' settled on.
            NotenBlattErstellen()
            StatusStückBearbeiten = False
            TransponierenStimmeTiefHochAktiv = False
            ReferenzSaiteWahlTiefHochDoppel = ReferenzSaiteWahl
            ' As in the other multi-voice layouts, a mode that differs from the file's marks the
            ' data changed and sets the save-as status, while a matching mode clears that status.
            If ZitherBeideStimmen <> ZitherBeideStimmenDatei Then
                DatenGeändert = True
                StatusSpeichernUnter = "tiefhoch1"
            Else
                StatusSpeichernUnter = ""
            End If
        End If
    End Sub
End Class
