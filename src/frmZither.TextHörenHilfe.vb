' Event handlers of the main form that let the user edit text fields on the zither sheet, pick
' settings from menus, open help texts, choose or delete instruments and redraw the sheet after
' scrolling or toggling options. The TextBox6 mouse handlers form a small state machine on
' TextMausStatus: MouseMove turns "FeldBereit" back into "TextBearbeiten", a click in
' "TextBearbeiten" moves on to "TextAbQuelle" or "FeldBereit", and clicks in "BreiteSetzen",
' "HöheSetzen" or "TextAbBlatt" store a size or position, call TextFeldSetzen and return to
' "FeldBereit". Handlers that change the sheet mostly check ZitherBlattAktiv first, set
' DatenGeändert and then call ZitherblattNeuAnordnen, ZitherblattNeuZeichnen or
' ZitherGrafikZeichnen. Settings menus only write shared fields such as Wiederholungen, Vorschläge
' or DruckVorschauEin, which other code reads later.
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    Private Sub TextBox6_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextBox6.MouseClick
        ' Mouse coordinates are pixels relative to TextBox6, so dividing by PixelProMillimeter
        ' gives millimetres from the box's top-left corner; with 4 pixels per millimetre, e.X 120
        ' gives 30.
        Dim XNormal As Single = e.X / PixelProMillimeter
        Dim YNormal As Single = e.Y / PixelProMillimeter
        ' Stimme takes TextStimme as it is before the two-voice check below may set it to 2.
        Dim Stimme As Short = TextStimme
        ' TextFeldNummer is shared with TextBox6_MouseMove, which chooses the IBeam or Hand cursor
        ' by whether field 3 is the current one.
        TextFeldNummer = 3
        ' TF is always 3 here, because this box is text field (2, 3).
        Dim TF As Short = TextFeldNummer

        ' Text editing switches off separator-line and picture editing, so only one edit mode is
        ' active, and the picture loses its border.
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None
        If ZitherBeideStimmen = "ja" Then TextStimme = 2

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' When TextFeldBelegt(2, 3) is 0, the next step waits for a source position
                ' ("TextAbQuelle") with cross cursors on both the sheet and the box; any other
                ' value makes the field ready at once.
                If TextFeldBelegt(2, 3) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox6.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox6.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                ' The width is the click's distance from the box's left edge, clamped below at
                ' TextFeldMinimum: with a minimum of 10, a click at 6 mm stores 10 and a click at
                ' 25 mm stores 25.
                If XNormal > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = XNormal
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                ' The new value is stored in the arrays before TextFeldSetzen is called, and the
                ' state goes back to "FeldBereit" only afterwards.
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                ' Height works like width, using the click's distance from the top edge with the
                ' same lower bound.
                If YNormal > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = YNormal
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                ' The click offset is added to the stored position, so the field moves by the
                ' click's distance from its corner: a position of (40, 60) and a click at (5, 3)
                ' mm gives (45, 63).
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + XNormal
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + YNormal
                TextFeldSetzen()
                TextBox6.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"
        End Select

    End Sub

    ''' <summary>
    ''' Only sets cursors and may move the state from "FeldBereit" back to "TextBearbeiten"; it
    ''' stores no field data.
    ''' </summary>
    Private Sub TextBox6_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextBox6.MouseMove
        Select Case TextMausStatus
            Case "TextBearbeiten"
                ' VB's And evaluates both sides. IBeam appears only when TextFeldBelegt(2, 3) is
                ' exactly 1; any other value shows Hand.
                If TextFeldNummer = 3 And TextFeldBelegt(2, 3) = 1 Then TextBox6.Cursor = Cursors.IBeam Else TextBox6.Cursor = Cursors.Hand
            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox6.Cursor = Cursors.Cross
            Case "FeldBereit"
                ' In "FeldBereit" the state is kept only while field 3 is used and current;
                ' otherwise it resets to "TextBearbeiten", so the next click starts the sequence
                ' again.
                If TextFeldBelegt(2, 3) > 0 Then
                    If TextFeldNummer <> 3 Then
                        TextBox6.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    Else
                        TextBox6.Cursor = Cursors.IBeam
                    End If
                Else
                    TextBox6.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If
        End Select
    End Sub

    Private Sub mnuEinstellungenZitherblattTextMitRahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTextMitRahmen.Click
        ' Sets only the default for framed text; the current sheet's TextMitRahmen is set
        ' separately by chkTextMitRahmen.
        TextMitRahmenDefault = 1
    End Sub

    Private Sub mnuEinstellungenZitherblattTextOhneRahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTextOhneRahmen.Click
        TextMitRahmenDefault = 0
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged
        If ZitherBlattAktiv Then
            ' Text is stored only while the zither sheet is active. TextBox1 to 3 fill voice 1,
            ' fields 1 to 3, and TextBox4 to 6 fill voice 2.
            TextFeldText(1, 1) = TextBox1.Text
            ' Every change of the text, each keystroke included, marks the data as changed.
            DatenGeändert = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.TextChanged
        If ZitherBlattAktiv Then
            TextFeldText(1, 2) = TextBox2.Text
            DatenGeändert = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.TextChanged
        If ZitherBlattAktiv Then
            TextFeldText(1, 3) = TextBox3.Text
            DatenGeändert = True
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox4.TextChanged
        If ZitherBlattAktiv Then
            TextFeldText(2, 1) = TextBox4.Text
            DatenGeändert = True
        End If
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.TextChanged
        If ZitherBlattAktiv Then
            TextFeldText(2, 2) = TextBox5.Text
            DatenGeändert = True
        End If
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox6.TextChanged
        If ZitherBlattAktiv Then
            TextFeldText(2, 3) = TextBox6.Text
            DatenGeändert = True
        End If
    End Sub

    Private Sub mnuZitherBlatt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZitherBlatt.Click
        ' Opening the menu resets the mouse state to "Ruhe" and clears both move flags, so a drag
        ' in progress does not continue afterwards; this menu also switches off
        ' XML_AutomatBetrieb.
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = Cursors.Default
        ZeichenBewegt = False
        NoteBewegt = False
        XML_AutomatBetrieb = False
    End Sub
    Private Sub mnuHören_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHören.Click
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = Cursors.Default
        ZeichenBewegt = False
        NoteBewegt = False
    End Sub
    Private Sub mnuHörenWiederholungenKeine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenKeine.Click
        ' The repeat menus set the fixed counts 0, 1, 2, 5 or 10; these handlers offer no other
        ' values.
        Wiederholungen = 0
    End Sub
    Private Sub mnuHörenWiederholungenEine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenEine.Click
        Wiederholungen = 1
    End Sub
    Private Sub mnuHörenWiederholungenZwei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenZwei.Click
        Wiederholungen = 2
    End Sub
    Private Sub mnuHörenWiederholungenFünf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenFünf.Click
        Wiederholungen = 5
    End Sub
    Private Sub mnuHörenWiederholungenZehn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenZehn.Click
        Wiederholungen = 10
    End Sub
    Private Sub mnuHörenVorschlägeZwei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeZwei.Click
        ' The suggestion menus set Vorschläge to 2, 3 or 4.
        Vorschläge = 2
    End Sub
    Private Sub mnuHörenVorschlägeDrei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeDrei.Click
        Vorschläge = 3
    End Sub
    Private Sub mnuHörenVorschlägeVier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeVier.Click
        Vorschläge = 4
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HScrollBar1.ValueChanged

        If ZitherBlattAktiv Then
            ' A larger scroll value gives a more negative offset, which shifts the drawing left.
            ' With GrafikHScrollNull 1, Value 4 and increment 50, xOffset is -150.
            xOffset = (GrafikHScrollNull - HScrollBar1.Value) * GrafikScrollInkrement
            ZitherGrafikZeichnen(True)
        End If
        ' This is a separate If and not an ElseIf, so when both sheet flags are true both get the
        ' same offset and both are redrawn.
        If RasterBlattAktiv Then
            xOffset = (GrafikHScrollNull - HScrollBar1.Value) * GrafikScrollInkrement
            RasterBlattZeichnen()
        End If
    End Sub

    Private Sub lblTrennLinie_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblTrennLinie.MouseClick
        ' Each click toggles separator-line editing; turning it off also clears
        ' TrennlinieMausStatus.
        If TrennLinieBearbeitenAktiv Then
            TrennLinieBearbeitenAktiv = False
            TrennlinieMausStatus = ""
        Else
            TrennLinieBearbeitenAktiv = True
            TrennlinieMausStatus = "Trennlinie"
        End If

        ' Whatever the toggle does, text and picture editing end, so at most the separator-line
        ' mode stays active.
        TextBearbeitenAktiv = False
        BildBearbeitenAktiv = False
    End Sub

    Private Sub hscReferenzSaite_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles hscReferenzSaite.Scroll
        'geht alles über hscReferenzSaite

        If ZitherBlattAktiv = True Then

            Dim Ton As Short
            ' The scroll value is the chosen reference string, and 0 means automatic choice, shown
            ' as "Aut".
            ReferenzSaiteWahl = hscReferenzSaite.Value

            ' While a TiefHoch mode is active, the choice is also kept apart for the double and
            ' the single view, depending on TiefHochBildSichtbar.
            If TiefHoch1Aktiv Or TiefHoch2Aktiv Then
                If TiefHochBildSichtbar = True Then
                    ReferenzSaiteWahlTiefHochDoppel = ReferenzSaiteWahl
                Else
                    ReferenzSaiteWahlTiefHochEinzel = ReferenzSaiteWahl
                End If
            End If

            If ReferenzSaiteWahl > 0 Then
                ' ZitherTöne maps the string number to a tone; NotenName's second argument picks
                ' column 4 for German and column 5 for every other language.
                Ton = ZitherTöne(ReferenzSaiteWahl)

                If Sprache = "D" Then
                    lblReferenzSaite.Text = NotenName(Ton, 4)
                Else
                    lblReferenzSaite.Text = NotenName(Ton, 5)
                End If

            Else
                lblReferenzSaite.Text = "Aut"
            End If

            DatenGeändert = True
            ZitherblattNeuAnordnen()

        End If
    End Sub

    Private Sub mnuDruckenDruckvorschauEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckvorschauEin.Click
        DruckVorschauEin = 1
    End Sub
    Private Sub mnuDruckenDruckvorschauAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckvorschauAus.Click
        DruckVorschauEin = 0
    End Sub

    Private Sub mnuDruckenDruckbereichAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckbereichAnzeigen.Click
        ' If DruckBereichOffen says the window is open it is closed first, then shown.
        If DruckBereichOffen Then frmZitherDruckbereich.Close()
        frmZitherDruckbereich.Show()
    End Sub

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.Click

        Dim Nummer As Short
        Dim Zeile1 As String
        Dim Zeile2 As String
        Dim Antwort As String
        Dim Welches As String = ""

        ' The list's first rows are not instruments: SelectedIndex 2 gives instrument 1. With no
        ' selection SelectedIndex is -1, so Nummer is -2 and only the clean-up at the end runs.
        Nummer = ListBox1.SelectedIndex - 1
        If Nummer >= 1 And Nummer <= 9 Then
            If InstrumentLöschenAktiv Then
                If InstrumentNummerVorhanden(Nummer) > 0 Then
                    Select Case Nummer
                        Case 1 To 2
                            ' Nummer nur 1+2 löschen verboten
                            Welches = "Nr." & Nummer & ": " & InstrumentNameZeile1(Nummer) & ", " & InstrumentNameZeile2(Nummer) & vbCrLf
                            MsgBox(Welches & frmZitherSprache.UebersetzenSatz("kann nicht gelöscht werden !"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenSatz("Instrument löschen"))

                        Case 3 To 9
                            'Nummer darunter Löschen erlaubt
                            Welches = "Nr." & Nummer & ": " & InstrumentNameZeile1(Nummer) & ", " & InstrumentNameZeile2(Nummer) & vbCrLf
                            Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Wollen sie das Instrument") & vbCrLf & Welches & frmZitherSprache.UebersetzenSatz("wirklich löschen ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, frmZitherSprache.UebersetzenSatz("Instrument löschen"))
                            ' Only a Yes answer deletes; No leaves the instrument in place.
                            If Antwort = vbYes Then
                                InstrumentLöschen(Nummer)
                            End If
                    End Select
                End If
            End If ' ende von InstrumentLöschen

            ' In settings mode a present instrument becomes the default. If both modes are set,
            ' deletion runs first and presence is checked again here.
            If InstrumentEinstellungAktiv Then If InstrumentNummerVorhanden(Nummer) > 0 Then InstrumentNummerDefault = Nummer
        End If

        ' Any click ends both list modes, hides the list and redraws the sheet if it is active.
        InstrumentLöschenAktiv = False
        InstrumentEinstellungAktiv = False
        ListBox1.Visible = False
        If ZitherBlattAktiv Then ZitherGrafikZeichnen(False)

    End Sub

    Private Sub mnuEinstellungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEinstellungen.Click
        ListBox1.Visible = False
    End Sub

    Private Sub mnuEinstellungenSprache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSprache.Click
        frmZitherSprache.Show()
    End Sub

    Private Sub chkLinieAuf_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLinieAuf.CheckedChanged
        If ZitherBlattAktiv Then
            If chkLinieAuf.Checked Then
                KorrekturLinieAufAktiv = 1
            Else
                KorrekturLinieAufAktiv = 0
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub chkKorrekturFarben_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkKorrekturFarben.CheckedChanged
        If ZitherBlattAktiv Then
            If chkKorrekturFarben.Checked Then
                ' AbwechselndeNotenFarbenAktiv holds two bits: 1 for alternating note colours and
                ' 2 for black lines. Or sets this check box's bit, and And with the other bit
                ' clears it while keeping the other, so 3 And 2 gives 2.
                AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv Or 1
            Else
                AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv And 2
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub chkLinienSchwarz_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLinienSchwarz.CheckedChanged
        If ZitherBlattAktiv Then
            If chkLinienSchwarz.Checked Then
                AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv Or 2
            Else
                ' The same pattern as chkKorrekturFarben, for bit 2: with value 3, unchecking
                ' gives 3 And 1 = 1.
                AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv And 1
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub mnuHilfeBedienung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeBedienung.Click
        If HilfeBeschreibungOffen Then frmZitherBeschreibung.Close()
        ' Each help item closes an open description window, loads the RTF file for the language D,
        ' F or E, then shows the window; for any other Sprache no file is loaded but the window is
        ' still shown.
        If Sprache = "D" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherBedienung.rtf")
        If Sprache = "F" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherOpération_F.rtf")
        If Sprache = "E" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherOperation_E.rtf")
        frmZitherBeschreibung.Show()
    End Sub

    Private Sub mnuHilfeBeschreibung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeBeschreibung.Click
        If HilfeBeschreibungOffen Then frmZitherBeschreibung.Close()
        If Sprache = "D" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherBeschreibung.rtf")
        If Sprache = "F" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherDescription_F.rtf")
        If Sprache = "E" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherDescription_E.rtf")
        frmZitherBeschreibung.Show()
    End Sub

    Private Sub mnuHilfeNeues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeNeues.Click
        If HilfeBeschreibungOffen Then frmZitherBeschreibung.Close()
        If Sprache = "D" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherNeues.rtf")
        If Sprache = "F" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherNouvelle_F.rtf")
        If Sprache = "E" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherNews_E.rtf")
        frmZitherBeschreibung.Show()
    End Sub

    Private Sub mnuHilfeInstrumenDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeInstrumentDatei.Click
        If HilfeBeschreibungOffen Then frmZitherBeschreibung.Close()
        If Sprache = "D" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherInstrumentDatei_Beschreibung.rtf")
        If Sprache = "F" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherInstrumentDatei_Description_F.rtf")
        If Sprache = "E" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherInstrumentDatei_Description_E.rtf")
        frmZitherBeschreibung.Show()
    End Sub

    Private Sub mnuHilfeZitherDekoder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeZitherDekoder.Click
        If HilfeBeschreibungOffen Then frmZitherBeschreibung.Close()
        ' All three languages load the German decoder file, and F and E then get a message about
        ' it.
        If Sprache = "D" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherDekoder_Beschreibung.rtf")
        If Sprache = "F" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherDekoder_Beschreibung.rtf")
        If Sprache = "E" Then frmZitherBeschreibung.rtbBeschreibung.LoadFile("ZitherDekoder_Beschreibung.rtf")
        frmZitherBeschreibung.Show()
        If Sprache = "F" Or Sprache = "E" Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Dekoder-Beschreibung gibt es nur in Deutsch !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Programm-Meldung"))
        End If
    End Sub

    Private Sub mnuHilfeInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHilfeInfo.Click
        ' Each click flips InfoAnzeige.
        If Not InfoAnzeige Then
            InfoAnzeige = True
        Else
            InfoAnzeige = False
        End If
    End Sub

    Private Sub mnuEinstellungenSchrägerblickEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickEin.Click
        ' Switching the oblique-view correction on or off redraws the sheet at once.
        KorrekturSchrägerBlickAktiv = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenSchrägerblickAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickAus.Click
        KorrekturSchrägerBlickAktiv = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenSchrägerblickProzent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickProzent.Click
        Dim Titel As String
        Dim Vorgabe As String
        Dim PositionLeft As Integer
        Dim PositionTop As Integer
        Dim Eingabe As String
        Dim Prozent As Single

        Try
            Titel = frmZitherSprache.UebersetzenWort("Einstellungen")
            ' The current percentage is offered as the input's default with one decimal.
            Vorgabe = Format(KorrekturSchrägerBlickProzent, "0.0")
            PositionLeft = Me.Left + 400
            PositionTop = Me.Top + 100
            Eingabe = InputBox(frmZitherSprache.UebersetzenSatz("Korrektur schräger Blick in Prozent ! ") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> zwischen 0.5 und 2.5") & vbCrLf & frmZitherSprache.UebersetzenSatz("  --> Wichtig! Punkt und nicht Komma"), Titel, Vorgabe, PositionLeft, PositionTop)
            ' InputBox returns an empty string on Cancel or empty input, and then nothing changes.
            If Eingabe > "" Then
                ' Assigning the text to a Single converts it, and text that can't be converted
                ' throws, which the Catch below reports.
                Prozent = Eingabe
                ' Both bounds are inclusive: 1.2 is stored and the sheet redrawn, 3 is refused
                ' with a message and the old value kept.
                If Prozent >= "0.5" And Prozent <= "2.5" Then
                    KorrekturSchrägerBlickProzent = Prozent
                    ZitherblattNeuZeichnen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Korrektur schräger Blick ausserhalb vom Bereich !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbCrLf & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try
    End Sub

    Private Sub mnuNotenblattBearbeitenLeerzeile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenLeerzeile.Click
        Dim Zeile As Integer


        ' Running downwards, each line copies key and time signature from the line above before
        ' that line is overwritten: with ZeilenMax 5 and ObersteZeile 2 the copies are 5←4, 4←3,
        ' 3←2. The old values at ZeilenMax are lost, and ObersteZeile keeps its own values.
        For Zeile = ZeilenMax To ObersteZeile + 1 Step -1
            Tonart(Zeile) = Tonart(Zeile - 1)
            Taktart(Zeile) = Taktart(Zeile - 1)
        Next

        For p As Integer = 1 To pNotenBildMax
            ' Column 1 of NotenBild holds the line number, so every note picture at or below
            ' ObersteZeile moves down one line.
            If NotenBild(p, 1) >= ObersteZeile Then NotenBild(p, 1) = NotenBild(p, 1) + 1
        Next

        StatusStückBearbeiten = False
        NotenBlattBearbeitenAktiv = True
        NotenblattZeichnen(ObersteZeile)
        DatenGeändert = True
        ' Marks the sheet as edited with an inserted empty line and sets NotenBlattErstellenNötig.
        StatusSpeichernUnter = "BearbeitenLZ"
        NotenBlattErstellenNötig = True
    End Sub

    Private Sub mnuNotenblattBearbeitenLeerTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenLeerTakt.Click
        'Taktpause
        MausStatus = "Ruhe"
        ZeichenBewegt = False
        NoteBewegt = False

        ' Only OK sets LeerTaktAktiv; Cancel leaves it as it was.
        If MsgBox(frmZitherSprache.UebersetzenSatz("Der Leertakt wird nach Ok und dann nach dem angeklickten Taktstrich eingefügt!"), vbInformation + vbOKCancel, frmZitherSprache.UebersetzenWort("Programm-Meldung")) = MsgBoxResult.Ok Then
            LeerTaktAktiv = True

        End If
    End Sub

    Private Sub mnuNotenblattBearbeitenStückInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStückInfo.Click
        ' Closing before showing makes the search form open again, then it is set up for "Setzen"
        ' with its buttons and group boxes enabled or disabled.
        frmZitherSuchen.Close()
        frmZitherSuchen.Show()
        SuchStatus = "Setzen"
        frmZitherSuchen.butOK.Text = frmZitherSprache.UebersetzenWort("Setzen")
        frmZitherSuchen.butOrdnerEinlesen.Enabled = True
        frmZitherSuchen.butOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.butAuswahlLöschen.Enabled = True
        frmZitherSuchen.ListBoxenEnable()
        frmZitherSuchen.Bearbeitenenable()
        frmZitherSuchen.gbxStückDaten.Enabled = False
        frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = True
        ' The mask clears the lowest 8 bits and keeps the rest: &H1234 becomes &H1200.
        SuchBitIstwert = DiverseFunktionen And &HFFFFFF00
        frmZitherSuchen.IstBitAnzeigen()
    End Sub

    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenNormal.Click
        ' The three chord menus differ only in the table number, 1, 2 or 3, which AkkordGenerator
        ' reads.
        AkkGeniDekoderTabNr = 1
        AkkordGenerator()
    End Sub

    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenEinfach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Click
        AkkGeniDekoderTabNr = 2
        AkkordGenerator()
    End Sub

    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenMoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenMoll.Click
        AkkGeniDekoderTabNr = 3
        AkkordGenerator()
    End Sub

    Private Sub mnuNotenblattBearbeiten2StimmeEinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeiten2StimmeEinfügen.Click
        ZweitStimmeGenerator()

    End Sub

    Private Sub chkTextMitRahmen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkTextMitRahmen.CheckedChanged
        If ZitherBlattAktiv Then
            ' Unlike TextMitRahmenDefault, this flag belongs to the current sheet, so it is marked
            ' as changed and rearranged.
            If chkTextMitRahmen.Checked Then
                TextMitRahmen = 1
            Else
                TextMitRahmen = 0
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub
End Class
