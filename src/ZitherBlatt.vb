''' <summary>
''' Zitherblatt: Anordnung und Bildschirm-Zeichnung des Zitherblatts, Raster-Blatt,
''' Einstellungen des Zitherblatts, Instrumente, sowie die Hilfsroutinen, die andere
''' Bereiche mit "ZitherBlatt." aufrufen. Platzhalter: die Logik fehlt noch.
''' </summary>
Module ZitherBlatt

#Region "Zitherblatt anordnen und zeichnen"
    ' ----- BlattDaten(p, Spalte): eine Zeile je Element, p = pBlattDatenMin..pBlattDatenMax -----
    '  1 Art: 1 Note, 2 Pause, 3 Akkord, 4 Taktstrich, 5 Wiederholung Anfang, 6 Wiederholung Ende,
    '         7 Teil, 8 Schluss-Linie, 9 Akkord-Schlag (Akkord wiederholt); 0 = leer
    '  2 x (mm ab linkem Blattrand): Note auf ihrer Saite, Pause bei der Note davor,
    '    Akkord und Schlag bei der Note danach; Linien 0
    '  3 Saite der Note (sonst 0)
    '  4 Notenwert (2..32) bei Note und Pause, Akkord-Code (65..82), Teil-Nummer 1..4
    '  5 Stimme (ZitherStimme)
    '  6 y (mm über dem unteren Blattrand): die Stimme beginnt bei ZBUntererRand und läuft nach oben
    '  7 Note: Durchmesser (mm); Akkord und Schlag: 1 = Moll
    '  8 Zeile in NotenBild
    '  9 Note: Ton der Saite (wie NotenBild Spalte 8); Akkord und Schlag: Ziffer am Instrument (0 = keine)
    ' 10 Block: 1 ab Zeile 1, 2 ab pBlattDatenMitte + 2
    ' Die Referenz-Saite trägt den tiefsten Ton des Blatts (BezugTon); alle Töne werden um
    ' ZitherTöne(ReferenzSaite) - BezugTon verschoben.
    Private BezugTon As Integer
    Private ErsterBlockTöne As New List(Of Integer)
    Private GrafikLäuft As Boolean
    ' Grundton (Halbton über c) der Akkord-Codes 65..72 = A, B, C, D, E, F, G, H
    Private ReadOnly AkkordGrundton() As Integer = {9, 10, 0, 2, 4, 5, 7, 11}
    ' Akkord-Ziffern am Instrument: Grundton je Ziffer 1.. (Quintenzirkel ab C)
    Private ReadOnly AkkordReihe() As Integer = {0, 7, 5, 2, 9, 4, 11, 6, 1}

    ' Stimme ZitherStimme im Durchgang ZitherBlattDurchgang in BlattDaten(pBlattDatenMin..) anordnen
    ' Durchgang 1 wählt die Referenz-Saite (und prüft den Tonumfang), beide Durchgänge legen die Zeilen an.
    Public Sub ZitherBlattZeichnen()
        Dim k, i, p, q, block, saite, ton, wert, dauer As Integer
        Dim töne As New List(Of Integer)
        Dim alle As List(Of Integer)
        Dim y, yStart, abstand, höhe, taktPos As Single
        Dim letzteNoteX, letzteNoteZeile As Integer
        Dim letzteNoteY As Single
        Dim akkordAktuell, akkordMoll As Integer
        Dim schlagY As Single = -1
        Dim akkordY As Single = -1
        Dim verschiebungAlt As Integer

        Abbruch = False
        If ZitherBlattDurchgang = 1 Then
            KonstantenZitherBlatt()
            AbschneidMasseBerechnen()
            ' Aus einer anderen Ansicht: die Steuerelemente zeigen die Werte des Stücks
            If Not ZitherBlattAktiv Then ZitherBlattEinstellungenSetzen()
        End If
        block = If(pBlattDatenMin > 1, 2, 1)
        ' Klingende Tonhöhe: Vorzeichen und die '8' (eine Oktave tiefer) wie beim Hören
        VorzeichenLogik()
        OktaveMidiKorrigieren()

        For k = 1 To pNotenBildMax
            i = Sort(k)
            If NotenBild(i, 1) > 0 And NotenBild(i, 5) <> 0 And NotenBild(i, 9) = ZitherStimme Then töne.Add(NotenBild(i, 8))
        Next
        If töne.Count = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Stimme hat keine Noten !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zitherblatt-Meldung"))
            Abbruch = True
            Exit Sub
        End If

        ' ----- Durchgang 1: Referenz-Saite wählen -----
        If ZitherBlattDurchgang = 1 Then
            verschiebungAlt = ZitherTöne(ReferenzSaite) - BezugTon
            If block = 1 Then
                ErsterBlockTöne = töne
                alle = töne
                If Not ZitherBlattDurchgang56Aktiv Then BezugTon = töne.Min()
            Else
                alle = New List(Of Integer)(ErsterBlockTöne)
                alle.AddRange(töne)
                BezugTon = Math.Min(BezugTon, töne.Min())
            End If
            saite = 0
            If ReferenzSaiteWahl > 0 Then
                If Passt(alle, ReferenzSaiteWahl) Then saite = ReferenzSaiteWahl
            End If
            ' Automatisch, oder die gewählte Saite passt nicht: dann wird die gefundene gewählt
            ' (der Aufrufer zeichnet bei einer anderen Wahl beide Blöcke neu)
            If saite = 0 And ZitherBlattDurchgang56Aktiv And ReferenzSaiteWahl = 0 Then
                If Passt(alle, ReferenzSaite) Then saite = ReferenzSaite
            End If
            If saite = 0 And Not ZitherBlattDurchgang56Aktiv Then
                saite = SaiteWählen(alle)
                ' Wahl nur 1..9 (hscReferenzSaite), sonst wieder automatisch
                If saite > 0 And ReferenzSaiteWahl > 0 Then ReferenzSaiteWahl = If(saite <= 9, saite, 0)
            End If
            If saite = 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Die Stimme passt nicht auf das Instrument !") & vbNewLine & _
                       NotenName(alle.Min(), 4) & " ... " & NotenName(alle.Max(), 4) & "  -->  " & _
                       InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer) & ": " & _
                       NotenName(ZitherTöne(1), 4) & " ... " & NotenName(ZitherTöne(SaitenAnzahl), 4), _
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zitherblatt-Meldung"))
                Abbruch = True
                Exit Sub
            End If
            ReferenzSaite = saite
            ReferenzSaiteBerechnet = saite
            ' Tiefere Töne im zweiten Block verschieben auch den schon angelegten ersten Block
            If block = 2 And ZitherTöne(saite) - BezugTon <> verschiebungAlt Then
                For p = 1 To pBlattDatenMin - 2
                    If BlattDaten(p, 1) = 1 Then
                        ton = BlattDaten(p, 9) - verschiebungAlt + ZitherTöne(saite) - BezugTon
                        BlattDaten(p, 3) = SaiteVonTon(ton)
                        BlattDaten(p, 2) = SaiteX(BlattDaten(p, 3))
                        BlattDaten(p, 9) = ton
                    End If
                Next
                AnhängselSetzen(1, pBlattDatenMin - 2)
            End If
        End If

        ' ----- Zeilen anlegen -----
        If ZitherStimme = 2 Then
            abstand = ZBNotenAbstand2
            höhe = ZBNotenHöhe2
        Else
            abstand = ZBNotenAbstand1
            höhe = ZBNotenHöhe1
        End If
        yStart = ZBUntererRand
        ' Stimme1 + Stimme2: die zweite Stimme folgt nach der ersten; sonst laufen beide Blöcke nebeneinander
        If block = 2 And ZitherBeideStimmen = "ja" Then
            yStart = BlattDaten(pBlattDatenMin - 2, 6) + AbstandStimme1Stimme2
            BeideStimmenyMitte = yStart
        End If
        For p = Math.Max(1, pBlattDatenMin - 1) To Math.Min(UBound(BlattDaten, 1), pBlattDatenMin + 2 * pNotenBildMax + 3)
            For k = 1 To 10
                BlattDaten(p, k) = 0
            Next
        Next

        p = pBlattDatenMin - 1
        y = yStart
        taktPos = 0
        schlagY = y
        letzteNoteZeile = -1
        For k = 1 To pNotenBildMax
            i = Sort(k)
            If NotenBild(i, 1) < 1 Then Continue For
            wert = NotenBild(i, 4)
            If NotenBild(i, 5) <> 0 Or (wert >= 2 And wert <= 32) Then
                ' Note oder Pause (Pausen gelten für beide Stimmen)
                If NotenBild(i, 5) <> 0 And NotenBild(i, 9) <> ZitherStimme Then Continue For
                dauer = wert
                If NotenBildTriolen(i, 1) > 0 Then dauer = NotenBildTriolen(i, 2)
                ' Akkord-Schlag: auf Schlag 1 (und 3) wird der laufende Akkord wiederholt
                If schlagY = y And akkordAktuell > 0 And akkordY <> y Then
                    If NotenBild(i, 5) <> 0 Or AkkordBeiPausen = 1 Then
                        p = p + 1
                        ZeileSetzen(p, 9, 0, akkordAktuell, y, akkordMoll, i, block)
                    End If
                End If
                p = p + 1
                If NotenBild(i, 5) <> 0 Then
                    ton = NotenBild(i, 8) + ZitherTöne(ReferenzSaite) - BezugTon
                    saite = SaiteVonTon(ton)
                    ZeileSetzen(p, 1, saite, wert, y, höhe, i, block)
                    BlattDaten(p, 9) = ton
                    letzteNoteY = y
                    letzteNoteX = NotenBild(i, 2)
                    letzteNoteZeile = NotenBild(i, 1)
                Else
                    ZeileSetzen(p, 2, 0, wert, y, 0, i, block)
                End If
                y = y + abstand * dauer / 8
                taktPos = taktPos + dauer
                If SchlagWahl = 3 And Taktart(NotenBild(i, 1)) = 44 And taktPos = 16 Then schlagY = y
            Else
                Select Case wert
                    Case 65 To 72, 75 To 82
                        ' Akkord: bei der Note, unter der er steht (gleiche Zeile, höchstens ein Raster weiter)
                        akkordY = y
                        If NotenBild(i, 1) = letzteNoteZeile And NotenBild(i, 2) - letzteNoteX <= xRaster Then akkordY = letzteNoteY
                        ' Moll-Zeichen (109) neben dem Akkord in derselben Zeile
                        akkordMoll = 0
                        For q = Math.Max(1, k - 4) To Math.Min(pNotenBildMax, k + 4)
                            If NotenBild(Sort(q), 4) = 109 And NotenBild(Sort(q), 5) = 0 And NotenBild(Sort(q), 1) = NotenBild(i, 1) And Math.Abs(NotenBild(Sort(q), 2) - NotenBild(i, 2)) <= 2 * xRaster Then akkordMoll = 1
                        Next
                        akkordAktuell = wert
                        p = p + 1
                        ZeileSetzen(p, 3, 0, wert, akkordY, akkordMoll, i, block)
                    Case 103
                        p = p + 1
                        ZeileSetzen(p, 4, 0, 0, y, 0, i, block)
                        taktPos = 0
                        If SchlagWahl = 1 Or SchlagWahl = 3 Then schlagY = y
                    Case 104, 105
                        p = p + 1
                        ZeileSetzen(p, wert - 99, 0, 0, y, 0, i, block)
                    Case 111 To 114
                        p = p + 1
                        ZeileSetzen(p, 7, 0, wert - 110, y, 0, i, block)
                End Select
            End If
        Next
        p = p + 1
        ZeileSetzen(p, 8, 0, 0, y, 0, 0, block)
        pBlattDatenMax = p

        ' Akkorde auf einer Pause nur mit "Akkorde bei Pausen"
        If AkkordBeiPausen = 0 Then
            For p = pBlattDatenMin To pBlattDatenMax
                If BlattDaten(p, 1) = 3 Then
                    For k = p + 1 To pBlattDatenMax
                        If BlattDaten(k, 1) = 1 Or BlattDaten(k, 1) = 2 Then
                            If BlattDaten(k, 1) = 2 And BlattDaten(k, 6) = BlattDaten(p, 6) Then BlattDaten(p, 1) = 0
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
        AnhängselSetzen(pBlattDatenMin, pBlattDatenMax)

        TitelTexteSetzen()
    End Sub

    Private Sub ZeileSetzen(ByVal p As Integer, ByVal art As Integer, ByVal saite As Integer, ByVal wert As Integer, _
                            ByVal y As Single, ByVal spalte7 As Single, ByVal eintrag As Integer, ByVal block As Integer)
        BlattDaten(p, 1) = art
        BlattDaten(p, 2) = If(saite > 0, SaiteX(saite), 0)
        BlattDaten(p, 3) = saite
        BlattDaten(p, 4) = wert
        BlattDaten(p, 5) = ZitherStimme
        BlattDaten(p, 6) = y
        BlattDaten(p, 7) = spalte7
        BlattDaten(p, 8) = eintrag
        BlattDaten(p, 9) = If(art = 3 Or art = 9, AkkordZiffer(wert), 0)
        BlattDaten(p, 10) = block
    End Sub

    ' Pausen an die Saite der Note davor, Akkorde an die der Note danach
    Private Sub AnhängselSetzen(ByVal pMin As Integer, ByVal pMax As Integer)
        Dim p, q As Integer
        Dim x As Single
        For p = pMin To pMax
            Select Case BlattDaten(p, 1)
                Case 2
                    x = 0
                    For q = p - 1 To pMin Step -1
                        If BlattDaten(q, 1) = 1 Then x = BlattDaten(q, 2) : Exit For
                    Next
                    If x = 0 Then x = SaiteX(1)
                    BlattDaten(p, 2) = x
                Case 3, 9
                    x = 0
                    For q = p + 1 To pMax
                        If BlattDaten(q, 1) = 1 Then x = BlattDaten(q, 2) : Exit For
                    Next
                    If x = 0 Then
                        For q = p - 1 To pMin Step -1
                            If BlattDaten(q, 1) = 1 Then x = BlattDaten(q, 2) : Exit For
                        Next
                    End If
                    BlattDaten(p, 2) = x
            End Select
        Next
    End Sub

    ' x (mm) einer Saite
    Public Function SaiteX(ByVal saite As Single) As Single
        Return ZBLinkerRand + (saite - 1) * SaitenAbstand
    End Function

    ' Melodie-Saite mit diesem Ton (0 = keine)
    Private Function SaiteVonTon(ByVal ton As Integer) As Integer
        Dim k As Integer
        For k = 1 To SaitenAnzahl
            If ZitherTöne(k) = ton Then Return k
        Next
        Return 0
    End Function

    ' Liegen alle Töne auf Saiten, wenn der tiefste Ton (BezugTon) auf Saite saite liegt?
    Private Function Passt(ByVal töne As List(Of Integer), ByVal saite As Integer) As Boolean
        If saite < 1 Or saite > SaitenAnzahl Then Return False
        For Each ton As Integer In töne
            If SaiteVonTon(ton + ZitherTöne(saite) - BezugTon) = 0 Then Return False
        Next
        Return True
    End Function

    ' Automatische Referenz-Saite: die mit der kleinsten Verschiebung, auf die alles passt
    Private Function SaiteWählen(ByVal töne As List(Of Integer)) As Integer
        Dim k, beste As Integer
        Dim besteVerschiebung As Integer = Integer.MaxValue
        For k = 1 To SaitenAnzahl
            If Passt(töne, k) And Math.Abs(ZitherTöne(k) - BezugTon) < besteVerschiebung Then
                beste = k
                besteVerschiebung = Math.Abs(ZitherTöne(k) - BezugTon)
            End If
        Next
        Return beste
    End Function

    ' Ziffer des Akkords am Instrument (Dur und Moll gleich), 0 = nicht vorhanden
    Private Function AkkordZiffer(ByVal code As Integer) As Integer
        Dim n As Integer
        Dim grund As Integer = AkkordGrundtonVon(code)
        For n = 0 To Math.Min(CInt(Math.Floor(AnzahlAkkorde(InstrumentNummer))), AkkordReihe.Length) - 1
            If AkkordReihe(n) = grund Then Return n + 1
        Next
        Return 0
    End Function

    ' Halbton über c des Akkord-Codes; 75..82 einen Halbton verschoben (in b-Tonarten tiefer)
    Private Function AkkordGrundtonVon(ByVal code As Integer) As Integer
        If code >= 75 Then
            If Tonart(1) < 0 Then Return (AkkordGrundton(code - 75) + 11) Mod 12
            Return (AkkordGrundton(code - 75) + 1) Mod 12
        End If
        Return AkkordGrundton(code - 65)
    End Function

    ' Akkord-Text nach AkkordWahl: 1 Ziffern für Dur, 2 Buchstaben, 3 Ziffern immer, 4 Buchstaben neu (international)
    Public Function AkkordText(ByVal code As Integer, ByVal moll As Boolean, ByVal ziffer As Integer) As String
        Dim deutsch() As String = {"C", "Cis", "D", "Es", "E", "F", "Fis", "G", "As", "A", "B", "H"}
        Dim neu() As String = {"C", "C#", "D", "Eb", "E", "F", "F#", "G", "Ab", "A", "Bb", "B"}
        Dim grund As Integer = AkkordGrundtonVon(code)
        Dim s As String
        If ziffer > 0 And (AkkordWahl = 3 Or (AkkordWahl = 1 And Not moll)) Then
            s = CStr(ziffer)
            If moll Then s = s & If(AkkordMollX = 1, "x", "m")
            Return s
        End If
        If AkkordWahl = 4 Then
            s = neu(grund)
            If moll Then s = s & If(AkkordMollX = 1, "x", "m")
        Else
            s = deutsch(grund)
            If Tonart(1) < 0 And grund = 1 Then s = "Des"
            If Tonart(1) < 0 And grund = 6 Then s = "Ges"
            If Tonart(1) >= 0 And grund = 3 Then s = "Dis"
            If Tonart(1) >= 0 And grund = 8 Then s = "Gis"
            If moll Then s = If(AkkordMollX = 1, s & "x", LCase(s))
        End If
        Return s
    End Function

    ' Tonart, Taktart und Akkord-Anzeige für den Titel
    Private Sub TitelTexteSetzen()
        Dim dur() As String = {"As-Dur", "Es-Dur", "B-Dur", "F-Dur", "C-Dur", "G-Dur", "D-Dur", "A-Dur", "E-Dur"}
        Dim art() As String = {"keine Akkorde", "Akkord-Ziffern (Dur)", "Akkord-Buchstaben", "Akkord-Ziffern", "Akkord-Buchstaben neu"}
        If Tonart(1) >= -4 And Tonart(1) <= 4 Then TonartText = frmZitherSprache.UebersetzenWort(dur(Tonart(1) + 4))
        If Taktart(1) = 11 Then
            TaktartText = frmZitherSprache.UebersetzenWort("Offen")
        Else
            TaktartText = CStr(Taktart(1) \ 10) & "/" & CStr(Taktart(1) Mod 10)
        End If
        If AkkordWahl >= 0 And AkkordWahl <= 4 Then AkkordeUmschaltText = frmZitherSprache.UebersetzenWort(art(AkkordWahl))
    End Sub


    ' Globale Werte in die Steuerelemente von gbxZitherblatt übertragen
    ' (Umkehrung der Handler in frmZither.Ereignisse/Menüs/TextHörenHilfe/StückListeInstrumente; nur bei ZitherBlattAktiv = False aufrufen,
    ' dann setzen die CheckedChanged-Handler weder Werte noch DatenGeändert)
    Public Sub ZitherBlattEinstellungenSetzen()
        With frmZither
            ' Rand (mm): Wert = Minimum + Maximum - Einstellung
            .vscLinkerRand.Value = BalkenWert(.vscLinkerRand, .vscLinkerRand.Minimum + .vscLinkerRand.Maximum - ZBLinkerRand)
            .lblLinkerRand.Text = CStr(ZBLinkerRand)
            .vscUntererRand.Value = BalkenWert(.vscUntererRand, .vscUntererRand.Minimum + .vscUntererRand.Maximum - ZBUntererRand)
            .lblUntererRand.Text = CStr(ZBUntererRand)

            ' Notenabstand und Notenhöhe (mm) in Zehnteln
            .vscNotenAbstand1.Value = BalkenWert(.vscNotenAbstand1, .vscNotenAbstand1.Minimum + .vscNotenAbstand1.Maximum - CInt(ZBNotenAbstand1 * 10))
            .lblNotenAbstand1.Text = Format(ZBNotenAbstand1, "0.0")
            .vscNotenAbstand2.Value = BalkenWert(.vscNotenAbstand2, .vscNotenAbstand2.Minimum + .vscNotenAbstand2.Maximum - CInt(ZBNotenAbstand2 * 10))
            .lblNotenAbstand2.Text = Format(ZBNotenAbstand2, "0.0")
            .vscNotenHöhe1.Value = BalkenWert(.vscNotenHöhe1, .vscNotenHöhe1.Minimum + .vscNotenHöhe1.Maximum - CInt(ZBNotenHöhe1 * 10))
            .lblNotenHöhe1.Text = Format(ZBNotenHöhe1, "0.0")
            .vscNotenHöhe2.Value = BalkenWert(.vscNotenHöhe2, .vscNotenHöhe2.Minimum + .vscNotenHöhe2.Maximum - CInt(ZBNotenHöhe2 * 10))
            .lblNotenHöhe2.Text = Format(ZBNotenHöhe2, "0.0")

            ' Instrument: Wert = Maximum + 1 - InstrumentNummer
            .vscInstrument.Value = BalkenWert(.vscInstrument, .vscInstrument.Maximum + 1 - InstrumentNummer)
            If InstrumentNummerVorhanden(InstrumentNummer) > 0 Then
                .lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & InstrumentNameZeile1(InstrumentNummer) & _
                                      vbNewLine & InstrumentNameZeile2(InstrumentNummer)
            Else
                .lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & frmZitherSprache.UebersetzenWort("Instrument") & vbNewLine & _
                                      frmZitherSprache.UebersetzenWort("fehlt !")
            End If

            ' Referenz-Saite (0 = automatisch)
            .hscReferenzSaite.Value = BalkenWert(.hscReferenzSaite, ReferenzSaiteWahl)
            If ReferenzSaiteWahl > 0 Then
                If Sprache = "D" Then
                    .lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 4)
                Else
                    .lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 5)
                End If
            Else
                .lblReferenzSaite.Text = "Aut"
            End If

            ' Akkorde grösser
            .hscAkkordGrösser.Value = BalkenWert(.hscAkkordGrösser, AkkordGrösser)
            .lblAkkordGrösserWert.Text = CStr(AkkordGrösser)

            .chkQuerformat.Checked = ZeichnenQuer

            ' AkkordBeiPausen: 0 aus, 1 mit Schlag 1, 2 ohne
            .chkAkkordeBeiPausen.Checked = (AkkordBeiPausen > 0)
            .chkAkkordeBeiPausenSchlag1.Checked = (AkkordBeiPausen = 1)

            ' SchlagWahl: 1 nur erster Schlag, 3 Schlag 1 und 3, 2 keines
            .chkNurErsterSchlag.Checked = (SchlagWahl = 1)
            .chkSchlag13.Checked = (SchlagWahl = 3)

            .chkAkkordeMollX.Checked = (AkkordMollX = 1)

            ' AkkordWahl 0..4
            .optKeineAkkorde.Checked = (AkkordWahl = 0)
            .optZiffernDur.Checked = (AkkordWahl = 1)
            .optBuchstaben.Checked = (AkkordWahl = 2)
            .optZiffernImmer.Checked = (AkkordWahl = 3)
            .optBuchstabenNeu.Checked = (AkkordWahl = 4)

            .chkLinieAuf.Checked = (KorrekturLinieAufAktiv = 1)

            ' AbwechselndeNotenFarbenAktiv: Bit 1 Korrektur-Farben, Bit 2 Linien schwarz
            .chkKorrekturFarben.Checked = ((AbwechselndeNotenFarbenAktiv And 1) <> 0)
            .chkLinienSchwarz.Checked = ((AbwechselndeNotenFarbenAktiv And 2) <> 0)

            .chkTextMitRahmen.Checked = (TextMitRahmen = 1)
        End With
    End Sub

    ' Scroll-Wert innerhalb Minimum..Maximum des Balkens halten
    Private Function BalkenWert(ByVal balken As ScrollBar, ByVal wert As Integer) As Integer
        If wert < balken.Minimum Then Return balken.Minimum
        If wert > balken.Maximum Then Return balken.Maximum
        Return wert
    End Function

    ' Massstab der Zeichnung: Pixel je mm, Verschiebung in Pixel, dünnste Linie
    ' (Bildschirm: PixelProMillimeter, xOffset/-yOffset, 1 Pixel)
    Private mmFaktor As Single
    Private x0, y0 As Single
    Private minStrich As Single
    Private Druck As Boolean                        ' für den Drucker: siehe ZitherBlattMalen

    ' x (mm ab linkem Blattrand) und y (mm über dem unteren Blattrand) -> Pixel
    Private Function SX(ByVal x As Single) As Single
        Return x * mmFaktor + x0
    End Function
    Private Function SY(ByVal y As Single) As Single
        Return (ZBBlattHöhe - y) * mmFaktor + y0
    End Function

    ' Stift mit Breite in mm
    Private Function StiftMm(ByVal farbe As Color, ByVal mm As Single) As Pen
        Return New Pen(DF(farbe), Math.Max(minStrich, mm * mmFaktor))
    End Function

    ' Druck schwarz-weiss (DruckenFarbig aus): bunte Farben schwarz, Grautöne bleiben
    Private Function DF(ByVal farbe As Color) As Color
        If Not Druck Or DruckenFarbig Or farbe.GetSaturation() = 0 Then Return farbe
        Return Color.Black
    End Function

    ' Feine Linie: auf dem Bildschirm mm, gedruckt 0.25 mm
    Private Function Fein(ByVal mm As Single) As Single
        Return If(Druck, 0.25F, mm)
    End Function

    ' Schrift mit Höhe in mm
    Private Function SchriftMm(ByVal mm As Single, Optional ByVal stil As FontStyle = FontStyle.Regular) As Font
        Return New Font("Arial", mm * mmFaktor, stil, GraphicsUnit.Pixel)
    End Function

    ' Bereich der Scroll-Balken für ein Blatt von breite x höhe mm (Wert 2 bzw. GrafikHScrollNull = ohne Verschiebung)
    Private Sub BalkenSetzen(ByVal breite As Single, ByVal höhe As Single)
        Dim n As Integer
        With frmZither
            n = 2 + CInt(Math.Ceiling((höhe * PixelProMillimeter - .panNotenblatt.Height) / GrafikScrollInkrement))
            .VScrollBar1.Maximum = Math.Max(n, 3)
            n = GrafikHScrollNull + CInt(Math.Ceiling((breite * PixelProMillimeter - .panNotenblatt.Width) / GrafikScrollInkrement))
            .HScrollBar1.Maximum = Math.Max(n, GrafikHScrollNull + 1)
        End With
    End Sub

    ' BlattDaten auf panNotenblatt zeichnen (neu = True: auch Scroll-Balken, Textfelder und Bild neu setzen)
    Public Sub ZitherGrafikZeichnen(ByVal neu As Boolean)
        Dim g As Graphics
        Dim breite As Single

        If GrafikLäuft Then Exit Sub
        GrafikLäuft = True
        ' Aus einer anderen Ansicht: das Blatt zeigt unten den Anfang der Stimme
        Dim ansichtNeu As Boolean = NotenBlattAktiv Or RasterBlattAktiv
        NotenBlattAktiv = False
        RasterBlattAktiv = False
        StatusStückBearbeiten = False
        breite = ZBBlattBreite
        If ZweiBlätter Then breite = TrennLinieX + ZBBlattBreite
        If neu Then BalkenSetzen(breite, ZBBlattHöhe)
        If neu And ansichtNeu Then
            frmZither.VScrollBar1.Value = frmZither.VScrollBar1.Maximum
            yOffset = (frmZither.VScrollBar1.Value - 2) * GrafikScrollInkrement - yOffsetQuer
        End If

        g = frmZither.panNotenblatt.CreateGraphics()
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.Clear(Color.LightGray)
        mmFaktor = PixelProMillimeter
        x0 = xOffset
        y0 = -yOffset
        minStrich = 1

        ' ----- Papier (zwei Blätter: das zweite beginnt an der Trennlinie) -----
        g.FillRectangle(Brushes.White, SX(0), SY(ZBBlattHöhe), ZBBlattBreite * mmFaktor, ZBBlattHöhe * mmFaktor)
        g.DrawRectangle(Pens.DimGray, SX(0), SY(ZBBlattHöhe), ZBBlattBreite * mmFaktor, ZBBlattHöhe * mmFaktor)
        If ZweiBlätter Then
            g.FillRectangle(Brushes.White, SX(TrennLinieX), SY(ZBBlattHöhe), ZBBlattBreite * mmFaktor, ZBBlattHöhe * mmFaktor)
            g.DrawRectangle(Pens.DimGray, SX(TrennLinieX), SY(ZBBlattHöhe), ZBBlattBreite * mmFaktor, ZBBlattHöhe * mmFaktor)
            g.DrawLine(New Pen(TrennlinienFarbe, 1), SX(TrennLinieX), SY(ZBBlattHöhe), SX(TrennLinieX), SY(0))
            frmZither.lblTrennLinie.Left = CInt(SX(TrennLinieX)) - frmZither.lblTrennLinie.Width \ 2
        End If
        ZitherBlattMalen(g)
        g.Dispose()

        If neu Then
            ' Textfelder und Bild mit dem Blatt verschieben
            Dim stimmeSave As Short = TextStimme
            Dim feldSave As Short = TextFeldNummer
            For TextStimme = 1 To 2
                For TextFeldNummer = 1 To 3
                    If TextFeldBelegt(TextStimme, TextFeldNummer) = 1 Then TextFeldSetzen()
                Next
            Next
            TextStimme = stimmeSave
            TextFeldNummer = feldSave
            BildFeldSetzen()
        End If
        GrafikLäuft = False
    End Sub

    ' Inhalt des Zitherblatts (BlattDaten, Marken, Linien) auf g zeichnen, für Bildschirm und Drucker:
    ' faktor = Pixel von g je mm, dx/dy = Lage der linken oberen Blattecke in Pixel, dünnste Linie
    ' in Pixel. g in Pixel (PageUnit = Pixel), denn libgdiplus setzt Text auf Millimeter-Seiten falsch.
    ' fürDrucker (ZitherblattDrucken): schwarz-weiss nach DruckenFarbig, feine Linien 0.25 mm, Pfeile als Dreiecke (Mono)
    Public Sub ZitherBlattMalen(ByVal g As Graphics, ByVal faktor As Single, ByVal dx As Single, ByVal dy As Single, ByVal dünnsteLinie As Single, Optional ByVal fürDrucker As Boolean = False)
        mmFaktor = faktor
        x0 = dx
        y0 = dy
        minStrich = dünnsteLinie
        Druck = fürDrucker
        ZitherBlattMalen(g)
        Druck = False
    End Sub

    Private Sub ZitherBlattMalen(ByVal g As Graphics)
        Dim p, q, k, n As Integer
        Dim x, y, d, x1, y1 As Single
        Dim farbe As Color
        Dim farben() As Color = {Color.Black, Color.Red, Color.Green}
        Dim pMax As Integer = pBlattDatenMax
        Dim strich As Single = ZitherLinienBreite
        Dim s As String
        Dim fmt As New StringFormat()
        ' ----- Saitenjustierung: Marken oben und unten an jeder Saite, die Referenz-Saite länger -----
        For k = 1 To SaitenAnzahl
            x = SaiteX(k)
            d = If(k = ReferenzSaite, 8, 4)
            g.DrawLine(StiftMm(If(k = ReferenzSaite, Color.Red, Color.Gray), Fein(0.2F)), SX(x), SY(ZBBlattHöhe), SX(x), SY(ZBBlattHöhe - d))
            g.DrawLine(StiftMm(If(k = ReferenzSaite, Color.Red, Color.Gray), Fein(0.2F)), SX(x), SY(0), SX(x), SY(d))
            If SaitenBezeichnungEin = 1 Then
                If Sprache = "D" Then s = NotenName(ZitherTöne(k), 4) Else s = NotenName(ZitherTöne(k), 5)
                fmt.Alignment = StringAlignment.Center
                g.DrawString(s, SchriftMm(2), Brushes.DimGray, SX(x), SY(ZBBlattHöhe - d - 0.5), fmt)
            End If
        Next
        ' Dreiecksposition: Dreieck am linken Rand auf der Höhe des Anfangs (unterer Rand)
        g.FillPolygon(Brushes.Black, New PointF() {New PointF(SX(0), SY(ZBUntererRand + 2)), New PointF(SX(0), SY(ZBUntererRand - 2)), New PointF(SX(3), SY(ZBUntererRand))})
        ' Abschneid-Dreieck bei den Akkord-Saiten
        If AnzahlAkkorde(InstrumentNummer) > 0 Then
            Dim penSchnitt As Pen = StiftMm(Color.DimGray, Fein(0.3F))
            penSchnitt.DashStyle = Drawing2D.DashStyle.Dash
            For k = 1 To 2
                g.DrawLine(penSchnitt, SX(AbschneidX(k)), SY(ZBBlattHöhe - AbschneidY(k)), SX(AbschneidX(k + 1)), SY(ZBBlattHöhe - AbschneidY(k + 1)))
            Next
        End If

        ' ----- Korrekturen, nur gezeichnet und gedruckt (BlattDaten bleiben): yK(p) = gezeichnete Lage der Zeile p -----
        ' Linie auf: die Stimme läuft auf dem Blatt aufwärts; jede Verbindungslinie steigt mindestens um 20 % ihrer Breite
        ' quer zu den Saiten, mit "Linie auf steil" (KorrekturLinieAufAktiv) um 50 %. Wäre sie flacher, rücken die Note und
        ' alles danach höher (bei Stimme1 + Stimme2 auch die zweite Stimme, die darüber liegt).
        ' Schräger Blick (gewählte Lesart): der Spieler sitzt am unteren Blattrand und sieht das Blatt unter den Saiten schräg;
        ' was weiter weg liegt, sieht er weiter oben. Jede Lage über dem unteren Blattrand wird darum um
        ' KorrekturSchrägerBlickProzent % länger (y * (1 + Prozent / 100)); quer zu den Saiten bleibt alles.
        Dim yK(UBound(BlattDaten, 1)) As Single
        Dim versatz As Single = 0
        Dim steil As Single = If(KorrekturLinieAufAktiv = 1, 0.5F, 0.2F)
        Dim schräg As Single = If(KorrekturSchrägerBlickAktiv = 1, 1 + KorrekturSchrägerBlickProzent / 100, 1)
        q = 0
        For p = 1 To pMax
            If BlattDaten(p, 10) = 2 And BlattDaten(p - 1, 10) <> 2 And ZitherBeideStimmen <> "ja" Then versatz = 0
            If BlattDaten(p, 1) = 1 Then
                If q > 0 Then versatz = versatz + Math.Max(0, steil * Math.Abs(BlattDaten(p, 2) - BlattDaten(q, 2)) - (BlattDaten(p, 6) - BlattDaten(q, 6)))
                ' was vor der Note auf ihrer Höhe eingetragen ist (Akkord, Taktstrich), rückt mit ihr
                For k = p - 1 To q + 1 Step -1
                    If BlattDaten(k, 6) = BlattDaten(p, 6) Then yK(k) = (BlattDaten(k, 6) + versatz) * schräg
                Next
                q = p
            End If
            If BlattDaten(p, 1) = 8 Then q = 0
            yK(p) = (BlattDaten(p, 6) + versatz) * schräg
        Next

        ' Breite der Noten über alle Saiten eines Blocks (für Linien quer)
        Dim xLinks As Single = SaiteX(1) - 3
        Dim xRechts As Single = SaiteX(SaitenAnzahl) + 3
        If ZitherBeideStimmen = "ja" And pBlattDatenMitte > 0 And pBlattDatenMax > pBlattDatenMitte Then
            Dim penMitte As Pen = StiftMm(Color.Gray, Fein(0.3F))
            penMitte.DashStyle = Drawing2D.DashStyle.DashDot
            g.DrawLine(penMitte, SX(xLinks), SY((yK(pBlattDatenMitte) + yK(pBlattDatenMitte + 2)) / 2), SX(xRechts), SY((yK(pBlattDatenMitte) + yK(pBlattDatenMitte + 2)) / 2))
        End If

        ' ----- Linien quer: Takt-Markierung, Wiederholung, Teil, Schluss -----
        Dim wiederholAnfangY As Single = -1
        For p = 1 To pMax
            y = yK(p)
            Select Case BlattDaten(p, 1)
                Case 4
                    If ZitherMarkierungAktiv > 0 Then
                        g.DrawLine(StiftMm(If(ZitherMarkierungAktiv = 2, Color.DarkGray, Color.Gainsboro), If(ZitherMarkierungAktiv = 2, 0.5F, Fein(0.2F))), SX(xLinks), SY(y), SX(xRechts), SY(y))
                    End If
                Case 5, 6
                    If BlattDaten(p, 1) = 5 Then wiederholAnfangY = y
                    If ZitherWiederholLinieAktiv <> 0 Then
                        Dim penW As Pen = StiftMm(Color.DarkGreen, strich)
                        penW.DashStyle = Drawing2D.DashStyle.Dash
                        g.DrawLine(penW, SX(xLinks), SY(y), SX(xRechts), SY(y))
                        y1 = If(BlattDaten(p, 1) = 5, y + 1.5, y - 1.5)
                        g.FillEllipse(New SolidBrush(DF(Color.DarkGreen)), SX(xLinks - 0.5F), SY(y1 + 0.5F), mmFaktor, mmFaktor)
                        g.FillEllipse(New SolidBrush(DF(Color.DarkGreen)), SX(xRechts - 0.5F), SY(y1 + 0.5F), mmFaktor, mmFaktor)
                    End If
                    ' Pfeil am linken Rand zurück zum Anfang der Wiederholung
                    If BlattDaten(p, 1) = 6 And PfeileEin <> 0 Then
                        y1 = If(wiederholAnfangY >= 0, wiederholAnfangY, yK(1))
                        PfeilZeichnen(g, StiftMm(Color.DarkGreen, strich), xLinks - 2, y, xLinks - 2, y1)
                    End If
                Case 7
                    If ZitherTeilLinieAktiv <> 0 Then
                        g.DrawLine(StiftMm(Color.SteelBlue, strich), SX(xLinks), SY(y), SX(xRechts), SY(y))
                    End If
                    s = If(TeilBezeichnungArt = 1, Chr(64 + CInt(BlattDaten(p, 4))), CStr(BlattDaten(p, 4)))
                    g.DrawString(s, SchriftMm(4, FontStyle.Bold), New SolidBrush(DF(Color.SteelBlue)), SX(xRechts + 1), SY(y + 2))
                    If TeilBezeichnungMarkiert = 1 Then g.DrawRectangle(StiftMm(Color.SteelBlue, Fein(0.2F)), SX(xRechts + 0.5F), SY(y + 2.5F), 5.0F * mmFaktor, 5.5F * mmFaktor)
                Case 8
                    Dim penS As Pen = StiftMm(Color.Black, strich * 2)
                    If ZitherSchlussLinienArt <> 0 Then penS.DashStyle = Drawing2D.DashStyle.Dash
                    g.DrawLine(penS, SX(xLinks), SY(y), SX(xRechts), SY(y))
            End Select
        Next

        ' ----- Verbindungslinien der Noten eines Blocks -----
        q = 0
        n = 0
        For p = 1 To pMax
            If BlattDaten(p, 1) = 0 And p > 1 Then If BlattDaten(p - 1, 1) = 0 Or p = pBlattDatenMitte + 1 Then q = 0
            If BlattDaten(p, 1) = 8 Then q = 0
            If BlattDaten(p, 1) <> 1 Then Continue For
            If q > 0 Then
                If (AbwechselndeNotenFarbenAktiv And 2) <> 0 Then
                    farbe = Color.Black
                Else
                    farbe = If(BlattDaten(p, 5) = 2, FarbeZweiteStimme, Color.DimGray)
                End If
                g.DrawLine(StiftMm(farbe, strich), SX(BlattDaten(q, 2)), SY(yK(q)), SX(BlattDaten(p, 2)), SY(yK(p)))
            ElseIf PfeileEin <> 0 Then
                ' Anfang des Blocks: Pfeil von unten zur ersten Note
                PfeilZeichnen(g, StiftMm(Color.DimGray, strich), BlattDaten(p, 2), yK(p) - 8, BlattDaten(p, 2), yK(p) - BlattDaten(p, 7) / 2 - 0.3)
            End If
            q = p
        Next

        ' ----- Noten, Pausen, Akkorde -----
        fmt.Alignment = StringAlignment.Far
        fmt.LineAlignment = StringAlignment.Center
        For p = 1 To pMax
            x = BlattDaten(p, 2)
            y = yK(p)
            Select Case BlattDaten(p, 1)
                Case 1
                    d = BlattDaten(p, 7)
                    farbe = If(BlattDaten(p, 5) = 2, FarbeZweiteStimme, FarbeErsteStimme)
                    If (AbwechselndeNotenFarbenAktiv And 1) <> 0 Then
                        farbe = farben(n Mod 3)
                        n = n + 1
                    End If
                    farbe = DF(farbe)
                    x1 = SX(x - d / 2)
                    y1 = SY(y + d / 2)
                    ' Halbe und Ganze hohl, kürzere gefüllt; punktiert mit Punkt rechts
                    If BlattDaten(p, 4) >= 16 Then
                        g.FillEllipse(Brushes.White, x1, y1, d * mmFaktor, d * mmFaktor)
                        g.DrawEllipse(StiftMm(farbe, d / 6), x1, y1, d * mmFaktor, d * mmFaktor)
                    Else
                        g.FillEllipse(New SolidBrush(farbe), x1, y1, d * mmFaktor, d * mmFaktor)
                    End If
                    Select Case BlattDaten(p, 4)
                        Case 3, 6, 12, 24
                            g.FillEllipse(New SolidBrush(farbe), SX(x + d / 2 + 0.5), SY(y + 0.4), 0.8F * mmFaktor, 0.8F * mmFaktor)
                    End Select
                Case 2
                    ' Pause: kurzer Balken neben der Saite
                    g.FillRectangle(Brushes.DimGray, SX(x + 1), SY(y + 0.5), 3 * mmFaktor, mmFaktor)
                Case 3, 9
                    If AkkordWahl > 0 Then
                        s = AkkordText(CInt(BlattDaten(p, 4)), BlattDaten(p, 7) = 1, CInt(BlattDaten(p, 9)))
                        d = 3 + 0.4F * (AkkordGrösser + AkkordGrösserKorr)
                        If BlattDaten(p, 1) = 9 Then d = d * 0.7F
                        g.DrawString(s, SchriftMm(d, If(BlattDaten(p, 1) = 3, FontStyle.Bold, FontStyle.Regular)), New SolidBrush(DF(Color.DarkRed)), SX(x - 2.5F), SY(y), fmt)
                    End If
            End Select
        Next
    End Sub

    ' Pfeil von (x1, y1) nach (x2, y2), in mm
    Private Sub PfeilZeichnen(ByVal g As Graphics, ByVal stift As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        If Druck Then
            ' gedruckt (Mono) Linie und Dreieck statt der Linienkappe, Spitze 1.2 mm (senkrecht, wie auf dem Blatt gebraucht)
            Dim r As Single = If(y2 > y1, 1.2F, -1.2F)
            g.DrawLine(stift, SX(x1), SY(y1), SX(x2), SY(y2 - r))
            g.FillPolygon(New SolidBrush(stift.Color), New PointF() {New PointF(SX(x2), SY(y2)), New PointF(SX(x2 - 0.5F), SY(y2 - r)), New PointF(SX(x2 + 0.5F), SY(y2 - r))})
            Exit Sub
        End If
        stift.CustomEndCap = New Drawing2D.AdjustableArrowCap(3, 4)
        g.DrawLine(stift, SX(x1), SY(y1), SX(x2), SY(y2))
    End Sub

    ' Konstanten des Zitherblatts: Saiten des gewählten Instruments, Blattgrösse, Trennlinie
    Public Sub KonstantenZitherBlatt()
        Dim k, n As Integer

        Array.Clear(ZitherTöne, 0, ZitherTöne.Length)
        SaitenAnzahl = Math.Max(Bereich1EndeSaite(InstrumentNummer), Bereich2EndeSaite(InstrumentNummer))
        ZweiBereiche = Bereich2EndeSaite(InstrumentNummer) > 0
        If InstrumentTöne(InstrumentNummer) IsNot Nothing Then
            For k = 1 To Math.Min(SaitenAnzahl, UBound(InstrumentTöne(InstrumentNummer)))
                ZitherTöne(k) = InstrumentTöne(InstrumentNummer)(k)
            Next
        End If
        SaitenAbstand = InstrumentSaitenAbstand(InstrumentNummer)

        ' Blatt wie das Papier des Druckers (ohne Drucker A4), quer mit vertauschten Seiten
        ZBBlattBreite = Math.Min(PapierBreite, PapierHöhe)
        ZBBlattHöhe = Math.Max(PapierBreite, PapierHöhe)
        If ZeichnenQuer Then
            ZBBlattBreite = Math.Max(PapierBreite, PapierHöhe)
            ZBBlattHöhe = Math.Min(PapierBreite, PapierHöhe)
        End If
        yOffsetQuer = 0

        ' Reichen die Saiten über das Blatt hinaus, braucht es zwei Blätter; die Trennlinie liegt
        ' zwischen zwei Saiten (eine eigene Lage aus der Datei bleibt, wenn sie auf dem ersten Blatt liegt)
        ZweiBlätter = SaiteX(SaitenAnzahl) + SaitenAbstand > ZBBlattBreite
        If ZweiBlätter And (TrennLinieX <= ZBLinkerRand Or TrennLinieX > ZBBlattBreite) Then
            n = CInt(Math.Floor((ZBBlattBreite - SaitenAbstand - ZBLinkerRand) / SaitenAbstand))
            TrennLinieX = ZBLinkerRand + (n + 0.5F) * SaitenAbstand
        End If
    End Sub

    ' Abschneid-Linie in der linken oberen Ecke bei den Akkord-Saiten (mm ab linker oberer Blattecke):
    ' vom linken Rand schräg hinauf bis vor die erste Melodie-Saite, dann senkrecht zum oberen Rand.
    ' Die Höhe richtet sich nach dem Abschneid-Dreieck für 5 oder 6 Akkorde.
    Public Sub AbschneidMasseBerechnen()
        Dim breite As Single = ZBLinkerRand - 2
        AbschneidX(1) = 0
        AbschneidY(1) = ZitherAbschneidDreieck * 12
        AbschneidX(2) = breite
        AbschneidY(2) = 10
        AbschneidX(3) = breite
        AbschneidY(3) = 0
    End Sub

    ' RasterArrayXa/Xe/Y/Text (0..54) füllen: eine Linie je Saite ab ReferenzSaite (Zeile 1),
    ' Abstand wie die Saiten, Hochformat; 52..54 die Abschneid-Linie
    Public Sub RasterBlattRechnen()
        Dim n, saite As Integer
        Dim breite As Single = Math.Min(PapierBreite, PapierHöhe)
        Dim höhe As Single = Math.Max(PapierBreite, PapierHöhe)

        ' Das Raster-Blatt beginnt oben links
        With frmZither
            If .VScrollBar1.Maximum < 2 Then .VScrollBar1.Maximum = 2
            .VScrollBar1.Value = 2
            .HScrollBar1.Value = GrafikHScrollNull
        End With
        xOffset = 0
        yOffset = 0

        Array.Clear(RasterArrayXa, 0, RasterArrayXa.Length)
        Array.Clear(RasterArrayXe, 0, RasterArrayXe.Length)
        Array.Clear(RasterArrayY, 0, RasterArrayY.Length)
        For n = 0 To UBound(RasterArrayText)
            RasterArrayText(n) = ""
        Next
        RasterArrayText(0) = frmZitherSprache.UebersetzenWort("Raster-Blatt") & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        RasterArrayXa(0) = ZBLinkerRand + 10
        RasterArrayY(0) = 10
        For n = 1 To 50
            saite = ReferenzSaite + n - 1
            If saite > SaitenAnzahl Then Exit For
            If 25 + (n - 1) * SaitenAbstand > höhe - 10 Then Exit For
            RasterArrayXa(n) = ZBLinkerRand + 10
            RasterArrayXe(n) = breite - 10
            RasterArrayY(n) = 25 + (n - 1) * SaitenAbstand
            If Sprache = "D" Then RasterArrayText(n) = NotenName(ZitherTöne(saite), 4) Else RasterArrayText(n) = NotenName(ZitherTöne(saite), 5)
        Next
        If AnzahlAkkorde(InstrumentNummer) > 0 Then
            For n = 1 To 3
                RasterArrayXa(51 + n) = AbschneidX(n)
                RasterArrayY(51 + n) = AbschneidY(n)
            Next
        End If
    End Sub

    ' Raster-Blatt auf panNotenblatt zeichnen (wie PrintRasterblatt_PrintPage, farbig)
    Public Sub RasterBlattZeichnen()
        Dim g As Graphics
        Dim n As Integer
        Dim f As Single = PixelProMillimeter
        Dim breite As Single = Math.Min(PapierBreite, PapierHöhe)
        Dim höhe As Single = Math.Max(PapierBreite, PapierHöhe)
        Dim fett, normal As Font

        If GrafikLäuft Then Exit Sub
        GrafikLäuft = True
        mmFaktor = f
        fett = SchriftMm(4, FontStyle.Bold)
        normal = SchriftMm(4)
        BalkenSetzen(breite, höhe)
        g = frmZither.panNotenblatt.CreateGraphics()
        g.Clear(Color.LightGray)
        g.FillRectangle(Brushes.White, xOffset, -yOffset, breite * f, höhe * f)
        g.DrawRectangle(Pens.DimGray, xOffset, -yOffset, breite * f, höhe * f)
        g.DrawString(RasterArrayText(0), fett, Brushes.Black, RasterArrayXa(0) * f + xOffset, RasterArrayY(0) * f - yOffset)
        n = 1
        Do While RasterArrayY(n) > 0
            If n = 1 Then
                g.DrawString(RasterArrayText(n), fett, Brushes.Black, (RasterArrayXa(n) - 8) * f + xOffset, (RasterArrayY(n) - 2.5F) * f - yOffset)
                g.DrawString(RasterArrayText(n), fett, Brushes.Black, (RasterArrayXe(n) - 4) * f + xOffset, (RasterArrayY(n) - 2.5F) * f - yOffset)
                g.DrawLine(New Pen(Color.Red, Math.Max(1, 0.4F * f)), RasterArrayXa(n) * f + xOffset, RasterArrayY(n) * f - yOffset, (RasterArrayXe(n) - 5) * f + xOffset, RasterArrayY(n) * f - yOffset)
            Else
                g.DrawString(RasterArrayText(n), normal, Brushes.Black, (RasterArrayXa(n) - 8) * f + xOffset, (RasterArrayY(n) - 2.5F) * f - yOffset)
                g.DrawLine(New Pen(Color.Green, Math.Max(1, 0.3F * f)), RasterArrayXa(n) * f + xOffset, RasterArrayY(n) * f - yOffset, RasterArrayXe(n) * f + xOffset, RasterArrayY(n) * f - yOffset)
            End If
            n = n + 1
        Loop
        For n = 52 To 53
            g.DrawLine(New Pen(Color.Black, Math.Max(2, 0.6F * f)), RasterArrayXa(n) * f + xOffset, RasterArrayY(n) * f - yOffset, RasterArrayXa(n + 1) * f + xOffset, RasterArrayY(n + 1) * f - yOffset)
        Next
        g.Dispose()
        GrafikLäuft = False
    End Sub

    ' Mausrad im Zitherblatt / Rasterblatt: VScrollBar1 um einen Schritt verschieben
    Public Sub ZitherBlattRadBehandeln(ByVal e As MouseEventArgs)
        With frmZither.VScrollBar1
            If e.Delta > 0 And .Value > .Minimum Then .Value = .Value - 1
            If e.Delta < 0 And .Value < .Maximum Then .Value = .Value + 1
        End With
    End Sub

    ' Klick auf das Blatt bei aktiver Trennlinien-Bearbeitung (Blatt 1 // Blatt 2): die Trennlinie
    ' kommt an den Klick (mm ab linkem Blattrand), wenn er auf dem ersten Blatt rechts vom linken
    ' Rand liegt (wie in KonstantenZitherBlatt); danach ist die Bearbeitung beendet.
    Public Sub TrennlinieBearbeitenClick(ByVal e As MouseEventArgs)
        Dim x As Single

        If TrennlinieMausStatus <> "Trennlinie" Then Exit Sub
        x = (e.X - xOffset) / PixelProMillimeter
        If x > ZBLinkerRand And x <= ZBBlattBreite Then
            TrennLinieX = x
            DatenGeändert = True
        End If
        TrennLinieBearbeitenAktiv = False
        TrennlinieMausStatus = ""
        ZitherGrafikZeichnen(True)
    End Sub
#End Region

#Region "Hilfsroutinen für Notenblatt, Bearbeiten, Hören und XML"
    ' NotenBildTaktOffen / NotenBildTaktOffenPos für offene Taktart (1/1 = 11) berechnen.
    ' NotenBildTaktOffen(Eintrag): Taktart, die beim Eintrag gilt. In Zeilen mit fester Taktart
    ' ist es Taktart(Zeile), in offenen Zeilen die Länge des Taktes (bis zum Taktstrich), als
    ' Viertel (8 -> 14, 16 -> 24, 24 -> 34, 32 -> 44) oder sonst als Achtel (12 -> 38, 36 -> 98).
    ' NotenBildTaktOffenPos(Eintrag, 1..2): wo der Taktwechsel gezeichnet wird (x wie Spalte 2,
    ' Zeile); gezeichnet wird die Taktart des folgenden Eintrags (Sort(k + 1)).
    ' modus: "aus" vom Notenblatt (einziger Aufruf)
    Public Sub TaktartOffenBerechnen(ByVal modus As String)
        Dim k, kVorher, eintrag, zeile As Integer
        Dim takt, taktZahl As Integer
        Dim wert As Integer
        Dim summe1, summe2 As Integer
        Dim taktart0, taktartVorher As Integer
        Dim ersterEintrag As Boolean
        Dim TaktNr(pNotenBildMax + 1) As Integer          'Takt je Leseposition k
        Dim TaktTaktart(pNotenBildMax + 1) As Integer     'Taktart je Takt (0 = leerer Takt)

        Array.Clear(NotenBildTaktOffen, 0, NotenBildTaktOffen.Length)
        Array.Clear(NotenBildTaktOffenPos, 0, NotenBildTaktOffenPos.Length)
        If pNotenBildMax < 1 Then Exit Sub

        ' 1. Takte abzählen und ihre Länge messen (längere der beiden Stimmen, Pausen zählen
        '    für beide Stimmen, wie beim Auftakt); der Taktstrich gehört zum Takt, den er schliesst
        takt = 1
        summe1 = 0
        summe2 = 0
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 1) < 1 Then Continue For       'gelöscht
            TaktNr(k) = takt
            wert = NotenBild(eintrag, 4)
            If wert >= 2 And wert <= 32 Then
                ' Triolen (falls markiert) mit ihrer wirklichen Länge
                If NotenBildTriolen(eintrag, 1) > 0 Then wert = NotenBildTriolen(eintrag, 2)
                If NotenBild(eintrag, 5) <> 0 Then
                    If NotenBild(eintrag, 9) = 1 Then summe1 = summe1 + wert
                    If NotenBild(eintrag, 9) = 2 Then summe2 = summe2 + wert
                Else
                    If NotenBild(eintrag, 9) <> 2 Then summe1 = summe1 + wert
                    If NotenBild(eintrag, 9) <> 1 Then summe2 = summe2 + wert
                End If
            End If
            If NotenBild(eintrag, 5) = 0 And NotenBild(eintrag, 4) = 103 Then
                TaktTaktart(takt) = TaktartAusLänge(System.Math.Max(summe1, summe2))
                takt = takt + 1
                summe1 = 0
                summe2 = 0
            End If
        Next
        TaktTaktart(takt) = TaktartAusLänge(System.Math.Max(summe1, summe2))
        taktZahl = takt

        ' 2. Leere Takte (nur Zeichen) behalten die Taktart davor, am Anfang die des ersten Taktes
        taktart0 = 0
        For takt = 1 To taktZahl
            If TaktTaktart(takt) > 0 Then
                taktart0 = TaktTaktart(takt)
                Exit For
            End If
        Next
        If taktart0 = 0 Then taktart0 = 44
        For takt = 1 To taktZahl
            If TaktTaktart(takt) = 0 Then
                TaktTaktart(takt) = taktart0
            Else
                taktart0 = TaktTaktart(takt)
            End If
        Next

        ' 3. Taktart je Eintrag: feste Zeilen behalten ihre Taktart
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            zeile = NotenBild(eintrag, 1)
            If zeile < 1 Then Continue For
            If Taktart(zeile) = 11 Then
                NotenBildTaktOffen(eintrag) = TaktTaktart(TaktNr(k))
            Else
                NotenBildTaktOffen(eintrag) = Taktart(zeile)
            End If
            taktart0 = NotenBildTaktOffen(eintrag)
        Next
        ' Sort(pNotenBildMax + 1) wird nach dem letzten Eintrag gelesen
        NotenBildTaktOffen(0) = taktart0
        NotenBildTaktOffen(pNotenBildMax + 1) = taktart0

        ' 4. Wo sich die Taktart in einer offenen Zeile ändert: nach dem Taktstrich in derselben
        '    Zeile (zwischen Taktstrich und nächstem Eintrag), am Zeilenanfang vor dem ersten
        '    Eintrag (wo sonst die Taktart steht), ebenso beim ersten Takt des Stücks
        ersterEintrag = True
        kVorher = 0
        taktartVorher = 0
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            zeile = NotenBild(eintrag, 1)
            If zeile < 1 Then Continue For
            If ersterEintrag Then
                ersterEintrag = False
                If Taktart(zeile) = 11 Then
                    NotenBildTaktOffenPos(eintrag, 1) = NotenAnfangX - 22
                    NotenBildTaktOffenPos(eintrag, 2) = zeile
                End If
            ElseIf TaktNr(k) <> TaktNr(kVorher) And Taktart(zeile) = 11 And NotenBildTaktOffen(eintrag) <> taktartVorher Then
                If zeile <> NotenBild(Sort(kVorher), 1) Then
                    ' Takt beginnt mit einer neuen Zeile: am Zeilenanfang
                    NotenBildTaktOffenPos(eintrag, 1) = NotenAnfangX - 22
                    NotenBildTaktOffenPos(eintrag, 2) = zeile
                Else
                    ' Takt beginnt nach dem Taktstrich Sort(kVorher) in derselben Zeile
                    NotenBildTaktOffenPos(Sort(kVorher), 1) = (NotenBild(Sort(kVorher), 2) + NotenBild(eintrag, 2)) \ 2
                    NotenBildTaktOffenPos(Sort(kVorher), 2) = zeile
                End If
            End If
            taktartVorher = NotenBildTaktOffen(eintrag)
            kVorher = k
        Next
    End Sub

    ' Taktart aus der Länge eines Taktes (Ganze = 32): Viertel, sonst Achtel; 0 = leer/unbestimmt
    Private Function TaktartAusLänge(ByVal länge As Integer) As Integer
        If länge <= 0 Then Return 0
        If länge Mod 8 = 0 Then Return (länge \ 8) * 10 + 4
        If länge Mod 4 = 0 Then Return (länge \ 4) * 10 + 8
        Return 0
    End Function

    ' NotenBildBegleitungStop für die Akkorde der Begleitung setzen
    Public Sub BegleitungStoppen(ByVal modus As Short)
        ' Das Notenblatt hat kein Zeichen für einen Halt der Begleitung: kein Akkord stoppt, jeder
        ' wiederholt sich bis zum nächsten Akkord
        Array.Clear(NotenBildBegleitungStop, 0, NotenBildBegleitungStop.Length)
    End Sub

    ' Vorzeichen in Takten und Zeilen prüfen (korrigieren = True: auch berichtigen)
    ' Geprüft wird wie in VorzeichenLogik (je Stimme und Lage, bis zum Taktstrich): ein
    ' Vorzeichen, das nichts ändert oder vor dem keine Note dieser Lage im Takt folgt, wird
    ' gelöscht (korrigieren) oder rot markiert.
    Public Sub VorzeichenKontrolle(ByVal korrigieren As Boolean)
        Dim i, k, e, lage, stimme, wert, zeile As Integer
        Dim Versetzung(2, NotenPosMax + 7) As Integer
        Dim überflüssig, gefunden As Boolean

        SortierenNotenBild()
        VorzeichenStimmeSetzen()
        zeile = -1
        For i = 1 To pNotenBildMax
            e = Sort(i)
            If NotenBild(e, 1) < 1 Then Continue For
            If NotenBild(e, 1) <> zeile Or (NotenBild(e, 5) = 0 And NotenBild(e, 4) >= 103 And NotenBild(e, 4) <= 105) Then
                If NotenBild(e, 1) <> zeile Then
                    zeile = NotenBild(e, 1)
                    VorzeichenFüllen(CShort(zeile))
                End If
                Array.Clear(Versetzung, 0, Versetzung.Length)
                For k = 0 To 2
                    For lage = 1 To System.Math.Min(Vorzeichen.Length - 1, NotenPosMax + 7)
                        Versetzung(k, lage) = Vorzeichen(lage)
                    Next
                Next
            End If
            If NotenBild(e, 5) <> 0 Or NotenBild(e, 4) < -2 Or NotenBild(e, 4) > 1 Or NotenBild(e, 4) = 0 Then Continue For

            lage = NotenBild(e, 7)
            If lage < 0 Or lage > NotenPosMax + 7 Then Continue For
            wert = NotenBild(e, 4)
            If wert = -2 Then wert = 0
            stimme = NotenBildZeichenStimme(e)
            überflüssig = True
            For k = i + 1 To pNotenBildMax
                If NotenBild(Sort(k), 1) <> zeile Then Exit For
                If NotenBild(Sort(k), 5) = 0 And NotenBild(Sort(k), 4) >= 103 And NotenBild(Sort(k), 4) <= 105 Then Exit For
                If NotenBild(Sort(k), 5) <> 0 And NotenBild(Sort(k), 7) = lage Then
                    überflüssig = (Versetzung(stimme, lage) = wert)
                    Exit For
                End If
            Next
            If überflüssig Then
                If korrigieren Then
                    NotenBild(e, 1) = 0
                    gefunden = True
                Else
                    NotenBildFehler(e) = "Vorzeichen"
                    NotenBildFehlerZeile(e) = zeile
                End If
            ElseIf stimme = 0 Then
                For k = 0 To 2
                    Versetzung(k, lage) = wert
                Next
            Else
                Versetzung(stimme, lage) = wert
            End If
        Next
        If gefunden Then NotenbildGelöschtesEntfernen()
    End Sub

    ' Aufeinander liegende Noten löschen
    ' (gleiche Zeile, x und y; von zwei Noten bleibt die der 1. Stimme, von zwei gleichen
    ' Vorzeichen das erste)
    Public Sub AufeinanderLöschen()
        Dim i, k, a, b As Integer
        Dim gefunden As Boolean

        For i = 1 To pNotenBildMax
            a = Sort(i)
            For k = i + 1 To pNotenBildMax
                b = Sort(k)
                If NotenBild(a, 1) < 1 Then Exit For
                If NotenBild(b, 1) < 1 Or NotenBild(b, 1) <> NotenBild(a, 1) Or NotenBild(b, 2) <> NotenBild(a, 2) Or NotenBild(b, 3) <> NotenBild(a, 3) Then Continue For
                If NotenBild(a, 5) <> 0 And NotenBild(b, 5) <> 0 Then
                    If NotenBild(a, 9) = 2 And NotenBild(b, 9) = 1 Then
                        NotenBild(a, 1) = 0
                    Else
                        NotenBild(b, 1) = 0
                    End If
                    gefunden = True
                ElseIf NotenBild(a, 5) = 0 And NotenBild(b, 5) = 0 And NotenBild(a, 4) = NotenBild(b, 4) And NotenBild(a, 4) >= -2 And NotenBild(a, 4) <= 1 Then
                    NotenBild(b, 1) = 0
                    gefunden = True
                End If
            Next
        Next
        If gefunden Then
            NotenbildGelöschtesEntfernen()
            If StatusSpeichernUnter.StartsWith("XML-Datei") Then
                StatusSpeichernUnter = "XML-Datei+Aufeinander"
            Else
                StatusSpeichernUnter = "Aufeinander"
            End If
        End If
    End Sub

    ' Akkorde zur Melodie erzeugen (Tabelle AkkGeniDekoderTabNr): je Takt der Akkord der Tabelle,
    ' der die meisten Notenwerte der 1. Stimme enthält (erste Note doppelt), als Akkordzeichen
    ' unter der ersten Note des Taktes (Moll mit 'm'). Vorhandene Akkordzeichen werden ersetzt.
    ' Tabellen (Stufen ab Grundton der Tonart, Moll negativ): 1 normal I IV V ii vi,
    ' 2 einfach (ohne Moll) I IV V, 3 nur Moll vi ii iii.
    Public Sub AkkordGenerator()
        Dim Tabelle()() As Integer = {New Integer() {}, New Integer() {1, 6, 8, -3, -10},
                                      New Integer() {1, 6, 8}, New Integer() {-10, -3, -5}}
        Dim Namen() As String = {"", "C", "Cis", "D", "Es", "E", "F", "Fis", "G", "As", "A", "B", "H"}
        Dim i, j, k, von, Zeile, Erste, Grundton, Punkte, Beste, BesterWert, Treffer, BesteTreffer As Integer
        Dim Wert() As Integer
        Dim Takte As New List(Of Integer())

        For i = 1 To 12
            AkkordBuchstabenAnzeigeArray(i) = frmZitherSprache.UebersetzenWort(Namen(i))
        Next
        SortierenNotenBild()
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) = 0 Then
                Select Case NotenBild(i, 4)
                    Case 65 To 72, 75 To 82, 109
                        NotenBild(i, 1) = 0
                End Select
            End If
        Next
        NotenbildGelöschtesEntfernen()
        SortierenNotenBild()
        VorzeichenLogik()
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)

        von = 1
        For i = 1 To pNotenBildMax
            If (NotenBild(Sort(i), 5) = 0 And NotenBild(Sort(i), 4) = 103) Or i = pNotenBildMax Then
                Erste = 0
                For j = von To i
                    k = Sort(j)
                    If NotenBild(k, 5) <> 0 And NotenBild(k, 9) = 1 And NotenBild(k, 4) >= 2 And NotenBild(k, 4) <= 32 Then
                        If Erste = 0 Then Erste = k
                    End If
                Next
                If Erste > 0 Then
                    Zeile = NotenBild(Erste, 1)
                    Beste = 0
                    BesterWert = 0
                    BesteTreffer = 0
                    For Each Stufe As Integer In Tabelle(AkkGeniDekoderTabNr)
                        Grundton = ((Tonart(Zeile) * 7 + Math.Abs(Stufe) - 1) Mod 12 + 12) Mod 12
                        Punkte = 0
                        Treffer = 0
                        For j = von To i
                            k = Sort(j)
                            If NotenBild(k, 5) <> 0 And NotenBild(k, 9) = 1 And NotenBild(k, 4) >= 2 And NotenBild(k, 4) <= 32 Then
                                Select Case ((NotenBild(k, 8) - Grundton) Mod 12 + 12) Mod 12
                                    Case 0, 7, If(Stufe < 0, 3, 4)
                                        Punkte += NotenBild(k, 4) * If(k = Erste, 2, 1)
                                        Treffer += 1
                                End Select
                            End If
                        Next
                        If Punkte > BesterWert Then
                            BesterWert = Punkte
                            Beste = Stufe
                            BesteTreffer = Treffer
                        End If
                    Next
                    If Beste <> 0 Then
                        Grundton = ((Tonart(Zeile) * 7 + Math.Abs(Beste) - 1) Mod 12 + 12) Mod 12
                        Takte.Add({Erste, AkkordCode(Grundton, Tonart(Zeile)), If(Beste < 0, 109, 0)})
                        For j = 4 To 8 Step 2
                            AkkGeniNotenBildArray(Erste, j) = (Grundton + 1) * Math.Sign(Beste)
                            AkkGeniNotenBildArray(Erste, j + 1) = BesteTreffer
                        Next
                    End If
                End If
                von = i + 1
            End If
        Next

        For Each Takt As Integer() In Takte
            For j = 1 To 2
                If Takt(j) = 0 Or pNotenBild >= SpeicherVoll - 50 Then Continue For
                NotenBild(pNotenBild, 1) = NotenBild(Takt(0), 1)
                NotenBild(pNotenBild, 2) = NotenBild(Takt(0), 2) + If(j = 1, -AkkordNameÜberstand(Takt(1), Tonart(NotenBild(Takt(0), 1))), 8)
                NotenBild(pNotenBild, 3) = NotenPosY(0) + 8
                NotenBild(pNotenBild, 4) = Takt(j)
                For k = 5 To 13
                    NotenBild(pNotenBild, k) = 0
                Next
                Sort(pNotenBild) = pNotenBild
                pNotenBildMax = pNotenBild
                pNotenBild += 1
            Next
        Next

        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "AkkEingefügt"
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        NotenblattZeichnen(ObersteZeile)
    End Sub
#End Region

#Region "Instrumente"
    ' vscInstrument.Maximum aus den vorhandenen Instrumenten setzen
    Public Sub InstrumentMaximumBerechnen()
        Dim n As Short
        Dim maximum As Short = frmZither.vscInstrument.Minimum
        ' Höchster belegter Platz 1..9; leere Plätze darunter zeigt vscInstrument als "fehlt !"
        For n = 1 To 9
            If InstrumentNummerVorhanden(n) > 0 Then maximum = n
        Next
        frmZither.vscInstrument.Maximum = maximum
        ' Umgekehrte Zuordnung wie in vscInstrument_Scroll: Value = Maximum + 1 - InstrumentNummer
        If InstrumentNummer >= 1 And InstrumentNummer <= maximum Then
            frmZither.vscInstrument.Value = maximum + 1 - InstrumentNummer
        End If
    End Sub

    ' ----- Instrument-Datei (Text, eine Angabe je Zeile) -----
    '   ZitherInstrumentDatei-3
    '   Name1=...              Name2=...
    '   Bereich1EndeSaite=n    letzte Melodie-Saite des 1. Bereichs
    '   Bereich2EndeSaite=n    letzte Saite des 2. Bereichs (0 = keiner)
    '   Akkorde=n              Anzahl Akkorde
    '   Saitenabstand=mm
    '   Saiten=t1 t2 ...       Ton je Saite 1.. (wie NotenBild Spalte 8, 36 = c')
    ' Eingelesene Instrumente (Platz 3..9) liegen als ZitherInstrument<n>.txt neben
    ' ZitherEinstellungen und werden beim Start wieder gelesen.
    Private Const InstrumentDateiKopf As String = "ZitherInstrumentDatei-3"

    ' Angaben der Datei (Schlüssel -> Wert); Nothing, wenn sie nicht lesbar ist oder der Kopf fehlt
    Private Function InstrumentDateiWerte(ByVal datei As String) As Dictionary(Of String, String)
        Dim zeilen() As String
        Dim werte As New Dictionary(Of String, String)
        Try
            zeilen = System.IO.File.ReadAllLines(datei)
        Catch ex As Exception
            Return Nothing
        End Try
        If zeilen.Length = 0 OrElse zeilen(0).Trim() <> InstrumentDateiKopf Then Return Nothing
        For Each z As String In zeilen
            If z.Contains("=") Then werte(z.Substring(0, z.IndexOf("=")).Trim()) = z.Substring(z.IndexOf("=") + 1).Trim()
        Next
        Return werte
    End Function

    ' Fehlertext der Datei, "" wenn sie in Ordnung ist
    Private Function InstrumentDateiFehler(ByVal datei As String) As String
        Dim werte As Dictionary(Of String, String) = InstrumentDateiWerte(datei)
        Dim zahl As Double
        Dim b1, b2, k, ganz As Integer
        Dim töne() As String
        If werte Is Nothing Then Return frmZitherSprache.UebersetzenSatz("Keine Instrument-Datei !")
        For Each schlüssel As String In {"Name1", "Name2", "Bereich1EndeSaite", "Bereich2EndeSaite", "Akkorde", "Saitenabstand", "Saiten"}
            If Not werte.ContainsKey(schlüssel) OrElse werte(schlüssel) = "" Then Return frmZitherSprache.UebersetzenSatz("Angabe fehlt:") & " " & schlüssel
            If schlüssel <> "Name1" And schlüssel <> "Name2" And schlüssel <> "Saiten" Then
                If Not Double.TryParse(werte(schlüssel), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, zahl) Then Return frmZitherSprache.UebersetzenSatz("Falsche Zahl:") & " " & schlüssel
            End If
        Next
        b1 = CInt(Val(werte("Bereich1EndeSaite")))
        b2 = CInt(Val(werte("Bereich2EndeSaite")))
        töne = werte("Saiten").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If b1 < 2 Or (b2 <> 0 And b2 <= b1) Or Math.Max(b1, b2) > UBound(ZitherTöne) Then Return frmZitherSprache.UebersetzenSatz("Falsche Bereiche der Saiten !")
        If töne.Length <> Math.Max(b1, b2) Then Return frmZitherSprache.UebersetzenSatz("Anzahl Saiten passt nicht zu den Bereichen !")
        For k = 0 To töne.Length - 1
            If Not Integer.TryParse(töne(k), ganz) Then Return frmZitherSprache.UebersetzenSatz("Falsche Zahl:") & " Saiten " & (k + 1)
            ' Jeder Bereich steigt von Saite zu Saite
            If k > 0 And k <> b1 AndAlso Val(töne(k)) <= Val(töne(k - 1)) Then Return frmZitherSprache.UebersetzenSatz("Die Saiten steigen nicht an:") & " " & (k + 1)
        Next
        If Val(werte("Akkorde")) < 0 Or Val(werte("Akkorde")) > 9 Or Val(werte("Saitenabstand")) <= 0 Then Return frmZitherSprache.UebersetzenSatz("Falsche Akkorde oder Saitenabstand !")
        Return ""
    End Function

    ' Geprüfte Datei in Platz n lesen
    Private Sub InstrumentInPlatz(ByVal datei As String, ByVal n As Short)
        Dim werte As Dictionary(Of String, String) = InstrumentDateiWerte(datei)
        Dim töne() As String = werte("Saiten").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim k As Integer
        InstrumentNameZeile1(n) = werte("Name1")
        InstrumentNameZeile2(n) = werte("Name2")
        Bereich1EndeSaite(n) = CShort(Val(werte("Bereich1EndeSaite")))
        Bereich2EndeSaite(n) = CShort(Val(werte("Bereich2EndeSaite")))
        AnzahlAkkorde(n) = CSng(Val(werte("Akkorde")))
        InstrumentSaitenAbstand(n) = CSng(Val(werte("Saitenabstand")))
        InstrumentTöne(n) = New Short(töne.Length) {}
        For k = 1 To töne.Length
            InstrumentTöne(n)(k) = CShort(töne(k - 1))
        Next
        InstrumentNummerVorhanden(n) = 1
    End Sub

    ' Datei, in der Platz n für den nächsten Start bleibt
    Private Function InstrumentPlatzDatei(ByVal n As Short) As String
        Return Left(ZitherEinstellungen, InStrRev(ZitherEinstellungen, "\")) & "ZitherInstrument" & n & ".txt"
    End Function

    ' Beim Start: die eingelesenen Instrumente (Platz 3..9) wieder lesen
    Public Sub InstrumenteLesen()
        Dim n As Short
        For n = 3 To 9
            InstrumentNummerVorhanden(n) = 0
            If System.IO.File.Exists(InstrumentPlatzDatei(n)) Then
                If InstrumentDateiFehler(InstrumentPlatzDatei(n)) = "" Then InstrumentInPlatz(InstrumentPlatzDatei(n), n)
            End If
        Next
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName prüfen (setzt InstrumentDateiPrüfFehler)
    Public Sub InstrumentDateiPrüfen()
        Dim fehler As String = InstrumentDateiFehler(PfadUndInstrumentDateiName)
        If fehler <> "" Then
            InstrumentDateiPrüfFehler = True
            MsgBox(PfadUndInstrumentDateiName & vbNewLine & fehler, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Instrument-Datei fehlerhaft"))
        End If
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName in den ersten freien Platz 3..9 einlesen
    Public Sub InstrumentDateiLesen()
        Dim n As Short
        For n = 3 To 9
            If InstrumentNummerVorhanden(n) = 0 Then Exit For
        Next
        If n > 9 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Kein freier Platz: zuerst ein Instrument löschen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument"))
            Exit Sub
        End If
        InstrumentInPlatz(PfadUndInstrumentDateiName, n)
        System.IO.File.Copy(PfadUndInstrumentDateiName, InstrumentPlatzDatei(n), True)
        GeleseneInstrumentNummer = n
        InstrumentDateiNameOhneExt = System.IO.Path.GetFileNameWithoutExtension(PfadUndInstrumentDateiName.Replace("\", "/"))
        InstrumentMaximumBerechnen()
        MsgBox("Nr." & n & ": " & InstrumentNameZeile1(n) & ", " & InstrumentNameZeile2(n), MsgBoxStyle.Information, frmZitherSprache.UebersetzenSatz("Instrument eingelesen"))
    End Sub

    ' Programmier-Notenblatt lesen (Nr. 10) und nach PfadUndInstrumentDateiName schreiben
    Public Sub InstrumentDateiAusgabe()
        Dim töne As New List(Of Short)
        Dim zeilen As New List(Of String)
        Dim b1 As Integer = 0
        Dim akkorde As Integer = 0
        Dim oktave As Boolean
        Dim i As Integer

        ' Saiten: Noten der Zeilen 1 und 2 in Leseordnung; ein Takt mit "8" klingt eine Oktave
        ' tiefer, "Teil 2" beginnt den 2. Bereich. Akkorde: die Akkord-Zeichen in Zeile 3.
        VorzeichenLogik()
        For Each i In Enumerable.Range(1, pNotenBildMax).OrderBy(Function(e) NotenBild(e, 1) * 10000 + NotenBild(e, 2))
            If NotenBild(i, 1) = 3 And NotenBild(i, 5) = 0 Then
                If (NotenBild(i, 4) >= 65 And NotenBild(i, 4) <= 72) Or (NotenBild(i, 4) >= 75 And NotenBild(i, 4) <= 82) Then akkorde += 1
            End If
            If NotenBild(i, 1) < 1 Or NotenBild(i, 1) > 2 Then Continue For
            If NotenBild(i, 5) <> 0 Then
                töne.Add(CShort(NotenBild(i, 8) - If(oktave, 12, 0)))
            ElseIf NotenBild(i, 4) = 56 Then
                oktave = True
            ElseIf NotenBild(i, 4) = 103 Then
                oktave = False
            ElseIf NotenBild(i, 4) = 112 Then
                b1 = töne.Count
            End If
        Next
        If töne.Count < 2 Or b1 = 1 Or b1 >= töne.Count Then b1 = 0
        If töne.Count < 2 Or töne.Count > UBound(ZitherTöne) Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zu wenige oder zu viele Saiten !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument"))
            Exit Sub
        End If

        InstrumentTöne(10) = New Short(töne.Count) {}
        töne.CopyTo(InstrumentTöne(10), 1)
        Bereich1EndeSaite(10) = CShort(If(b1 > 0, b1, töne.Count))
        Bereich2EndeSaite(10) = CShort(If(b1 > 0, töne.Count, 0))
        AnzahlAkkorde(10) = akkorde
        ZweiBereiche = b1 > 0

        zeilen.Add(InstrumentDateiKopf)
        zeilen.Add("Name1=" & InstrumentNameZeile1(10))
        zeilen.Add("Name2=" & InstrumentNameZeile2(10))
        zeilen.Add("Bereich1EndeSaite=" & Bereich1EndeSaite(10))
        zeilen.Add("Bereich2EndeSaite=" & Bereich2EndeSaite(10))
        zeilen.Add("Akkorde=" & AnzahlAkkorde(10))
        zeilen.Add("Saitenabstand=" & InstrumentSaitenAbstand(10).ToString(Globalization.CultureInfo.InvariantCulture))
        zeilen.Add("Saiten=" & String.Join(" ", töne))
        Try
            System.IO.File.WriteAllLines(PfadUndInstrumentDateiName, zeilen)
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument"))
        End Try
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ' Instrument Nummer (3..9) löschen
    Public Sub InstrumentLöschen(ByVal nummer As Short)
        If nummer < 3 Or nummer > 9 Then Exit Sub
        InstrumentNummerVorhanden(nummer) = 0
        InstrumentNameZeile1(nummer) = ""
        InstrumentNameZeile2(nummer) = ""
        InstrumentTöne(nummer) = Nothing
        If System.IO.File.Exists(InstrumentPlatzDatei(nummer)) Then System.IO.File.Delete(InstrumentPlatzDatei(nummer))
        If InstrumentNummerDefault = nummer Then InstrumentNummerDefault = 1
        If InstrumentNummer = nummer Then InstrumentNummer = InstrumentNummerDefault
        If GeleseneInstrumentNummer = nummer Then GeleseneInstrumentNummer = 0
        InstrumentMaximumBerechnen()
    End Sub

    ' Eintrag des Programmier-Notenblatts: Note (stimme 1) oder Zeichen (stimme 0) an Lage pos
    Private Sub ProgrammierEintrag(ByVal zeile As Integer, ByVal x As Integer, ByVal wert As Integer, ByVal y As Integer, ByVal pos As Integer, ByVal stimme As Integer)
        pNotenBildMax += 1
        NotenBild(pNotenBildMax, 1) = zeile
        NotenBild(pNotenBildMax, 2) = x
        NotenBild(pNotenBildMax, 3) = y
        NotenBild(pNotenBildMax, 4) = wert
        NotenBild(pNotenBildMax, 5) = stimme
        NotenBild(pNotenBildMax, 7) = pos
        If stimme > 0 Then NotenBild(pNotenBildMax, 6) = NotenMidi(pos)
        NotenBild(pNotenBildMax, 8) = NotenBild(pNotenBildMax, 6)
        NotenBild(pNotenBildMax, 9) = stimme
        Sort(pNotenBildMax) = pNotenBildMax
    End Sub

    ' Programmier-Notenblatt für ein neues Instrument aufbauen: das gelesene Instrument
    ' (GeleseneInstrumentNummer) wird Nr. 10; je Saite eine Viertelnote in Zeile 1 und 2,
    ' Töne unter g in einem Takt mit "8", "Teil 2" vor dem 2. Bereich, die Akkorde in Zeile 3.
    Public Sub ZitherInstrumentProgrammieren()
        Dim q As Short = GeleseneInstrumentNummer
        Dim k, zeile, x, ton, pos, oktave, a As Integer
        Dim s As String

        InstrumentNameZeile1(10) = InstrumentNameZeile1(q)
        InstrumentNameZeile2(10) = InstrumentNameZeile2(q)
        Bereich1EndeSaite(10) = Bereich1EndeSaite(q)
        Bereich2EndeSaite(10) = Bereich2EndeSaite(q)
        AnzahlAkkorde(10) = AnzahlAkkorde(q)
        InstrumentSaitenAbstand(10) = InstrumentSaitenAbstand(q)
        InstrumentTöne(10) = CType(InstrumentTöne(q).Clone(), Short())
        s = InputBox(frmZitherSprache.UebersetzenSatz("Name des Instruments (Zeile 1):"), frmZitherSprache.UebersetzenSatz("Instrument programmieren"), InstrumentNameZeile1(10))
        If s <> "" Then InstrumentNameZeile1(10) = s
        s = InputBox(frmZitherSprache.UebersetzenSatz("Name des Instruments (Zeile 2):"), frmZitherSprache.UebersetzenSatz("Instrument programmieren"), InstrumentNameZeile2(10))
        If s <> "" Then InstrumentNameZeile2(10) = s

        NotenBlattRetten()
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)
        Array.Clear(NotenBildTaktNummer, 0, NotenBildTaktNummer.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
        For k = 1 To ZeilenMax
            Tonart(k) = 0
            Taktart(k) = 44
        Next
        pNotenBildMax = 0
        zeile = 1
        x = NotenAnfangX + 10
        oktave = 0
        ' Tiefe Saiten eine Oktave höher geschrieben, in einem Takt mit "8"
        If InstrumentTöne(10)(1) < NotenMidi(1) Then
            oktave = 12
            ProgrammierEintrag(zeile, x - 10, 56, NotenPosY(0), 0, 0)
        End If
        For k = 1 To Math.Max(Bereich1EndeSaite(10), Bereich2EndeSaite(10))
            If x > NotenEndeX Then
                zeile = 2
                x = NotenAnfangX + 10
            End If
            ton = InstrumentTöne(10)(k)
            If oktave > 0 And ton >= NotenMidi(1) Then
                oktave = 0
                ProgrammierEintrag(zeile, x - 10, 103, NotenPosY(10), 0, 0)
                x += 10
            End If
            If k = Bereich1EndeSaite(10) + 1 Then ProgrammierEintrag(zeile, x - 5, 112, -NotenPosY(0) - 6, 0, 0)
            ton += oktave
            pos = Array.FindLastIndex(NotenMidi, Function(m) m <= ton)
            If NotenMidi(pos) < ton Then ProgrammierEintrag(zeile, x - 8, 1, NotenPosY(pos), pos, 0)
            ProgrammierEintrag(zeile, x, 8, NotenPosY(pos) + 1, pos, 1)
            x += 20
        Next
        ' Akkorde von rechts nach links, Grundton nach der Ziffer am Instrument
        For k = 1 To CInt(Math.Floor(AnzahlAkkorde(10)))
            a = Array.IndexOf(AkkordGrundton, AkkordReihe(k - 1))
            ProgrammierEintrag(3, 600 - 20 * k, If(a >= 0, 65 + a, 75 + Array.IndexOf(AkkordGrundton, AkkordReihe(k - 1) - 1)), NotenPosY(0) + 8, 0, 0)
        Next
        pNotenBild = pNotenBildMax + 1

        If ZitherBlattAktiv Or RasterBlattAktiv Then AnsichtOriginalEinschalten()
        ProgrammierNotenBlattAktiv = True
        InstrumentEingabeAktiv = True
        StatusStückBearbeiten = True
        StatusSpeichernUnter = "Instrument"
        ZweiBereiche = Bereich2EndeSaite(10) > 0
        frmZither.mnuHören.Enabled = False
        frmZither.gbxQuelle.Visible = True
        ObersteZeile = 1
        NotenblattZeichnen(ObersteZeile)
    End Sub
#End Region

End Module
