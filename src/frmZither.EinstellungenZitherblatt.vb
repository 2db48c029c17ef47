Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

#Region "Einstellungen Zitherblatt"
    ' Zahl mit Punkt eingeben (zwischen min und max); Nothing bei Abbruch oder Fehler
    Private Function ZitherblattZahlEingeben(ByVal satz As String, ByVal vorgabe As Single, ByVal min As Single, ByVal max As Single) As Single?
        ' Returns a nullable Single: a value from min to max, or Nothing after an empty entry, a
        ' conversion error or a value out of range; every failure except the empty entry shows a
        ' message first.
        Dim Eingabe As String
        Dim Zahl As Single
        ' The prompt lists min and max, and the default is vorgabe; the box opens 400 and 100
        ' pixels from the form's left and top edges. Cancel yields an empty string, so it is
        ' handled like an empty entry.
        Eingabe = InputBox(frmZitherSprache.UebersetzenSatz(satz) & vbCrLf & " --> " & frmZitherSprache.UebersetzenWort("zwischen") & " " & CStr(min) & " / " & CStr(max) & vbCrLf & frmZitherSprache.UebersetzenSatz("  --> Wichtig! Punkt und nicht Komma"), frmZitherSprache.UebersetzenWort("Einstellungen"), CStr(vorgabe), Me.Left + 400, Me.Top + 100)
        ' An empty entry means no change: callers test for Nothing and keep their old value.
        If Eingabe = "" Then Return Nothing
        Try
            ' Assigning the string converts it implicitly to Single; text that is not a number
            ' throws and ends in the Catch, which reports it and returns Nothing.
            Zahl = Eingabe
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbCrLf & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
            Return Nothing
        End Try
        ' Both limits are inclusive. Example: with min 5 and max 40, 40 is accepted and 40.5 gets
        ' the range message.
        If Zahl < min Or Zahl > max Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Wert ausserhalb vom Bereich !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
            Return Nothing
        End If
        Return Zahl
    End Function

    ' Neue Vorgabe gilt auch für das gezeigte Blatt: Balken und Werte nachführen
    Private Sub ZitherblattWerteZeigen()
        ' ZitherBlattAktiv is held at False while ZitherBlattEinstellungenSetzen runs, so any code
        ' that tests the flag during that call treats the sheet as inactive; the saved value is
        ' put back afterwards.
        Dim aktiv As Boolean = ZitherBlattAktiv
        ZitherBlattAktiv = False
        ZitherBlattEinstellungenSetzen()
        ZitherBlattAktiv = aktiv
    End Sub

    ' Einstellungen der Zeichnung: das gezeigte Zitherblatt gleich neu zeichnen
    Private Sub ZitherblattNeuZeichnen()
        ' When no Zitherblatt is active, the handlers below only change their variable.
        If ZitherBlattAktiv Then ZitherGrafikZeichnen(False)
    End Sub

    Private Sub mnuEinstellungenZitherblattLinkerRand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinkerRand.Click
        ' The limits come from the vscLinkerRand scrollbar, so the menu entry and the scrollbar
        ' accept the same range.
        Dim Wert As Single? = ZitherblattZahlEingeben("Zitherblatt linker Rand (mm) !", ZitherBlattLinkerRand, vscLinkerRand.Minimum, vscLinkerRand.Maximum)
        If Wert Is Nothing Then Exit Sub
        ' CShort rounds to whole millimetres, half to even: 12.5 gives 12 and 13.5 gives 14. The
        ' rounded value goes to both ZitherBlattLinkerRand and ZBLinkerRand before the controls
        ' are updated.
        ZitherBlattLinkerRand = CShort(Wert)
        ZBLinkerRand = ZitherBlattLinkerRand
        ZitherblattWerteZeigen()
    End Sub

    Private Sub mnuEinstellungenZitherblattUntererRand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattUntererRand.Click
        Dim Wert As Single? = ZitherblattZahlEingeben("Zitherblatt unterer Rand (mm) !", ZitherBlattUntererRand, vscUntererRand.Minimum, vscUntererRand.Maximum)
        If Wert Is Nothing Then Exit Sub
        ' Same rounding as for the left margin, e.g. 7.6 becomes 8.
        ZitherBlattUntererRand = CShort(Wert)
        ZBUntererRand = ZitherBlattUntererRand
        ZitherblattWerteZeigen()
    End Sub

    Private Sub mnuEinstellungenZitherblattNotenabstand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattNotenabstand.Click
        ' The Notenabstand scrollbar counts in tenths of millimetres, so its limits are divided by
        ' 10; a bar from 20 to 100 allows 2 to 10 mm. The value stays a Single and is not rounded.
        Dim Wert As Single? = ZitherblattZahlEingeben("Zitherblatt Notenabstand (mm) !", ZitherBlattNotenabstand, vscNotenAbstand1.Minimum / 10, vscNotenAbstand1.Maximum / 10)
        If Wert Is Nothing Then Exit Sub
        ZitherBlattNotenabstand = Wert
        ' ZBNotenAbstand1 and ZBNotenAbstand2 take the same value, so one entry sets both.
        ZBNotenAbstand1 = Wert
        ZBNotenAbstand2 = Wert
        ZitherblattWerteZeigen()
    End Sub

    Private Sub mnuEinstellungenZitherblattNotenhöhe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattNotenhöhe.Click
        ' Same scale as the Notenabstand: scrollbar limits in tenths, entry in millimetres, and
        ' both ZBNotenHöhe fields set alike.
        Dim Wert As Single? = ZitherblattZahlEingeben("Zitherblatt Notenhöhe (mm) !", ZitherBlattNotenHöhe, vscNotenHöhe1.Minimum / 10, vscNotenHöhe1.Maximum / 10)
        If Wert Is Nothing Then Exit Sub
        ZitherBlattNotenHöhe = Wert
        ZBNotenHöhe1 = Wert
        ZBNotenHöhe2 = Wert
        ZitherblattWerteZeigen()
    End Sub

    Private Sub mnuEinstellungenZitherblattAbschneidDreieck5Akkord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Click
        ' AbschneidMasseBerechnen runs before the redraw, so the sheet is drawn with the measures
        ' for the value 5 just set.
        ZitherAbschneidDreieck = 5
        AbschneidMasseBerechnen()
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattAbschneidDreieck6Akkord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Click
        ' Same order for 6: recompute, then redraw.
        ZitherAbschneidDreieck = 6
        AbschneidMasseBerechnen()
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattLinienbreite02mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite02mm.Click
        ' One of three fixed widths, 0.2, 0.3 or 0.4; each applies at the next draw, and at once
        ' if the sheet is active.
        ZitherLinienBreite = 0.2
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattLinienbreite03mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite03mm.Click
        ZitherLinienBreite = 0.3
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattLinienbreite04mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite04mm.Click
        ZitherLinienBreite = 0.4
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattSchlusslinieNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattSchlusslinieNormal.Click
        ' 0 and 1 are the only values these two items set.
        ZitherSchlussLinienArt = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattSchlusslinieGestrichelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattSchlusslinieGestrichelt.Click
        ZitherSchlussLinienArt = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattWiederholLinieEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattWiederholLinieEin.Click
        ZitherWiederholLinieAktiv = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattWiederholLinieAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattWiederholLinieAus.Click
        ZitherWiederholLinieAktiv = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattTeilLinieEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTeilLinieEin.Click
        ZitherTeilLinieAktiv = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattTeilLinieAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTeilLinieAus.Click
        ZitherTeilLinieAktiv = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattMarkierungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungAus.Click
        ' Three levels: 0 off, and 1 and 2 set by the Schwach and Stark items.
        ZitherMarkierungAktiv = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattMarkierungSchwach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungSchwach.Click
        ZitherMarkierungAktiv = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattMarkierungStark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungStark.Click
        ZitherMarkierungAktiv = 2
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattPfeileEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattPfeileEin.Click
        ' PfeileEin follows the same 1/0 switch pattern as the line items above.
        PfeileEin = 1
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenZitherblattPfeileAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattPfeileAus.Click
        PfeileEin = 0
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenKursivFettMarkierenEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenKursivFettMarkierenEin.Click
        ' These handlers set the check marks themselves, keeping exactly one of the pair checked,
        ' and do not redraw the sheet.
        KursivFettMarkieren = 1
        mnuEinstellungenKursivFettMarkierenEin.Checked = True
        mnuEinstellungenKursivFettMarkierenAus.Checked = False
    End Sub

    Private Sub mnuEinstellungenKursivFettMarkierenAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenKursivFettMarkierenAus.Click
        KursivFettMarkieren = 0
        mnuEinstellungenKursivFettMarkierenEin.Checked = False
        mnuEinstellungenKursivFettMarkierenAus.Checked = True
    End Sub

    Private Sub mnuEinstellungenSaitenBezeichnungEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSaitenBezeichnungEin.Click
        ' Same check mark handling as KursivFett, but the sheet is redrawn as well.
        SaitenBezeichnungEin = 1
        mnuEinstellungenSaitenBezeichnungEin.Checked = True
        mnuEinstellungenSaitenBezeichnungAus.Checked = False
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenSaitenBezeichnungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSaitenBezeichnungAus.Click
        SaitenBezeichnungEin = 0
        mnuEinstellungenSaitenBezeichnungEin.Checked = False
        mnuEinstellungenSaitenBezeichnungAus.Checked = True
        ZitherblattNeuZeichnen()
    End Sub

    ' Teil-Bezeichnung: art 0 = 1,2,3,4, 1 = A,B,C,D; markiert = umrahmt
    Private Sub TeilBezeichnungSetzen(ByVal art As Short, ByVal markiert As Short)
        ' Stores both values, then checks the one of the four menu items matching the pair; with
        ' art and markiert each 0 or 1, exactly one item is checked. Example: (1, 1) checks only
        ' ABCDMarkiert.
        TeilBezeichnungArt = art
        TeilBezeichnungMarkiert = markiert
        mnuEinstellungenTeilbezeichnung1234.Checked = (art = 0 And markiert = 0)
        mnuEinstellungenTeilbezeichnungABCD.Checked = (art = 1 And markiert = 0)
        mnuEinstellungenTeilbezeichnung1234Markiert.Checked = (art = 0 And markiert = 1)
        mnuEinstellungenTeilbezeichnungABCDMarkiert.Checked = (art = 1 And markiert = 1)
        ' The redraw comes after the check marks, and only when the sheet is active.
        ZitherblattNeuZeichnen()
    End Sub

    Private Sub mnuEinstellungenTeilbezeichnung1234_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnung1234.Click
        ' The four Teilbezeichnung items only pass their (art, markiert) pair; all state changes
        ' happen in TeilBezeichnungSetzen.
        TeilBezeichnungSetzen(0, 0)
    End Sub

    Private Sub mnuEinstellungenTeilbezeichnungABCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnungABCD.Click
        TeilBezeichnungSetzen(1, 0)
    End Sub

    Private Sub mnuEinstellungenTeilbezeichnung1234Markiert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnung1234Markiert.Click
        TeilBezeichnungSetzen(0, 1)
    End Sub

    Private Sub mnuEinstellungenTeilbezeichnungABCDMarkiert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnungABCDMarkiert.Click
        TeilBezeichnungSetzen(1, 1)
    End Sub
#End Region

End Class
