' Event handlers of the main zither form: checkboxes, scroll bars and menu items write shared
' state (display flags, mode numbers, target keys, factors, margins) and then either redraw a view
' or call a routine in SubRoutinen or an XML_ routine. Settings for the zither sheet end with
' DatenGeändert and ZitherblattNeuAnordnen, which calls the click handler of the currently chosen
' zither view again, so the sheet is rebuilt with the new value. Settings for the note sheet are
' always stored, but redrawn from ObersteZeile only while the note sheet is shown. Transpose, edit
' and XML handlers assign every parameter in shared variables first and then call the routine that
' reads them, so the assignments must stay before the call. One vertical scroll bar drives the
' zither, note and grid views, turning its Value into a pixel offset or a top row.
Option Strict Off
Option Explicit On

Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form
#Region "Zither-Menu Einstellungen"


    'Menü Einstellungen ____________________________________________________________________________________

    'Zither: Querformat ----------------------------------------------
    Private Sub chkQuerformat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQuerformat.CheckedChanged
        ' Guard shared by the zither-sheet controls below: when Checked changes while another
        ' sheet is shown, ZeichnenQuer stays unchanged and nothing is redrawn, so the checkbox and
        ' the variable can differ until the next change.
        If ZitherBlattAktiv Then
            If chkQuerformat.Checked Then
                ZeichnenQuer = True
            Else : ZeichnenQuer = False
            End If
            ' Marking the data as changed and then rearranging is the closing pair of steps used
            ' by these zither-sheet controls. Keep them together in new controls so the change is
            ' both saved and shown.
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    ''' <summary>
    ''' AkkordBeiPausen holds both checkboxes as one number: 0 when chkAkkordeBeiPausen is off, 1
    ''' when it is on together with chkAkkordeBeiPausenSchlag1, and 2 when it is on alone.
    ''' </summary>
    Private Sub chkAkkordeBeiPausen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeBeiPausen.CheckedChanged
        If ZitherBlattAktiv Then
            If chkAkkordeBeiPausen.Checked Then
                If chkAkkordeBeiPausenSchlag1.Checked Then
                    AkkordBeiPausen = 1
                Else : AkkordBeiPausen = 2
                End If
            Else
                AkkordBeiPausen = 0
                ' If the sub-option was checked, unchecking it raises
                ' chkAkkordeBeiPausenSchlag1_CheckedChanged. That handler recomputes the same
                ' value 0 and rearranges, and this handler rearranges again afterwards, so one
                ' click here can redraw twice.
                chkAkkordeBeiPausenSchlag1.Checked = False
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the handler above, so either box yields the same value. Checking only this
    ''' box while chkAkkordeBeiPausen is off still gives 0, because the main box decides first.
    ''' </summary>
    Private Sub chkAkkordeBeiPausenSchlag1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeBeiPausenSchlag1.CheckedChanged
        If ZitherBlattAktiv Then
            If chkAkkordeBeiPausen.Checked Then
                If chkAkkordeBeiPausenSchlag1.Checked Then
                    AkkordBeiPausen = 1
                Else : AkkordBeiPausen = 2
                End If
            Else : AkkordBeiPausen = 0
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    ''' <summary>
    ''' SchlagWahl is 1 for chkNurErsterSchlag, 3 for chkSchlag13 and 2 when neither is checked.
    ''' Each box clears the other when checked, so at most one of them stays checked.
    ''' </summary>
    Private Sub chkNurErsterSchlag_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNurErsterSchlag.CheckedChanged
        If ZitherBlattAktiv Then
            If chkNurErsterSchlag.Checked Then
                SchlagWahl = 1
                ' Unchecking chkSchlag13 runs its handler. That handler still sees
                ' chkNurErsterSchlag checked, so SchlagWahl keeps the 1 set above, but it does
                ' rearrange the sheet once before this handler continues.
                chkSchlag13.Checked = False
            Else
                ' In this branch the first test always holds. SchlagWahl falls back to 2 only when
                ' the other box is off too; otherwise it keeps its value, for example 3.
                If chkNurErsterSchlag.Checked = False And chkSchlag13.Checked = False Then
                    SchlagWahl = 2
                End If
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub


    Private Sub chkSchlag13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSchlag13.CheckedChanged
        If ZitherBlattAktiv Then
            ' Mirror image of chkNurErsterSchlag_CheckedChanged. Unchecking chkNurErsterSchlag
            ' below triggers its handler, which sees this box checked and leaves SchlagWahl at 3.
            If chkSchlag13.Checked Then
                SchlagWahl = 3
                chkNurErsterSchlag.Checked = False
            Else
                If chkNurErsterSchlag.Checked = False And chkSchlag13.Checked = False Then
                    SchlagWahl = 2
                End If
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub


    Private Sub chkAkkordeMollX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeMollX.CheckedChanged
        If ZitherBlattAktiv Then
            ' AkkordMollX copies the checkbox as 1 or 0 instead of a Boolean.
            If chkAkkordeMollX.Checked Then
                AkkordMollX = 1
            Else
                AkkordMollX = 0
            End If
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub


    'Notenblatt: Notenname Anzeige -------------------------------------
    Private Sub mnuEinstellungenNotannameAnzeigeEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotannameAnzeigeEin.Click
        ' The option is stored whether or not the note sheet is shown. The redraw starts at
        ' ObersteZeile, the row now at the top, so the view does not jump.
        NotenNameAnzeigen = True
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenNotannameAnzeigeAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotannameAnzeigeAus.Click
        NotenNameAnzeigen = False
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    'Notenblatt: Takt-Nummerierung --------------------------------------
    Private Sub mnuEinstellungenTaktnummerierungEinOhneAuftakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinOhneAuftakt.Click
        ' TaktNummerAnzeige: 0 aus, 1 ohne Auftakt, 2 mit Auftakt, 3 XML-Taktnummern
        TaktNummerAnzeige = 1
        ' As in the other note-sheet settings, the mode number is kept in any view and only takes
        ' effect on screen at the next NotenblattZeichnen.
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenTaktnummerierungEinMitAuftakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinMitAuftakt.Click
        TaktNummerAnzeige = 2
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenTaktnummerierungEinMitXMLTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinMitXMLTakt.Click
        TaktNummerAnzeige = 3
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenTaktnummerierungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungAus.Click
        TaktNummerAnzeige = 0
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    'Notenblatt: Akkordgenerator Anzeige ---------------------------------
    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin1.Click
        ' AkkordGeneratorAnzeige: 0 aus, 1 erste Stimme, 2 zweite Stimme, 3 beide Stimmen
        AkkordGeneratorAnzeige = 1
        ' The display mode is always stored. Only the redraw depends on NotenBlattAktiv, exactly
        ' as for the note names and bar numbers.
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin2.Click
        AkkordGeneratorAnzeige = 2
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin3.Click
        AkkordGeneratorAnzeige = 3
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeAus.Click
        AkkordGeneratorAnzeige = 0
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    'Notenblatt: Notenblatt-Kontrolle ------------------------------------
    Private Sub mnuEinstellungenNotenblattKontrolleEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenblattKontrolleEin.Click
        ' Switches the check mode on and redraws the shown note sheet from its current top row;
        ' the Aus handler below is the exact counterpart.
        NotenBlattKontrolleAktiv = True
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuEinstellungenNotenblattKontrolleAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenblattKontrolleAus.Click
        NotenBlattKontrolleAktiv = False
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub


