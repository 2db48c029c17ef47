''' <summary>
''' Textfelder (TextBox1..6) und Bildfeld (picBild) auf dem Zitherblatt.
''' </summary>
Module ZitherText

#Region "Initialisierung und Timer"
    ' Vorgaben eines neuen Textfelds (mm, Punkt)
    Private Const StandardFeldBreite As Single = 50
    Private Const StandardFeldHöhe As Single = 8
    Private Const StandardSchriftName As String = "Arial"
    Private Const StandardSchriftGrösse As Single = 12

    ' Hintergrund des aktiven Textfelds (wie TextBox1 im Designer)
    Private ReadOnly AktivFarbe As Color = Color.FromArgb(192, 255, 192)

    ' TextBox1..3 = Felder 1..3 der Stimme 1, TextBox4..6 = Felder 1..3 der Stimme 2
    Private Function TextFeldBox(ByVal stimmeNr As Short, ByVal feld As Short) As TextBox
        Select Case (stimmeNr - 1) * 3 + feld
            Case 1 : Return frmZither.TextBox1
            Case 2 : Return frmZither.TextBox2
            Case 3 : Return frmZither.TextBox3
            Case 4 : Return frmZither.TextBox4
            Case 5 : Return frmZither.TextBox5
            Case Else : Return frmZither.TextBox6
        End Select
    End Function

    ' Schriften, Farben und Standard-Texte der Textfelder beim Start
    Public Sub ZitherTextFelderInit()
        Dim s, f As Short
        Dim box As TextBox

        TextFeldMinimum = 5     ' mm, kleinste Breite und Höhe eines Textfelds
        LetzteSchriftWahl = New Font(StandardSchriftName, StandardSchriftGrösse)
        TextMausStatus = "TextBearbeiten"
        For s = 1 To 2
            For f = 1 To 3
                ' Standard-Text wie im Designer: "Stimme.Feld"
                FeldStandartText(s, f) = CStr(s) & "." & CStr(f)
                box = TextFeldBox(s, f)
                box.BackColor = SystemColors.Window
                box.BorderStyle = BorderStyle.FixedSingle
                box.Visible = False
            Next
        Next
        TextfelderRuhePosition()
    End Sub

    ' Textfeld-Arrays (Text, Lage, Grösse, Schrift) auf die Standardwerte setzen
    Public Sub TextFeldArrayInit()
        Dim s, f As Short
        For s = 1 To 2
            For f = 1 To 3
                TextFeldBelegt(s, f) = 0
                TextFeldText(s, f) = FeldStandartText(s, f)
                TextFeldXPos(s, f) = 0
                TextFeldYPos(s, f) = 0
                TextFeldBreite(s, f) = StandardFeldBreite
                TextFeldHöhe(s, f) = StandardFeldHöhe
                SchriftName(s, f) = StandardSchriftName
                SchriftGrösse(s, f) = StandardSchriftGrösse
                SchriftFett(s, f) = 0
                SchriftSchräg(s, f) = 0
            Next
        Next
    End Sub

    ' Textfelder nur im Zitherblatt und für die aktive Stimme zeigen (jeder Timer-Tick)
    Public Sub TextFelderSichtbarMachen()
        Dim s, f As Short
        For s = 1 To 2
            For f = 1 To 3
                ' Bei "ja" (Stimme1 + Stimme2) beide Stimmen, sonst nur die Felder von TextStimme
                TextFeldBox(s, f).Visible = ZitherBlattAktiv And (ZitherBeideStimmen = "ja" Or s = TextStimme)
            Next
        Next
        frmZither.lblZitherBlattTextFelder.Visible = ZitherBlattAktiv
        ' cmdSchrift wählt die Schrift des aktiven Textfelds oder, bei NotenTextAktiv, der Notentexte
        frmZither.cmdSchrift.Visible = (ZitherBlattAktiv And TextBearbeitenAktiv) Or NotenTextAktiv
        ' Ohne Text-Bearbeitung beginnt der nächste Klick auf ein Textfeld wieder von vorne
        If TextBearbeitenAktiv = False Then TextMausStatus = "TextBearbeiten"
    End Sub

    ' Aktives Textfeld grün markieren (jeder Timer-Tick)
    Public Sub TextFeldMarkieren()
        Dim s, f As Short
        Dim box As TextBox
        For s = 1 To 2
            For f = 1 To 3
                box = TextFeldBox(s, f)
                If TextBearbeitenAktiv And s = TextStimme And f = TextFeldNummer Then
                    box.BackColor = AktivFarbe
                Else
                    box.BackColor = SystemColors.Window
                End If
                ' Gesetzte Felder mit oder ohne Rahmen, leere Felder in der Ruhe-Position immer mit
                If TextFeldBelegt(s, f) > 0 And TextMitRahmen = 0 Then
                    box.BorderStyle = BorderStyle.None
                Else
                    box.BorderStyle = BorderStyle.FixedSingle
                End If
                ' Kursiv/Fett markieren ein- oder ausgeschaltet: das gesetzte Feld bekommt seine Schrift neu
                If TextFeldBelegt(s, f) = 1 And box.Font.Style <> TextFeldStil(s, f) Then TextFeldSetzen(s, f)
            Next
        Next
    End Sub
#End Region

#Region "Textfelder"
    ' Klick auf das Blatt bei aktiver Text-Bearbeitung (Lage in mm ab der linken oberen Blattecke).
    ' "TextAbQuelle": das leere Feld an den Klick setzen. "FeldBereit": der Klick wählt den nächsten
    ' Schritt nach seiner Lage zum Feld: rechts daneben die Breite, darunter die Höhe, sonst Verschieben;
    ' der folgende Klick (aufs Blatt oder ins Feld) führt ihn aus. Auf dem Papierkorb wird das Feld
    ' gelöscht, ohne gewähltes Feld endet die Text-Bearbeitung.
    Public Sub TextBearbeitenClick(ByVal e As MouseEventArgs)
        Dim x, y As Single
        Dim s As Short = TextStimme
        Dim f As Short = TextFeldNummer

        If ZitherBlattAktiv = False Or f < 1 Or s < 1 Then Exit Sub
        x = (e.X - xOffset) / PixelProMillimeter
        y = (e.Y + yOffset) / PixelProMillimeter

        If TextFeldBelegt(s, f) = 1 And e.X / VGFaktor > xPosPapierkorb And e.Y / VGFaktor > yPosPapierkorb Then
            TextFeldBelegt(s, f) = 0
            TextFeldText(s, f) = FeldStandartText(s, f)
            ZitherVergrösserung.OriginalMassSetzen(TextFeldBox(s, f))
            TextFeldBox(s, f).Text = FeldStandartText(s, f)
            TextMausStatus = "TextBearbeiten"
            frmZither.panNotenblatt.Cursor = Cursors.Default
            DatenGeändert = True
            Exit Sub
        End If

        Select Case TextMausStatus
            Case "TextAbQuelle"
                TextFeldXPos(s, f) = x
                TextFeldYPos(s, f) = y
                TextFeldBelegt(s, f) = 1
                TextMausStatus = "FeldBereit"
            Case "FeldBereit"
                If x > TextFeldXPos(s, f) + TextFeldBreite(s, f) And y >= TextFeldYPos(s, f) And y <= TextFeldYPos(s, f) + TextFeldHöhe(s, f) Then
                    TextMausStatus = "BreiteSetzen"
                ElseIf y > TextFeldYPos(s, f) + TextFeldHöhe(s, f) And x >= TextFeldXPos(s, f) And x <= TextFeldXPos(s, f) + TextFeldBreite(s, f) Then
                    TextMausStatus = "HöheSetzen"
                Else
                    TextMausStatus = "TextAbBlatt"
                End If
                frmZither.panNotenblatt.Cursor = Cursors.Cross
                Exit Sub
            Case "BreiteSetzen"
                TextFeldBreite(s, f) = Math.Max(x - TextFeldXPos(s, f), TextFeldMinimum)
                TextMausStatus = "FeldBereit"
            Case "HöheSetzen"
                TextFeldHöhe(s, f) = Math.Max(y - TextFeldYPos(s, f), TextFeldMinimum)
                TextMausStatus = "FeldBereit"
            Case "TextAbBlatt"
                TextFeldXPos(s, f) = x
                TextFeldYPos(s, f) = y
                TextMausStatus = "FeldBereit"
            Case Else
                TextBearbeitenAktiv = False
                Exit Sub
        End Select
        frmZither.panNotenblatt.Cursor = Cursors.Default
        TextFeldBox(s, f).Cursor = Cursors.Default
        TextFeldSetzen()
        DatenGeändert = True
        ' Ein neu gesetztes Feld zeigt noch seinen Standard-Text: die Eingabe ersetzt ihn
        If TextFeldText(s, f) = FeldStandartText(s, f) Then TextFeldBox(s, f).SelectAll()
    End Sub

    ' TextBox für TextStimme/TextFeldNummer auf dem Blatt platzieren
    Public Sub TextFeldSetzen()
        If TextStimme >= 1 And TextFeldNummer >= 1 Then TextFeldSetzen(TextStimme, TextFeldNummer)
    End Sub

    ' Ein gesetztes Feld liegt auf dem Formular über panNotenblatt: Lage und Grösse aus mm
    ' (PixelProMillimeter, Scroll-Verschiebung xOffset/yOffset), Schrift in ihrer gedruckten Grösse.
    Private Sub TextFeldSetzen(ByVal s As Short, ByVal f As Short)
        Dim box As TextBox = TextFeldBox(s, f)
        Dim stil As FontStyle = TextFeldStil(s, f)
        Dim pan As Panel = frmZither.panNotenblatt

        ' Punkt -> mm (25.4 / 72) -> Pixel
        box.Font = New Font(SchriftName(s, f), Math.Max(1, SchriftGrösse(s, f) * 25.4F / 72 * PixelProMillimeter), stil, GraphicsUnit.Pixel)
        If TextFeldBelegt(s, f) = 0 Then Exit Sub
        Dim lage As Point = frmZither.PointToClient(pan.PointToScreen(New Point(CInt(TextFeldXPos(s, f) * PixelProMillimeter + xOffset), _
                                                                            CInt(TextFeldYPos(s, f) * PixelProMillimeter - yOffset))))
        box.SetBounds(lage.X, lage.Y, CInt(TextFeldBreite(s, f) * PixelProMillimeter), CInt(TextFeldHöhe(s, f) * PixelProMillimeter))
        If box.Text <> TextFeldText(s, f) Then box.Text = TextFeldText(s, f)
        box.BringToFront()
    End Sub

    ' Schrift-Stil eines Textfelds (Bildschirm und Druck); "Textfeld Kursiv/Fett markieren" Ein: jedes Feld kursiv und fett
    Public Function TextFeldStil(ByVal s As Short, ByVal f As Short) As FontStyle
        Dim stil As FontStyle = FontStyle.Regular
        If SchriftFett(s, f) = 1 Or KursivFettMarkieren = 1 Then stil = stil Or FontStyle.Bold
        If SchriftSchräg(s, f) = 1 Or KursivFettMarkieren = 1 Then stil = stil Or FontStyle.Italic
        Return stil
    End Function

    ' TextBox1..6 in die Ruhe-Position unter dem Blatt
    Public Sub TextfelderRuhePosition()
        Dim s, f As Short
        Dim box As TextBox
        For s = 1 To 2
            For f = 1 To 3
                box = TextFeldBox(s, f)
                ' Lage, Grösse und Schrift aus dem Designer, mit VGFaktor vergrössert
                ZitherVergrösserung.OriginalMassSetzen(box)
                ' Ein leeres Feld zeigt wieder seinen Standard-Text
                If TextFeldBelegt(s, f) = 0 Then box.Text = FeldStandartText(s, f)
            Next
        Next
    End Sub

    ' Gesetzte Textfelder, die (nach neuer Blattgrösse, quer/hoch) über das Blatt hinaus reichen,
    ' an den Blattrand zurück setzen
    Public Sub TextFelderAusserhalb()
        Dim s, f As Short
        Dim breite, x, y As Single

        breite = ZBBlattBreite
        If ZweiBlätter Then breite = TrennLinieX + ZBBlattBreite
        For s = 1 To 2
            For f = 1 To 3
                If TextFeldBelegt(s, f) = 1 Then
                    x = Math.Max(0, Math.Min(TextFeldXPos(s, f), breite - TextFeldBreite(s, f)))
                    y = Math.Max(0, Math.Min(TextFeldYPos(s, f), ZBBlattHöhe - TextFeldHöhe(s, f)))
                    If x <> TextFeldXPos(s, f) Or y <> TextFeldYPos(s, f) Then
                        TextFeldXPos(s, f) = x
                        TextFeldYPos(s, f) = y
                        TextFeldSetzen(s, f)
                    End If
                End If
            Next
        Next
    End Sub
#End Region

#Region "Bildfeld"
    ' Klick auf das Blatt ausserhalb der Stück-Bearbeitung. Ist das Bild gewählt ("BildSuchen"),
    ' kommt seine linke obere Ecke an den Klick (mm ab der linken oberen Blattecke, für ZitherStimme)
    ' und der Kreuz-Cursor auf dem Bild erlaubt das Feinverschieben (picBild_MouseClick); auf dem
    ' Papierkorb wird es gelöscht. Sonst beendet der Klick ein Feinverschieben.
    Public Sub BildFeldBearbeitenClick(ByVal e As MouseEventArgs)
        Dim x, y As Single

        If ZitherBlattAktiv = False Or BildVorhanden = False Then Exit Sub
        If BildBearbeitenAktiv = False Or BildMausStatus <> "BildSuchen" Then
            frmZither.picBild.Cursor = Cursors.Default
            Exit Sub
        End If

        If e.X / VGFaktor > xPosPapierkorb And e.Y / VGFaktor > yPosPapierkorb Then
            x = BildPosGelöscht
            y = BildPosGelöscht
            BildBearbeitenAktiv = False
            BildMausStatus = "Ruhe"
            frmZither.picBild.Cursor = Cursors.Default
            frmZither.picBild.BorderStyle = BorderStyle.None
        Else
            x = (e.X - xOffset) / PixelProMillimeter
            y = (e.Y + yOffset) / PixelProMillimeter
            frmZither.picBild.Cursor = Cursors.Cross
        End If
        If ZitherStimme = 2 Then
            BildXpos2 = x
            BildYpos2 = y
        Else
            BildXpos1 = x
            BildYpos1 = y
        End If
        BildFeldSetzen()
        DatenGeändert = True
    End Sub

    ' picBild an BildXpos/BildYpos der Stimme auf dem Blatt platzieren
    ' Lage in mm ab der linken oberen Blattecke; auf panNotenblatt: x * PixelProMillimeter + xOffset,
    ' y * PixelProMillimeter - yOffset (Scroll-Balken wie in HScrollBar1/VScrollBar1_ValueChanged).
    ' Grösse wie gedruckt: Bildpunkte / dpi * 25.4 mm. Ohne Lage (BildPosAusserhalb) steht das
    ' Bild klein an seinem Platz aus dem Designer, von dort wird es aufs Blatt geholt;
    ' gelöscht (BildPosGelöscht) wird es nicht gezeigt.
    Public Sub BildFeldSetzen()
        Dim xPos, yPos As Single
        Dim dpi As Single

        If BildVorhanden = False Then
            frmZither.picBild.Visible = False
            Exit Sub
        End If

        If ZitherStimme = 2 Then
            xPos = BildXpos2
            yPos = BildYpos2
        Else
            xPos = BildXpos1
            yPos = BildYpos1
        End If

        With frmZither.picBild
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = BildFeld
            If xPos = BildPosGelöscht Or xPos = BildPosAusserhalb Then
                ZitherVergrösserung.OriginalMassSetzen(frmZither.picBild)
                .Visible = ZitherBlattAktiv And xPos = BildPosAusserhalb
            Else
                dpi = BildAuflösung
                If dpi <= 0 Then dpi = 96                  'Auflösung unbekannt
                .SetBounds(CInt(xPos * PixelProMillimeter + xOffset), CInt(yPos * PixelProMillimeter - yOffset), _
                           CInt(BildFeld.Width / dpi * 25.4 * PixelProMillimeter), CInt(BildFeld.Height / dpi * 25.4 * PixelProMillimeter))
                .Visible = ZitherBlattAktiv
            End If
        End With
    End Sub
#End Region

End Module