#End Region

#Region "Zither-Menu Noten"


    'Menü Noten - Transponieren ___________________________________________________________________


    Private Sub mnuTransponierenNachEDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachEDurHöher.Click
        ' Each target key sets TonartNeu(1), stepping down by one per key: E 4, A 3, D 2, G 1, C
        ' 0, F -1, B -2. This matches the count of sharps for E to G and of flats, as negative
        ' numbers, for F. The paired Höher and Tiefer handlers differ only in the direction flag.
        TonartNeu(1) = 4
        TransponierenHöher = True
        ' Voice 0 is used by every key handler here, while the second-voice handlers below use 2.
        ' All four values are shared state that outlives the call, so a new transpose handler must
        ' set each of them before calling Transponieren.
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachEDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachEDurTiefer.Click
        TonartNeu(1) = 4
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachADurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachADurHöher.Click
        TonartNeu(1) = 3
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachADurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachADurTiefer.Click
        TonartNeu(1) = 3
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachDDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachDDurHöher.Click
        TonartNeu(1) = 2
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachDDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachDDurTiefer.Click
        TonartNeu(1) = 2
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachGDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachGDurHöher.Click
        TonartNeu(1) = 1
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachGDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachGDurTiefer.Click
        TonartNeu(1) = 1
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachCDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachCDurHöher.Click
        TonartNeu(1) = 0
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        ' Transponieren reads the values assigned just above. Calling it earlier would use the
        ' settings left over from the previous transpose.
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachCDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachCDurTiefer.Click
        TonartNeu(1) = 0
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachFDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachFDurHöher.Click
        ' The counting continues below zero for the keys F and B, so Transponieren must accept
        ' negative target values.
        TonartNeu(1) = -1
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachFDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachFDurTiefer.Click
        TonartNeu(1) = -1
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachBDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachBDurHöher.Click
        TonartNeu(1) = -2
        TransponierenHöher = True
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenNachBDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachBDurTiefer.Click
        TonartNeu(1) = -2
        TransponierenHöher = False
        TransponierenStimme = 0
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponierenOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenOriginal.Click
        ' Restores the unchanged sheet by rebuilding it from the loaded piece rather than by
        ' transposing back, then returns to the first row.
        SubRoutinen.NotenBlattErstellen()
        ' Setting Value to the number it already has raises no ValueChanged, so at 1 the sheet is
        ' drawn here. Any other value is set to 1, and VScrollBar1_ValueChanged then sets
        ' ObersteZeile and draws.
        If VScrollBar1.Value = 1 Then
            ObersteZeile = 1
            SubRoutinen.NotenblattZeichnen(ObersteZeile)
        Else : VScrollBar1.Value = 1
        End If
        ' Transposing is allowed again once the original is restored.
        TransponierenErlaubt = True
    End Sub

    Private Sub mnuTransponierenNachViertelTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachViertelTakt.Click
        ' TransponierenTakt may change ObersteZeile, so the scroll bar is synced to it afterwards.
        SubRoutinen.TransponierenTakt()
        VScrollBar1.Value = ObersteZeile
        ' Drawn here because an unchanged Value raises no event. If Value did change,
        ' VScrollBar1_ValueChanged has already drawn once, so this can draw twice.
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub mnuTransponieren2StimmeHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponieren2StimmeHöher.Click
        ' Only the voice and direction are set. TonartNeu(1) keeps whatever the last key handler
        ' stored, and Transponieren decides how to use it when the voice is 2.
        TransponierenStimme = 2
        TransponierenHöher = True
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub

    Private Sub mnuTransponieren2StimmeTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponieren2StimmeTiefer.Click
        TransponierenStimme = 2
        TransponierenHöher = False
        TransponierenStimmeTiefHochAktiv = False
        SubRoutinen.Transponieren()
    End Sub


    'Scroll Bar ---------------------------------------------
    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged

        'Scrollbar Zither / Quer
        If ZitherBlattAktiv = True Then
            ' One bar serves three views. For the graphic views, Value 2 is the zero position:
            ' with an increment of 50 and yOffsetQuer 0, Value 5 gives yOffset 150. The zither view
            ' also subtracts yOffsetQuer.
            yOffset = ((VScrollBar1.Value - 2) * GrafikScrollInkrement) - yOffsetQuer
            ZitherGrafikZeichnen(True)
        End If

        'Scrollbar Noten
        If NotenBlattAktiv = True Then
            ' The note view uses the bar Value directly as the top row, with no offset or
            ' increment, unlike the graphic views.
            ObersteZeile = VScrollBar1.Value
            NotenblattZeichnen(ObersteZeile)
        End If

        'Scrollbar Raster
        If RasterBlattAktiv = True Then
            ' Same mapping as the zither view but without yOffsetQuer. With an increment of 50,
            ' Value 2 gives 0 and Value 4 gives 100. Each of the three flags is tested separately,
            ' so every active view is redrawn.
            yOffset = (VScrollBar1.Value - 2) * GrafikScrollInkrement
            RasterBlattZeichnen()
        End If
    End Sub


#End Region

#Region "Zither-Menu Zitherblatt"


    'Menü Zitherblatt-Layout ______________________________________________________________________________

    ' Steuerelemente des Zitherblatts: das gezeigte Blatt gleich mit dem neuen Wert anordnen und
    ' zeichnen, wie der Menüpunkt, der es zeigt
    Private Sub ZitherblattNeuAnordnen()
        ' ZitherBeideStimmen selects the view handler by its text value. Any other text falls back
        ' to ZitherStimme: 2 shows the second voice, and anything else shows the first. Sender and
        ' e are passed as Nothing, so the called handlers must not use them.
        Select Case ZitherBeideStimmen
            Case "ja" : mnuZitherBlattBeideStimmen_Click(Nothing, Nothing)
            Case "zwei" : mnuZitherBlattZweiStimmig_Click(Nothing, Nothing)
            Case "tiefhoch1" : mnuZitherBlattStimme1TiefHoch_Click(Nothing, Nothing)
            Case "tiefhoch2" : mnuZitherBlattStimme2TiefHoch_Click(Nothing, Nothing)
            Case Else : If ZitherStimme = 2 Then mnuZitherBlattZweiteStimme_Click(Nothing, Nothing) Else mnuZitherBlattErsteStimme_Click(Nothing, Nothing)
        End Select
    End Sub


    ''' <summary>
    ''' Like the other margin and size bars, this bar is inverted: the value is Minimum + Maximum −
    ''' Value. With Minimum 10 and Maximum 60, a bar Value of 15 gives 55, so moving the bar up
    ''' makes the margin larger.
    ''' </summary>
    Private Sub vscUntererRand_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscUntererRand.Scroll
        Dim UntererRandVorher As Short
        If ZitherBlattAktiv Then
            ' The previous margin is kept only to tell the direction of movement when the new
            ' value is exactly 30.
            UntererRandVorher = ZBUntererRand
            ZBUntererRand = (vscUntererRand.Minimum + vscUntererRand.Maximum) - vscUntererRand.Value

            Select Case ZBUntererRand
                ' At 30 the step width depends on direction: coming up from below switches to
                ' steps of 5, and coming down or standing still switches to steps of 1. Above 30
                ' the margin moves in fives, below it in ones.
                Case 30
                    If ZBUntererRand > UntererRandVorher Then
                        vscUntererRand.SmallChange = 5
                        vscUntererRand.LargeChange = 5
                    Else
                        vscUntererRand.SmallChange = 1
                        vscUntererRand.LargeChange = 1
                    End If
                Case Is > 30
                    vscUntererRand.SmallChange = 5
                    vscUntererRand.LargeChange = 5
                    ' Snaps values above 30 down to a multiple of 5, for example 37 → Int(7.4) * 5
                    ' = 35. The bar is then moved to the inverted position of 35. Setting Value in
                    ' code raises ValueChanged, not Scroll, so this handler is not entered again.
                    If ZBUntererRand Mod 5 > 0 Then
                        ZBUntererRand = Int(ZBUntererRand / 5) * 5
                        vscUntererRand.Value = (vscUntererRand.Minimum + vscUntererRand.Maximum) - ZBUntererRand
                    End If
                Case Is < 30
                    vscUntererRand.SmallChange = 1
                    vscUntererRand.LargeChange = 1
            End Select

            ' The label shows the snapped value, so it always matches the stored margin.
            lblUntererRand.Text = CStr(ZBUntererRand)

            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub vscLinkerRand_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscLinkerRand.Scroll
        If ZitherBlattAktiv Then
            ' Same inversion as the lower margin but without snapping or changing step widths, so
            ' every whole value in the bar range can be used.
            ZBLinkerRand = (vscLinkerRand.Minimum + vscLinkerRand.Maximum) - vscLinkerRand.Value
            lblLinkerRand.Text = CStr(ZBLinkerRand)
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub vscNotenHöhe1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenHöhe1.Scroll
        If ZitherBlattAktiv Then
            ' The inverted position is divided by 10 to give one decimal place: a position of 35
            ' gives 3.5. Format "0.0" always shows that one decimal, with the culture's decimal
            ' separator.
            ZBNotenHöhe1 = ((vscNotenHöhe1.Minimum + vscNotenHöhe1.Maximum) - vscNotenHöhe1.Value) / 10
            lblNotenHöhe1.Text = Format(ZBNotenHöhe1, "0.0")
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub vscNotenHöhe2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenHöhe2.Scroll
        If ZitherBlattAktiv Then
            ' The same tenths scheme as for the first voice, kept in its own variable and label.
            ZBNotenHöhe2 = ((vscNotenHöhe2.Minimum + vscNotenHöhe2.Maximum) - vscNotenHöhe2.Value) / 10
            lblNotenHöhe2.Text = Format(ZBNotenHöhe2, "0.0")
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub vscNotenAbstand1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenAbstand1.Scroll
        If ZitherBlattAktiv Then
            ' Distance values also use tenths: an inverted position of 12 stores 1.2 and shows it
            ' as "1.2".
            ZBNotenAbstand1 = ((vscNotenAbstand1.Minimum + vscNotenAbstand1.Maximum) - vscNotenAbstand1.Value) / 10
            lblNotenAbstand1.Text = Format(ZBNotenAbstand1, "0.0")
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

    Private Sub vscNotenAbstand2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenAbstand2.Scroll
        If ZitherBlattAktiv Then
            ' Second-voice counterpart of the distance bar above, with the same inversion and
            ' tenths.
            ZBNotenAbstand2 = ((vscNotenAbstand2.Minimum + vscNotenAbstand2.Maximum) - vscNotenAbstand2.Value) / 10
            lblNotenAbstand2.Text = Format(ZBNotenAbstand2, "0.0")
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub

#End Region

#Region "Zither-Menu Bearbeiten"

    'Menu Bearbeiten _____________________________________________________________________________

    Private Sub mnuNotenblattBearbeitenAnsichtOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAnsichtOriginal.Click
        ' The sheet is rebuilt only when NotenBlattErstellenNötig says so. In that case
        ' transposing and editing are switched off and StatusSpeichernUnter is cleared. The
        ' original view is switched on in every case.
        If NotenBlattErstellenNötig Then
            SubRoutinen.NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If
        SubRoutinen.AnsichtOriginalEinschalten()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben1.Click
        ' Each part handler sets its part number after resetting StatusStückBearbeiten and before
        ' the call, because TeilNachObenSchieben reads TeilNrNachOben.
        StatusStückBearbeiten = False
        TeilNrNachOben = 1
        SubRoutinen.TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben2.Click
        StatusStückBearbeiten = False
        TeilNrNachOben = 2
        SubRoutinen.TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben3.Click
        StatusStückBearbeiten = False
        TeilNrNachOben = 3
        SubRoutinen.TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben4.Click
        StatusStückBearbeiten = False
        TeilNrNachOben = 4
        SubRoutinen.TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil1.Click
        ' TeilStart picks part 1 to 4 for TeilLöschen. Here it is assigned before the status
        ' reset, but both are in place before the call, which is what counts.
        TeilStart = 1
        StatusStückBearbeiten = False
        SubRoutinen.TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil2.Click
        TeilStart = 2
        StatusStückBearbeiten = False
        SubRoutinen.TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil3.Click
        TeilStart = 3
        StatusStückBearbeiten = False
        SubRoutinen.TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil4.Click
        TeilStart = 4
        StatusStückBearbeiten = False
        SubRoutinen.TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben50Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben50Prozent.Click
        ' The items cover the factors 0.5 to 0.9 in tenths, then 1, 1.2 and 1.5, always stored in
        ' ZusammenFaktor before Zusammenschieben runs.
        ZusammenFaktor = 0.5
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben60Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben60Prozent.Click
        ZusammenFaktor = 0.6
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben70Prozent_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben70Prozent.Click
        ZusammenFaktor = 0.7
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben80Prozent_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben80Prozent.Click
        ZusammenFaktor = 0.8
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben90Prozent_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben90Prozent.Click
        ZusammenFaktor = 0.9
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben100Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben100Prozent.Click
        ' Factor 1 also goes through Zusammenschieben, so this item runs the same routine with a
        ' neutral factor rather than skipping it.
        ZusammenFaktor = 1
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben120Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben120Prozent.Click
        ZusammenFaktor = 1.2
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben150Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben150Prozent.Click
        ZusammenFaktor = 1.5
        StatusStückBearbeiten = False
        SubRoutinen.Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeLöschenStimme1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeLöschenStimme1.Click
        StatusStückBearbeiten = False
        ' The voice number is passed directly instead of through a shared variable, unlike most
        ' edit handlers here.
        SubRoutinen.StimmeLöschen(1, "n")
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeLöschenStimme2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeLöschenStimme2.Click
        StatusStückBearbeiten = False
        SubRoutinen.StimmeLöschen(2, "n")
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeAustauschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeAustauschen.Click
        StatusStückBearbeiten = False
        SubRoutinen.StimmenAustauschen()
    End Sub

    Private Sub MnuNotenblattBearbeitenNotenBereichMarkieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNotenblattBearbeitenNotenBereichMarkieren.Click
        ' A new marking starts with cut and paste disabled. This handler does not enable them
        ' again.
        MnuNotenblattBearbeitenNotenBereichAusschneiden.Enabled = False
        MnuNotenblattBearbeitenNotenBereichEinfügen.Enabled = False
        SubRoutinen.NotenBereichMarkieren()
    End Sub

    Private Sub MnuNotenblattBearbeitenNotenBereichAusschneiden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNotenblattBearbeitenNotenBereichAusschneiden.Click
        SubRoutinen.NotenBereichAusschneiden()
    End Sub

    Private Sub MnuNotenblattBearbeitenNotenBereichEinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNotenblattBearbeitenNotenBereichEinfügen.Click
        ' Only sets the range state to 5. No paste routine is called from this handler.
        NotenBereichAktiv = 5
    End Sub

    Private Sub MnuNotenblattBearbeitenNotenBereichAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNotenblattBearbeitenNotenBereichAbbrechen.Click
        ' Both pointers are set to 0 before BereichFarbeAblegen receives them. The sheet is then
        ' rebuilt and the original view switched on, so no marked range stays visible.
        NotenBereichAktiv = 0
        BereichsAnfangPointer = 0
        BereichsEndePointer = 0
        BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)
        SubRoutinen.NotenBlattErstellen()
        SubRoutinen.AnsichtOriginalEinschalten()
    End Sub


    'Menu Bearbeiten - XML ________________________________________________________________________________


    Private Sub mnuNotenblattBearbeitenRastern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenRastern.Click
        StatusStückBearbeiten = False
        ' Manual menu use always runs with XML_AutomatBetrieb False. Only the automatic processing
        ' handler below sets it True.
        XML_AutomatBetrieb = False
        XML_NotenRastern()
    End Sub

    Private Sub mnuNotenblattBearbeitenWHEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenWHEntfernen.Click
        StatusStückBearbeiten = False
        XML_AutomatBetrieb = False
        ' Abbruch is cleared before the repeat removal starts, so a leftover True from an earlier
        ' run cannot stop it at once.
        Abbruch = False
        XML_WiederholungenEntfernen()
    End Sub

    Private Sub mnuNotenblattBearbeitenOktaveEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenOktaveEntfernen.Click
        StatusStückBearbeiten = False
        SubRoutinen.OktavTakteKorrigieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren4Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren4Takte.Click
        StatusStückBearbeiten = False
        XML_AutomatBetrieb = False
        ' KompMinimumTakte takes 4, 3 or 2 from the chosen item and must be set before
        ' Komprimieren runs.
        KompMinimumTakte = 4
        SubRoutinen.Komprimieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren3Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren3Takte.Click
        StatusStückBearbeiten = False
        XML_AutomatBetrieb = False
        KompMinimumTakte = 3
        SubRoutinen.Komprimieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren2Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren2Takte.Click
        StatusStückBearbeiten = False
        XML_AutomatBetrieb = False
        KompMinimumTakte = 2
        SubRoutinen.Komprimieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenXMLAutoVerarbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLAutoVerarbeiten.Click
        StatusStückBearbeiten = False
        ' The flag is set True before XML_AutomatVerabeitung, in contrast to the manual XML items
        ' above.
        XML_AutomatBetrieb = True
        XML_AutomatVerabeitung()
    End Sub

    Private Sub mnuNotenblattBearbeitenXMLDateiInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLDateiInfo.Click
        XML_DateiInfoSchreiben()
    End Sub

    Private Sub mnuNotenblattBearbeitenXMLTakteFreistellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLTakteFreistellen.Click

        Dim Eingabe, TaktAnfang, TaktEnde As String
        Dim TrennerPos As Integer
        Dim FehlerFlag As Boolean = False

        Try
            ' The default text is the current range as start-dash-end, for example "5-12". The box
            ' appears offset from the form's top-left corner. Cancel returns an empty string just
            ' like an empty entry.
            Eingabe = InputBox(frmZitherSprache.UebersetzenSatz("Taktbereich (Anf-Ende) eingeben !"), _
                               frmZitherSprache.UebersetzenWort("XML-Meldung"), _
                               CStr(XML_TaktNummerAnfang) & "-" & CStr(XML_TaktNummerEnde), Me.Left + 400, Me.Top + 100)
            If Eingabe <> "" Then
                ' The flag is set before parsing. Every error exit below sets it back to False, so
                ' it only stays True for a valid range.
                XML_TakteFreistellenAktiv = True
                ' Without a dash IndexOf gives -1, and Substring(0, -1) throws, which the Catch
                ' reports as an input error. A leading dash, as in "-5-12", gives an empty start
                ' and so also an error.
                TrennerPos = Eingabe.IndexOf("-")

                TaktAnfang = Eingabe.Substring(0, TrennerPos)
                TaktEnde = Eingabe.Substring(TrennerPos + 1, Eingabe.Length - TrennerPos - 1)

                ' The start is stored only when the end is a number, and the end only when a start
                ' is given, so an error keeps the old range.
                If TaktAnfang <> "" And IsNumeric(TaktEnde) Then
                    XML_TaktNummerAnfang = CInt(TaktAnfang)
                Else
                    FehlerFlag = True
                End If
                ' With "5-abc" the start is not stored because the end is not a number.
                ' CInt("abc") then throws here, and the Catch keeps the old range. With "abc-12",
                ' CInt throws on the start.
                If TaktEnde <> "" And TaktAnfang <> "" Then
                    XML_TaktNummerEnde = CInt(TaktEnde)
                Else
                    FehlerFlag = True
                End If
            Else
                ' Empty input leaves the range and the flag unchanged.
                Exit Sub
            End If
            If FehlerFlag Then
                MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"), _
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
                XML_TakteFreistellenAktiv = False
                Exit Sub
            End If
        Catch Exp As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"), _
                    MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            XML_TakteFreistellenAktiv = False
            Exit Sub
        End Try

        ' Only a valid range reaches this sequence: the note picture is rebuilt, grid-checked,
        ' accidentals are reset per line only for gridded data, and the result is cleaned and
        ' tested. The flag is True throughout these calls and reset at the end.
        XML_NotenBildGenerieren()  'Notenbild neu aufbauen
        XML_RasterKontrolle("XML")
        If Not XML_NichtGerastert Then
            SubRoutinen.VorzeichenNeueZeile()
        End If
        ZitherBlatt.AufeinanderLöschen()
        ZitherBlatt.VorzeichenKontrolle(True)
        XML_StückKompletTest("XML")
        XML_TakteFreistellenAktiv = False
    End Sub

#End Region

#Region "Zither-Menu Instrumente"


    'Menu Instrumente _________________________________________________________________________


    'Instrument auswählen über Scroll-Bar -----------------------------------------------------
    Private Sub vscInstrument_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscInstrument.Scroll
        ' Inverted like the other bars: Value = Maximum gives 1, and Value 1 gives Maximum.
        ' InstrumentNummer keeps the chosen number even if that instrument is missing.
        InstrumentNummer = (vscInstrument.Maximum + 1) - vscInstrument.Value
        ' A positive entry in InstrumentNummerVorhanden means the instrument exists. Only then is
        ' the reference string choice reset and the sheet rearranged. Unlike the other controls,
        ' there is no ZitherBlattAktiv check here.
        If InstrumentNummerVorhanden(InstrumentNummer) > 0 Then
            lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & InstrumentNameZeile1(InstrumentNummer) & _
                                 vbNewLine & InstrumentNameZeile2(InstrumentNummer)
            ReferenzSaiteWahl = 0
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        Else
            ' For a missing instrument only the label changes: no DatenGeändert and no
            ' rearranging.
            lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & frmZitherSprache.UebersetzenWort("Instrument") & vbNewLine & _
                                 frmZitherSprache.UebersetzenWort("fehlt !")
        End If
    End Sub

    'Notenblatt anhören -------------------------------------------------
    Private Sub mnuHörenAkkordeNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeNormal.Click
        ' Each listening item sets BegleitStatus ("n", "es", "1+3" or empty) and MelodieHörbar
        ' before Hören reads them.
        BegleitStatus = "n"
        MelodieHörbar = True
        Hören()
    End Sub

    Private Sub mnuHörenAkkordeErsterSchlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeErsterSchlag.Click
        BegleitStatus = "es"
        MelodieHörbar = True
        Hören()
    End Sub

    Private Sub mnuHörenAkkordeSchlag13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeSchlag13.Click
        BegleitStatus = "1+3"
        MelodieHörbar = True
        Hören()
    End Sub

    Private Sub mnuHörenOhneAkkorde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenOhneAkkorde.Click
        BegleitStatus = ""
        MelodieHörbar = True
        Hören()
    End Sub

    Private Sub mnuHörenOhneMelodie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenOhneMelodie.Click
        ' Uses the same accompaniment as the normal item, with only the melody switched off.
        BegleitStatus = "n"
        MelodieHörbar = False
        Hören()
    End Sub


    'Menu Instrumente - Tempo ___________________________________________________


    Private Sub mnuHörenTempoLangsamer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoLangsamer.Click
        ' A larger MidiTempo is slower. Above 5 it grows by 2, otherwise by 1: 4 → 5 → 6 → 8 → 10.
        ' There is no upper limit here.
        If MidiTempo > 5 Then
            MidiTempo = MidiTempo + 2
        Else
            MidiTempo = MidiTempo + 1
        End If
    End Sub

    Private Sub mnuHörenTempoSchneller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoSchneller.Click
        ' Above 7 it shrinks by 2, otherwise by 1 down to 2, the fastest: 10 → 8 → 6 → 5. With
        ' these thresholds, 6 → 8 slower and 8 → 6 faster retrace each other.
        If MidiTempo > 7 Then
            MidiTempo = MidiTempo - 2
        ElseIf MidiTempo > 2 Then
            MidiTempo = MidiTempo - 1
        End If
    End Sub

    Private Sub mnuHörenTempoNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoNormal.Click
        ' Resets to MidiTempoNormal, whatever the steps above have reached.
        MidiTempo = MidiTempoNormal
    End Sub

    Private Sub mnuHörenStartVerzögerungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerungAus.Click
        ' The delay items only store 0, 2, 4 or 6. Nothing is played from these handlers.
        StartVerzögerung = 0
    End Sub

    Private Sub mnuHörenStartVerzögerung2Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung2Sekunden.Click
        StartVerzögerung = 2
    End Sub

    Private Sub mnuHörenStartVerzögerung4Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung4Sekunden.Click
        StartVerzögerung = 4
    End Sub

    Private Sub mnuHörenStartVerzögerung6Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung6Sekunden.Click
        StartVerzögerung = 6
    End Sub

#End Region
End Class
