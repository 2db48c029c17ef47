Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    ' Programmstart: Konstanten und Anfangswerte (frmZither_Load), Einstellungsdatei

    ' Tonnamen je Tonnummer (36 = c' = Notenposition 4, 12 je Oktave, wie NotenBild Spalte 6/8):
    ' Spalte 1 mit Kreuz, Spalte 2 mit b (NotenBild Spalte 12 = -1), Spalte 4 deutsch mit
    ' Oktavstrichen (Saitenname), Spalte 5 international mit Oktavzahl (F, E).
    Public Sub NotenNameInit()
        Dim NameKreuz() As String = {"c", "cis", "d", "dis", "e", "f", "fis", "g", "gis", "a", "ais", "h"}
        Dim NameBe() As String = {"c", "des", "d", "es", "e", "f", "ges", "g", "as", "a", "b", "h"}
        Dim NameDeutsch() As String = {"c", "cis", "d", "es", "e", "f", "fis", "g", "as", "a", "b", "h"}
        Dim NameAndere() As String = {"C", "C#", "D", "Eb", "E", "F", "F#", "G", "Ab", "A", "Bb", "B"}
        Dim Ton, Stufe, Oktave As Integer
        Dim Name As String

        For Ton = 0 To 127
            Stufe = Ton Mod 12
            Oktave = Ton \ 12 + 1                   ' 36 -> 4 (c' = C4)
            NotenName(Ton, 1) = NameKreuz(Stufe)
            NotenName(Ton, 2) = NameBe(Stufe)
            ' deutsch: ab c' klein mit Strichen, kleine Oktave ohne Strich, darunter gross mit Kommas
            Name = NameDeutsch(Stufe)
            If Oktave >= 3 Then
                NotenName(Ton, 4) = Name & New String("'"c, Oktave - 3)
            Else
                NotenName(Ton, 4) = UCase(Name.Substring(0, 1)) & Name.Substring(1) & New String(","c, 2 - Oktave)
            End If
            NotenName(Ton, 5) = NameAndere(Stufe) & CStr(Oktave)
        Next
    End Sub

    ' Allgemeine Konstanten: Farben
    Public Sub KonstantenAllgemein()
        FarbeErsteStimme = Color.Black
        FarbeZweiteStimme = Color.Blue
        FehlerFarbe = Color.Red
        TaktNummerFarbe = Color.Green
        VergleichFehlerFarbe = Color.DarkOrange
        TrennlinienFarbe = Color.Red
        FarbeSuchOeffnen = Color.Red
        NotenBereichsFarbe = Color.Violet
        ' Notenquelle: Stimme 1 (Hals auf) und Stimme 2 (Hals ab) in den Farben der Stimmen
        QuellFarbeAuf = FarbeErsteStimme
        QuellFarbeAb = FarbeZweiteStimme
        ZeichenFaktorBildschirm = 1
    End Sub

    ' Grundmasse der Noten (logische Einheiten, ohne Vergrösserung). Wird vor jedem Zeichnen
    ' aufgerufen, NotenMasseVergrössern rechnet danach mit VGFaktor.
    Public Sub KonstantenNoten()
        NotenLinienAbstand = 10                     ' Abstand der Notenlinien
        NoteRadiusX = 6                             ' halbe Breite des Notenkopfes
        xRaster = 10                                ' Raster der Noten in x
    End Sub

    ' Aufbau des Notenblatts (logische Einheiten, Feld 792 x 552): drei Notenzeilen zwischen
    ' y = 80 und 421, darunter Quelle und Papierkorb.
    Public Sub KonstantenNotenBlatt()
        NotenBlattLinkerRand = 30                   ' Beginn der Notenlinien, links davon die Zeilennummer
        NotenAnfangX = 100                          ' erste Noten-x (nach Schlüssel, Tonart, Taktart), ab linkem Rand
        NotenLinienLänge = 780                      ' Ende der Notenlinien (absolut)
        NotenEndeX = 740                            ' letzte Noten-x, ab linkem Rand
        xPosPapierkorb = 730                        ' Papierkorb unten rechts (über lblPapierkorbText)
        yPosPapierkorb = 470
        ZeichenQuelleY1 = 490                       ' Höhe der Zeichen-Quelle
    End Sub

    ' Bedienung beim Start: Notenblatt-Ansicht, nichts in Bearbeitung, Hilfsfelder verdeckt
    Public Sub BedienungInit()
        ' NotenBlattAktiv erst nach dem ersten Zeichnen (NotenBlattGrafik), sonst zeichnet
        ' optNotenQuelle_CheckedChanged schon hier
        NotenBlattAktiv = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        StatusStückBearbeiten = False
        NotenBlattBearbeitenAktiv = False
        ProgrammierNotenBlattAktiv = False
        TextBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        NotenTextAktiv = False
        MausStatus = "Ruhe"

        frmZither.optNotenQuelle.Checked = True
        frmZither.gbxQuelle.Visible = False
        frmZither.gbxZitherblatt.Visible = False
        frmZither.gbxPlayer.Visible = False
        frmZither.ListBox1.Visible = False
        frmZither.ListBox2.Visible = False
        frmZither.TextBox_NotenText.Visible = False
        frmZither.picBild.Visible = False
        frmZither.lblCursor.Visible = False
        frmZither.lblZeichenErklärung.Visible = False
        frmZither.lblPapierkorbText.Visible = False
        frmZither.HScrollBar1.Visible = False
    End Sub

    ' Einstellungen aus ZitherEinstellungen lesen (Reihenfolge wie EinstellungenSpeichern), oder
    ' aus EinstellungenDatei (Alte Einstellung lesen).
    ' Ohne Datei: neue Installation mit Vorgaben. Keine Meldungen (Timer beim Start).
    Public Sub EinstellungenLesen(Optional ByVal EinstellungenDatei As String = "")
        Dim Datei As Integer
        Dim iVersionLesen As Integer

        If EinstellungenDatei = "" Then EinstellungenDatei = ZitherEinstellungen

        ' Vorgaben, auch für Werte, die in einer fehlerhaften Datei fehlen
        Sprache = "D"
        Pfad = CurDir() & "\"
        XML_Pfad = Pfad
        ScannerPfad = Pfad
        VGFaktor = 1
        MidiTempo = MidiTempoNormal
        StartVerzögerung = 0
        Wiederholungen = 0
        Vorschläge = 2
        TaktNummerAnzeige = 0
        NotenNameAnzeigen = False
        AkkordGeneratorAnzeige = 0
        InstrumentNummerDefault = 1
        TextMitRahmenDefault = 0
        ZitherBlattLinkerRand = 10
        ZitherBlattUntererRand = 15
        ZitherBlattNotenabstand = 3
        ZitherBlattNotenHöhe = 3
        EinstellungenVonOriginal()
        KorrekturSchrägerBlickAktiv = 0
        KorrekturSchrägerBlickProzent = 1
        DruckVorschauEin = 1
        StückListeMonate = 1000
        ZitherBlatt.InstrumenteLesen()

        If Not System.IO.File.Exists(EinstellungenDatei) Then
            NeuInstallation = True
            Exit Sub
        End If
        NeuInstallation = False

        Datei = FreeFile()
        Try
            FileOpen(Datei, EinstellungenDatei, OpenMode.Input)
            Input(Datei, Sprache)
            Input(Datei, Pfad)
            Input(Datei, XML_Pfad)
            Input(Datei, ScannerPfad)
            Input(Datei, VGFaktor)
            Input(Datei, MidiTempo)
            Input(Datei, StartVerzögerung)
            Input(Datei, Wiederholungen)
            Input(Datei, Vorschläge)
            Input(Datei, TaktNummerAnzeige)
            Input(Datei, NotenNameAnzeigen)
            Input(Datei, AkkordGeneratorAnzeige)
            Input(Datei, InstrumentNummerDefault)
            Input(Datei, TextMitRahmenDefault)
            Input(Datei, ZitherBlattLinkerRand)
            Input(Datei, ZitherBlattUntererRand)
            Input(Datei, ZitherBlattNotenabstand)
            Input(Datei, ZitherBlattNotenHöhe)
            Input(Datei, FussZeilePfad)
            Input(Datei, ZitherLinienBreite)
            Input(Datei, ZitherSchlussLinienArt)
            Input(Datei, ZitherMarkierungAktiv)
            Input(Datei, ZitherWiederholLinieAktiv)
            Input(Datei, ZitherTeilLinieAktiv)
            Input(Datei, PfeileEin)
            Input(Datei, KorrekturSchrägerBlickAktiv)
            Input(Datei, KorrekturSchrägerBlickProzent)
            Input(Datei, DruckVorschauEin)
            Input(Datei, StückListeMonate)
            Input(Datei, PersoEinstellungenAktiv)
            Input(Datei, EinstellungVonPersonName)
            Input(Datei, AkkordGrösserKorr)
            Input(Datei, iVersionLesen)
            Input(Datei, iVersionLesen)
            Input(Datei, TeilBezeichnungArt)
            Input(Datei, TeilBezeichnungMarkiert)
            Input(Datei, SaitenBezeichnungEin)
        Catch ex As Exception
            ' Fehlerhafte oder ältere Datei: die gelesenen Werte bleiben, der Rest sind Vorgaben
        Finally
            FileClose(Datei)
        End Try
    End Sub

    ' Einstellungen nach Datei schreiben (beim Schliessen: ZitherEinstellungen und die Kopie
    ' Pfad & ZitherEinstellungenAlt), eine Zeile je Wert, am Ende zweimal die Version.
    Public Sub EinstellungenSpeichern(ByVal Datei As String)
        Dim Nummer As Integer
        Dim iVersionSchreiben As Integer

        iVersionSchreiben = 0
        Nummer = FreeFile()
        Try
            FileOpen(Nummer, Datei, OpenMode.Output)
            WriteLine(Nummer, Sprache)
            WriteLine(Nummer, Pfad)
            WriteLine(Nummer, XML_Pfad)
            WriteLine(Nummer, ScannerPfad)
            WriteLine(Nummer, VGFaktor)
            WriteLine(Nummer, MidiTempo)
            WriteLine(Nummer, StartVerzögerung)
            WriteLine(Nummer, Wiederholungen)
            WriteLine(Nummer, Vorschläge)
            WriteLine(Nummer, TaktNummerAnzeige)
            WriteLine(Nummer, NotenNameAnzeigen)
            WriteLine(Nummer, AkkordGeneratorAnzeige)
            WriteLine(Nummer, InstrumentNummerDefault)
            WriteLine(Nummer, TextMitRahmenDefault)
            WriteLine(Nummer, ZitherBlattLinkerRand)
            WriteLine(Nummer, ZitherBlattUntererRand)
            WriteLine(Nummer, ZitherBlattNotenabstand)
            WriteLine(Nummer, ZitherBlattNotenHöhe)
            WriteLine(Nummer, FussZeilePfad)
            WriteLine(Nummer, ZitherLinienBreite)
            WriteLine(Nummer, ZitherSchlussLinienArt)
            WriteLine(Nummer, ZitherMarkierungAktiv)
            WriteLine(Nummer, ZitherWiederholLinieAktiv)
            WriteLine(Nummer, ZitherTeilLinieAktiv)
            WriteLine(Nummer, PfeileEin)
            WriteLine(Nummer, KorrekturSchrägerBlickAktiv)
            WriteLine(Nummer, KorrekturSchrägerBlickProzent)
            WriteLine(Nummer, DruckVorschauEin)
            WriteLine(Nummer, StückListeMonate)
            WriteLine(Nummer, PersoEinstellungenAktiv)
            WriteLine(Nummer, EinstellungVonPersonName)
            WriteLine(Nummer, AkkordGrösserKorr)
            WriteLine(Nummer, iVersionSchreiben)
            WriteLine(Nummer, iVersionSchreiben)
            WriteLine(Nummer, TeilBezeichnungArt)
            WriteLine(Nummer, TeilBezeichnungMarkiert)
            WriteLine(Nummer, SaitenBezeichnungEin)
        Catch ex As Exception
            ' Beim Schliessen keine Meldung: es gilt dann die zuletzt gespeicherte Einstellung
        Finally
            FileClose(Nummer)
        End Try
    End Sub

    ' Leeres Notenblatt: Tabellen löschen, Zeiger, Tonart/Taktart und Stückdaten auf Anfang
    Public Sub NotenBlattInit()
        Dim i As Short

        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)
        Array.Clear(NotenBildStimmeMark, 0, NotenBildStimmeMark.Length)
        Array.Clear(NotenBildOktaveTaktMark, 0, NotenBildOktaveTaktMark.Length)
        Array.Clear(NotenBildHörenFarbe, 0, NotenBildHörenFarbe.Length)
        Array.Clear(NotenBildTaktNummer, 0, NotenBildTaktNummer.Length)
        Array.Clear(NotenBildTaktOffen, 0, NotenBildTaktOffen.Length)
        Array.Clear(NotenBildTaktOffenPos, 0, NotenBildTaktOffenPos.Length)
        Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        Array.Clear(NotenBildMasstab, 0, NotenBildMasstab.Length)
        Array.Clear(NotenBildTriolen, 0, NotenBildTriolen.Length)
        Array.Clear(NotenBildBindebogen, 0, NotenBildBindebogen.Length)
        Array.Clear(NotenBildFermate, 0, NotenBildFermate.Length)
        Array.Clear(NotenBildSchluss, 0, NotenBildSchluss.Length)
        Array.Clear(NotenBildSchlussSprung, 0, NotenBildSchlussSprung.Length)
        Array.Clear(NotenBildBegleitungStop, 0, NotenBildBegleitungStop.Length)
        Array.Clear(ZeitTaktArray, 0, ZeitTaktArray.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)

        For i = 0 To ZeilenMax + 1
            Tonart(i) = 0
            TonartNeu(i) = 0
            TonartAlt(i) = 0
            Taktart(i) = 44
        Next
        TaktartOffen = False

        pNotenBild = 1
        pNotenBildMax = 0
        ObersteZeile = 1
        ZeilenZahl = 0
        NotenBereichAktiv = 0
        TaktNummernAlt = False

        StückName = ""
        Komponist = ""
        DateiName = ""
        DateiNameOhneExt = ""
        PfadUndDateiName = ""
        StatusSpeichernUnter = ""
        DatenGeändert = False
        NotenBlattErstellenNötig = False
        TransponierenAktiv = False
        TransponierenErlaubt = False
        TransponierenMisslungen = False
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default

        ' Zitherblatt-Werte aus den Einstellungen (EinstellungenLesen läuft vorher)
        InstrumentNummer = InstrumentNummerDefault
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        TextMitRahmen = TextMitRahmenDefault
        ZitherBeideStimmen = "nein"
        ZitherBeideStimmenDatei = "nein"
        BildVorhanden = False
    End Sub

    ' Notenpositionen 0..NotenPosMax+7: Position 10 = mittlere Linie (h'), 4 = c' (Ton 36),
    ' je Position eine halbe Linie; NotenPosY = y-Versatz zur Zeilenmitte (nach unten positiv),
    ' NotenMidi = Tonnummer ohne Vorzeichen.
    Public Sub NotenPosInit()
        Dim Halbton() As Integer = {0, 2, 4, 5, 7, 9, 11}   ' c d e f g a h
        Dim i, Stufe As Integer

        For i = 0 To NotenPosMax + 7
            NotenPosY(i) = (10 - i) * NotenLinienAbstand / 2
            Stufe = i + 3                                   ' Position 0 = f -> Stufe 3 (f) der Oktave unter c'
            NotenMidi(i) = 24 + (Stufe \ 7) * 12 + Halbton(Stufe Mod 7)
        Next
    End Sub

    ' Notenquelle: 1..9 Stimme 1 (Hals auf), 13..21 Stimme 2 (Hals ab), 10..12 Lücke.
    ' Werte wie NotenBild Spalte 4 (32 ganze ... 2 Sechzehntel, punktiert 24, 12, 6, 3).
    Public Sub NotenQuelleInit()
        Dim Werte() As Short = {32, 24, 16, 12, 8, 6, 4, 3, 2}
        Dim i As Short

        Array.Clear(NotenQuelleWert, 0, NotenQuelleWert.Length)
        Array.Clear(NotenQuelleRichtung, 0, NotenQuelleRichtung.Length)
        For i = 0 To 8
            NotenQuelleWert(i + 1) = Werte(i)
            NotenQuelleRichtung(i + 1) = 1
            NotenQuelleWert(i + 13) = Werte(i)
            NotenQuelleRichtung(i + 13) = 2
        Next
    End Sub

    ' Zeichenquelle: Zeichen-Codes (NotenBild Spalte 4) und Erklärungstexte.
    ' Plätze 15..22 = Akkorde A..H (AkkordQuelleSetzen stellt sie je Tonart um).
    Public Sub ZeichenQuelleInit()
        Dim Werte() As Short = {1, -1, -2, 32, 16, 8, 4, 2, 51, 103, 104, 105, 121, 122,
                                65, 66, 67, 68, 69, 70, 71, 72, 109,
                                56, 101, 102, 106, 107, 116, 117, 118, 119, 120,
                                111, 112, 113, 114}
        Dim Texte() As String = {"Kreuz", "Be", "Auflösungszeichen",
                                 "Ganze Pause", "Halbe Pause", "Viertel-Pause", "Achtel-Pause", "Sechzehntel-Pause",
                                 "Triole", "Taktstrich", "Wiederholung Anfang", "Wiederholung Ende",
                                 "Schluss", "Sprung-Ziel",
                                 "Akkord A", "Akkord B", "Akkord C", "Akkord D", "Akkord E", "Akkord F", "Akkord G", "Akkord H",
                                 "Moll",
                                 "Oktave höher", "Zeichen oben", "Zeichen unten", "Begleitung 1", "Begleitung 2",
                                 "Leise", "Mittel", "Laut", "Fermate", "Text",
                                 "Teil 1", "Teil 2", "Teil 3", "Teil 4"}
        Dim i As Short

        Array.Clear(ZeichenQuelleWert, 0, ZeichenQuelleWert.Length)
        Array.Clear(ZeichenErklärungText, 0, ZeichenErklärungText.Length)
        For i = 0 To Werte.Length - 1
            ZeichenQuelleWert(i + 1) = Werte(i)
            ZeichenErklärungText(i + 1) = Texte(i)
        Next
    End Sub

    ' Zitherblatt -> Einstellung von -> Original
    ' Die Werte der persönlichen Einstellung (EinstellungVonLesen) bekommen wieder die Vorgaben
    ' des Programms; EinstellungenLesen setzt so auch seine Vorgaben
    Public Sub EinstellungenVonOriginal()
        FussZeilePfad = 0
        ZitherLinienBreite = 0.3
        ZitherSchlussLinienArt = 0
        ZitherMarkierungAktiv = 1
        ZitherWiederholLinieAktiv = 1
        ZitherTeilLinieAktiv = 1
        PfeileEin = 1
        AkkordGrösserKorr = 0
        PersoEinstellungenAktiv = False
        EinstellungVonPersonName = ""
    End Sub

    ' Instrument programmieren abbrechen
    ' (das vor dem Programmieren gerettete Notenblatt kommt zurück)
    Public Sub NotenBlattZurückStellen()
        If Not ProgrammierNotenBlattAktiv Then Exit Sub
        If ZitherMasseOffen Then frmZitherMasse.Close()
        NotenBlattErstellen()
        ProgrammierNotenBlattAktiv = False
        InstrumentEingabeAktiv = False
        ObersteZeile = 1
        NotenblattZeichnen(ObersteZeile)
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Bearbeiten: Notenbild umbauen, Transponieren


    ' Lineal: NotenBildMasstab(Eintrag, 1) = fortlaufendes x des abgerollten Stücks in der
    ' Leseordnung Sort (die TeilNachObenSchieben eben umgestellt hat); ein Rücksprung oder
    ' Zeilenwechsel zählt 30 wie beim Noten-Bereich. Spalte 2 = 1 für Taktstriche.
    Public Sub MasstabFüllen()
        Dim i, k, Abstand As Integer

        For i = 1 To pNotenBildMax
            k = Sort(i)
            If i = 1 Then
                NotenBildMasstab(k, 1) = Math.Max(0, NotenBild(k, 2) - (NotenAnfangX + 10))
            Else
                Abstand = NotenBild(k, 2) - NotenBild(Sort(i - 1), 2)
                If Abstand < 0 Or NotenBild(k, 1) <> NotenBild(Sort(i - 1), 1) Then Abstand = 30
                NotenBildMasstab(k, 1) = NotenBildMasstab(Sort(i - 1), 1) + Abstand
            End If
            If NotenBild(k, 5) = 0 And NotenBild(k, 4) = 103 Then
                NotenBildMasstab(k, 2) = 1
            Else
                NotenBildMasstab(k, 2) = 0
            End If
        Next
    End Sub

    ' Zeile und x aus dem Lineal: Zeilenbreite NotenEndeX - NotenAnfangX - 20, Zeilen beginnen
    ' bei NotenAnfangX + 10, Noten auf das Raster von 10.
    Public Sub PositionenKorrigieren()
        Dim i, k, Breite As Integer

        Breite = NotenEndeX - NotenAnfangX - 20
        For i = 1 To pNotenBildMax
            k = Sort(i)
            NotenBild(k, 1) = NotenBildMasstab(k, 1) \ Breite + 1
            PositionSetzen(k, NotenBildMasstab(k, 1) Mod Breite)
        Next
    End Sub

    Private Sub PositionSetzen(ByVal k As Integer, ByVal xRel As Integer)
        Dim x As Integer = NotenAnfangX + 10 + xRel
        If NotenBild(k, 5) <> 0 Then x = Math.Floor((x + 5) / 10) * 10
        NotenBild(k, 2) = x
    End Sub

    ' Zeilenumbrüche auf Taktstriche legen: ein Takt, der nicht mehr in die Zeile passt, beginnt
    ' die nächste Zeile (nur ein Takt länger als eine Zeile wird geteilt). 103 / 105 gleich nach
    ' dem Taktstrich an derselben Stelle bleiben bei ihm. Mehr als ZeilenMax Zeilen:
    ' FehlerZusammenschieben.
    Public Sub ZusammenschiebenOptimieren()
        Dim i, j, von, Zeile, ZeileVon, Anfang, Breite, m As Integer

        Breite = NotenEndeX - NotenAnfangX - 20
        FehlerZusammenschieben = False
        Zeile = 1
        ZeileVon = 1                                ' Leseposition des ersten Eintrags der Zeile
        Anfang = 0
        von = 1
        For i = 1 To pNotenBildMax
            If NotenBildMasstab(Sort(i), 2) = 1 Or i = pNotenBildMax Then
                Do While i < pNotenBildMax AndAlso NotenBild(Sort(i + 1), 5) = 0 AndAlso (NotenBild(Sort(i + 1), 4) = 103 Or NotenBild(Sort(i + 1), 4) = 105) _
                         AndAlso NotenBildMasstab(Sort(i + 1), 1) = NotenBildMasstab(Sort(i), 1)
                    i += 1
                Loop
                If NotenBildMasstab(Sort(i), 1) - Anfang > Breite And von > ZeileVon Then
                    Zeile += 1
                    ZeileVon = von
                    Anfang = NotenBildMasstab(Sort(von), 1)
                End If
                For j = von To i
                    m = NotenBildMasstab(Sort(j), 1) - Anfang
                    If m > Breite Then
                        Zeile += 1
                        ZeileVon = j
                        Anfang = NotenBildMasstab(Sort(j), 1)
                        m = 0
                    End If
                    NotenBild(Sort(j), 1) = Zeile
                    PositionSetzen(Sort(j), m)
                Next
                von = i + 1
            End If
        Next
        If Zeile > ZeilenMax Then FehlerZusammenschieben = True
    End Sub

    ' Abstände mit ZusammenFaktor strecken/stauchen; der Abstand eines Vorzeichens zu seiner Note bleibt.
    Public Sub Zusammenschieben()
        Dim i, k, Vorher As Integer
        Dim Neu(pNotenBildMax) As Integer

        SortierenNotenBild()
        MasstabFüllen()
        For i = 1 To pNotenBildMax
            k = Sort(i)
            If i = 1 Then
                Neu(i) = NotenBildMasstab(k, 1)
            Else
                Vorher = Sort(i - 1)
                If NotenBild(Vorher, 5) = 0 And (NotenBild(Vorher, 4) = -2 Or NotenBild(Vorher, 4) = -1 Or NotenBild(Vorher, 4) = 1) Then
                    Neu(i) = Neu(i - 1) + NotenBildMasstab(k, 1) - NotenBildMasstab(Vorher, 1)
                Else
                    Neu(i) = Neu(i - 1) + CInt((NotenBildMasstab(k, 1) - NotenBildMasstab(Vorher, 1)) * ZusammenFaktor)
                End If
            End If
        Next
        For i = 1 To pNotenBildMax
            NotenBildMasstab(Sort(i), 1) = Neu(i)
        Next
        PositionenKorrigieren()
        ZusammenschiebenOptimieren()
        BearbeitenFertig("BearbeitenZS")
        If FehlerZusammenschieben = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
    End Sub

    ' Gemeinsamer Schluss der Bearbeiten-Punkte: Zustand für "Speichern unter", Notenblatt ab Zeile 1
    Friend Sub BearbeitenFertig(ByVal Status As String)
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = Status
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        If Not frmZither.VScrollBar1.Value = 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If
    End Sub

    ' Lineal hinter den Lesepositionen von..bis um deren Länge zurücknehmen (Lücke schliessen)
    Private Sub MasstabLückeSchliessen(ByVal von As Integer, ByVal bis As Integer)
        Dim i, Länge As Integer

        If bis >= pNotenBildMax Then Exit Sub
        Länge = NotenBildMasstab(Sort(bis + 1), 1) - NotenBildMasstab(Sort(von), 1)
        For i = bis + 1 To pNotenBildMax
            NotenBildMasstab(Sort(i), 1) -= Länge
        Next
    End Sub

    ' Teil TeilStart (Zeichen 110 + TeilStart bis vor das nächste Teilzeichen 111..114) löschen
    Public Sub TeilLöschen()
        Dim i, TeilAnfang, TeilEnde As Integer

        SortierenNotenBild()
        For i = 1 To pNotenBildMax
            If TeilAnfang > 0 Then
                If NotenBild(Sort(i), 4) > 110 And NotenBild(Sort(i), 4) < 115 And NotenBild(Sort(i), 5) = 0 Then
                    TeilEnde = i - 1
                    Exit For
                ElseIf i = pNotenBildMax Then
                    TeilEnde = i
                End If
            End If
            If NotenBild(Sort(i), 4) = 110 + TeilStart And NotenBild(Sort(i), 5) = 0 And TeilAnfang = 0 Then
                TeilAnfang = i
                If i = pNotenBildMax Then TeilEnde = i
            End If
        Next
        If TeilAnfang = 0 Or TeilEnde = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Teil fehlt !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If

        MasstabFüllen()
        MasstabLückeSchliessen(TeilAnfang, TeilEnde)
        For i = TeilAnfang To TeilEnde
            NotenBild(Sort(i), 1) = 0
        Next
        NotenbildGelöschtesEntfernen()
        PositionenKorrigieren()
        ZusammenschiebenOptimieren()
        BearbeitenFertig("BearbeitenTL")
        If FehlerZusammenschieben = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
    End Sub

    ' Noten der Stimme StimmeNr und ihre Vorzeichen löschen. Modus "n": vom Menü (Zustand und
    ' Neuzeichnen), sonst nur löschen (ZweitStimmeGenerator).
    Public Sub StimmeLöschen(ByVal StimmeNr As Short, ByVal Modus As String)
        Dim i, k As Integer

        SortierenNotenBild()
        VorzeichenStimmeSetzen()
        For i = 1 To pNotenBildMax
            k = Sort(i)
            If NotenBild(k, 5) <> 0 Then
                If NotenBild(k, 9) = StimmeNr Then NotenBild(k, 1) = 0
            ElseIf NotenBild(k, 4) = -2 Or NotenBild(k, 4) = -1 Or NotenBild(k, 4) = 1 Then
                If NotenBildZeichenStimme(k) = StimmeNr Then NotenBild(k, 1) = 0
            End If
        Next
        NotenbildGelöschtesEntfernen()
        If Modus = "n" Then BearbeitenFertig("BearbeitenSL" & StimmeNr)
    End Sub

    ' 1. und 2. Stimme tauschen: Stimme (Spalte 9) und Halsrichtung (Spalte 5)
    Public Sub StimmenAustauschen()
        Dim i As Integer

        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) > 0 And NotenBild(i, 5) <> 0 Then
                NotenBild(i, 9) = 3 - NotenBild(i, 9)
                NotenBild(i, 5) = 3 - NotenBild(i, 5)
            End If
        Next
        BearbeitenFertig("BearbeitenSA")
    End Sub

    ' Gleich wiederholte Folgen von mindestens KompMinimumTakte Takten: die Wiederholung wird
    ' gelöscht, die Folge bekommt Wiederholungszeichen (104 am Anfang, 105 am Ende).
    Public Sub Komprimieren()
        Dim i, j, n, s, L, von As Integer
        Dim Gleich As Boolean
        Dim Gefunden As Boolean = False
        Dim TaktVon(pNotenBildMax + 1) As Integer
        Dim TaktBis(pNotenBildMax + 1) As Integer
        Dim Signatur(pNotenBildMax + 1) As String
        Dim Neu As New List(Of Integer())

        SortierenNotenBild()
        n = 0
        von = 1
        For i = 1 To pNotenBildMax
            If (NotenBild(Sort(i), 5) = 0 And NotenBild(Sort(i), 4) = 103) Or i = pNotenBildMax Then
                n += 1
                TaktVon(n) = von
                TaktBis(n) = i
                Signatur(n) = ""
                For j = von To i
                    If Not (NotenBild(Sort(j), 5) = 0 And NotenBild(Sort(j), 4) = 103) Then
                        Signatur(n) &= NotenBild(Sort(j), 4) & "," & NotenBild(Sort(j), 5) & "," & NotenBild(Sort(j), 6) & "," & NotenBild(Sort(j), 7) & "," & NotenBild(Sort(j), 9) & ";"
                    End If
                Next
                von = i + 1
            End If
        Next

        MasstabFüllen()
        s = 1
        Do While s <= n
            Gleich = False
            For L = (n - s + 1) \ 2 To KompMinimumTakte Step -1
                Gleich = True
                For j = 0 To L - 1
                    If Signatur(s + j) <> Signatur(s + L + j) Or Signatur(s + j) = "" Then Gleich = False : Exit For
                Next
                If Gleich Then Exit For
            Next
            If Gleich Then
                Gefunden = True
                ' Wiederholungszeichen vor dem ersten Eintrag (der dafür 14 weiter rechts steht)
                ' und vor dem Taktstrich am Ende
                For i = TaktVon(s) To pNotenBildMax
                    NotenBildMasstab(Sort(i), 1) += 14
                Next
                Neu.Add({Sort(TaktVon(s)), 104, -6, -12})
                Neu.Add({Sort(TaktBis(s + L - 1)), 105, -4, -4})
                MasstabLückeSchliessen(TaktVon(s + L), TaktBis(s + 2 * L - 1))
                For i = TaktVon(s + L) To TaktBis(s + 2 * L - 1)
                    NotenBild(Sort(i), 1) = 0
                Next
                s += 2 * L
            Else
                s += 1
            End If
        Loop
        If Not Gefunden Then
            If XML_AutomatBetrieb = False Then MsgBox(frmZitherSprache.UebersetzenSatz("Keine Wiederholungen gefunden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        For Each z As Integer() In Neu
            NotenBild(pNotenBild, 1) = NotenBild(z(0), 1)
            NotenBild(pNotenBild, 2) = NotenBild(z(0), 2) + z(2)
            NotenBild(pNotenBild, 3) = NotenPosY(10)
            NotenBild(pNotenBild, 4) = z(1)
            For j = 5 To 13
                NotenBild(pNotenBild, j) = 0
            Next
            NotenBildMasstab(pNotenBild, 1) = NotenBildMasstab(z(0), 1) + z(3)
            NotenBildMasstab(pNotenBild, 2) = 0
            Sort(pNotenBild) = pNotenBild
            pNotenBildMax = pNotenBild
            If pNotenBild < SpeicherVoll - 50 Then pNotenBild += 1
        Next
        NotenbildGelöschtesEntfernen()
        SortierenNotenBild()
        PositionenKorrigieren()
        ZusammenschiebenOptimieren()
        BearbeitenFertig("BearbeitenKomp")
        If FehlerZusammenschieben = True And XML_AutomatBetrieb = False Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
    End Sub

    ' 2. Stimme zur Melodie: je Note der 1. Stimme eine Note darunter (Terz bis Sexte), die zum
    ' geltenden Akkord passt, ohne Akkord die Terz. Vorhandene 2. Stimme: überschreiben (Ja) oder
    ' nur dort ergänzen, wo sie fehlt (Nein).
    Public Sub ZweitStimmeGenerator()
        Dim i, j, k, d, q, Grundton, Zeile As Integer
        Dim Moll, Vorhanden, Ergänzen, Passt As Boolean

        SortierenNotenBild()
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) <> 0 And NotenBild(i, 9) = 2 Then Vorhanden = True
        Next
        If Vorhanden Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("2.Stimme überschreiben ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten")) = MsgBoxResult.Yes Then
                StimmeLöschen(2, "")
            Else
                Ergänzen = True
            End If
        End If

        Grundton = -1
        For i = 1 To pNotenBildMax
            k = Sort(i)
            Zeile = NotenBild(k, 1)
            If NotenBild(k, 5) = 0 Then
                Select Case NotenBild(k, 4)
                    Case 65 To 72, 75 To 82
                        Grundton = AkkordGrundton(NotenBild(k, 4), Tonart(Zeile))
                        Moll = False
                    Case 109
                        Moll = True
                End Select
            ElseIf NotenBild(k, 9) = 1 And NotenBild(k, 4) >= 2 And NotenBild(k, 4) <= 32 Then
                If Ergänzen Then
                    Passt = False
                    For j = 1 To pNotenBildMax
                        If NotenBild(j, 1) = Zeile And NotenBild(j, 2) = NotenBild(k, 2) And NotenBild(j, 5) <> 0 And NotenBild(j, 9) = 2 Then Passt = True
                    Next
                    If Passt Then Continue For
                End If
                q = NotenBild(k, 7) - 2
                If Grundton >= 0 Then
                    For d = 2 To 5
                        If NotenBild(k, 7) - d < 1 Then Exit For
                        Select Case (NotenMidi(NotenBild(k, 7) - d) + TonartVersetzung(Tonart(Zeile), NotenBild(k, 7) - d) - Grundton + 120) Mod 12
                            Case 0, 7, If(Moll, 3, 4)
                                q = NotenBild(k, 7) - d
                                Exit For
                        End Select
                    Next
                End If
                If q < 1 Or pNotenBild >= SpeicherVoll - 50 Then Continue For
                NotenBild(pNotenBild, 1) = Zeile
                NotenBild(pNotenBild, 2) = NotenBild(k, 2)
                NotenBild(pNotenBild, 3) = NotenPosY(q) + 1
                NotenBild(pNotenBild, 4) = NotenBild(k, 4)
                NotenBild(pNotenBild, 5) = 2
                NotenBild(pNotenBild, 6) = NotenMidi(q)
                NotenBild(pNotenBild, 7) = q
                NotenBild(pNotenBild, 8) = NotenMidi(q)
                NotenBild(pNotenBild, 9) = 2
                For j = 10 To 13
                    NotenBild(pNotenBild, j) = 0
                Next
                Sort(pNotenBild) = pNotenBild
                pNotenBildMax = pNotenBild
                pNotenBild += 1
            End If
        Next
        BearbeitenFertig(If(Ergänzen, "StimmeErgänzt", "StimmeÜberschrieben"))
    End Sub

    ' Versetzung (+1 Kreuz, -1 Be, 0) der Notenposition pos in der Tonart (Anzahl # bzw. -b),
    ' wie VorzeichenFüllen: Kreuze f c g d a e h, Be h e a d g c f.
    Friend Function TonartVersetzung(ByVal TonartWert As Integer, ByVal pos As Integer) As Integer
        Dim Stufe As Integer = ((pos + 3) Mod 7 + 7) Mod 7          ' 0 = c ... 6 = h
        Dim i As Integer

        For i = 0 To Math.Abs(TonartWert) - 1
            If TonartWert > 0 And "3041526".Substring(i Mod 7, 1) = CStr(Stufe) Then Return 1
            If TonartWert < 0 And "6251403".Substring(i Mod 7, 1) = CStr(Stufe) Then Return -1
        Next
        Return 0
    End Function

    ' Halbton (0 = C) eines Akkordzeichens: A..H (65..72), K..R (75..82) einen Halbton höher,
    ' in Be-Tonarten tiefer (wie die Begleitung beim Hören)
    Friend Function AkkordGrundton(ByVal Code As Integer, ByVal TonartWert As Integer) As Integer
        Dim Halbton() As Integer = {9, 10, 0, 2, 4, 5, 7, 11}
        If Code >= 75 Then
            Return (Halbton(Code - 75) + If(TonartWert < 0, 11, 1)) Mod 12
        End If
        Return Halbton(Code - 65)
    End Function

    ' Akkordzeichen zum Halbton: Buchstabe, sonst der versetzte Buchstabe (Be-Tonart: As, Des, Es,
    ' Ges; sonst Cis, Dis, Fis, Gis)
    Friend Function AkkordCode(ByVal Grundton As Integer, ByVal TonartWert As Integer) As Integer
        Dim Halbton() As Integer = {9, 10, 0, 2, 4, 5, 7, 11}
        Dim i As Integer
        For i = 0 To 7
            If Halbton(i) = Grundton Then Return 65 + i
        Next
        For i = 0 To 7
            If Halbton(i) = (Grundton + If(TonartWert < 0, 1, 11)) Mod 12 Then Return 75 + i
        Next
        Return 0
    End Function

    ' Diatonische Stufen der Transposition (Quinte = 4 Stufen); gleiche Tonart: eine Oktave
    Private Function TransponierenStufen(ByVal Intervall As Integer) As Integer
        Dim d As Integer = ((Intervall * 4) Mod 7 + 7) Mod 7
        If d = 0 And TransponierenHöher Then d = 7
        If TransponierenHöher = False Then d -= 7
        Return d
    End Function

    ' Takte für TransponierenOktave markieren (Takte enden am Taktstrich 103): 1 am ersten Eintrag
    ' eines Taktes, dessen Noten nach dem Transponieren unter Position 1 fielen und eine Oktave
    ' höher passen ('8' wird eingefügt); -1 an einem '8' (56), wenn der Takt wieder eine Oktave
    ' tiefer passt.
    Public Sub OktaveMarkieren()
        Dim i, j, von, d, p, Min, Max, Acht As Integer

        Array.Clear(NotenBildOktaveTaktMark, 0, NotenBildOktaveTaktMark.Length)
        If TransponierenStimme > 0 Then
            d = TransponierenStufen(0)
        Else
            d = TransponierenStufen(TonartNeu(1) - Tonart(1))
        End If
        von = 1
        For i = 1 To pNotenBildMax
            If (NotenBild(Sort(i), 5) = 0 And NotenBild(Sort(i), 4) = 103) Or i = pNotenBildMax Then
                Min = 1000
                Max = -1000
                Acht = 0
                For j = von To i
                    If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 4) >= 2 And NotenBild(Sort(j), 4) <= 32 Then
                        p = NotenBild(Sort(j), 7)
                        If TransponierenStimme = 0 Or NotenBild(Sort(j), 9) = TransponierenStimme Then p += d
                        Min = Math.Min(Min, p)
                        Max = Math.Max(Max, p)
                    ElseIf NotenBild(Sort(j), 5) = 0 And NotenBild(Sort(j), 4) = 56 And Acht = 0 Then
                        Acht = Sort(j)
                    End If
                Next
                If Max > -1000 Then
                    If Acht > 0 Then
                        If Min - 7 >= 1 Then NotenBildOktaveTaktMark(Acht) = -1
                    ElseIf Min < 1 And Max + 7 <= NotenPosMax Then
                        NotenBildOktaveTaktMark(Sort(von)) = 1
                    End If
                End If
                von = i + 1
            End If
        Next
    End Sub

    ' Noten und Vorzeichen der Zeile um die Stufen von TonartAlt nach TonartNeu verschieben (nur
    ' die Stimme TransponierenStimme, wenn > 0). Die Oktave, die TransponierenOktave danach je Takt
    ' dazugibt, zählt bei der Bereichsprüfung mit; ausserhalb 1..NotenPosMax: "Ausser Bereich".
    Public Sub TransponierenNoten(ByVal Zeile As Integer)
        Dim i, k, d, p, Oktave, Wert, Versetzung As Integer

        d = TransponierenStufen(TonartNeu(Zeile) - TonartAlt(Zeile))
        Oktave = 0
        For i = 1 To pNotenBildMax
            k = Sort(i)
            If NotenBildOktaveTaktMark(k) = 1 Then Oktave = 7
            If NotenBildOktaveTaktMark(k) = -1 Then Oktave = -7
            Wert = NotenBild(k, 4)
            If NotenBild(k, 1) = Zeile And (TransponierenStimme = 0 Or NotenBildStimmeMark(k) = TransponierenStimme) Then
                If NotenBild(k, 5) <> 0 And Wert >= 2 And Wert <= 32 Then
                    p = NotenBild(k, 7) + d
                    If p + Oktave < 1 Or p + Oktave > NotenPosMax Then
                        p = Math.Min(Math.Max(p + Oktave, 1), NotenPosMax) - Oktave
                        NotenBildFehler(k) = "Ausser Bereich"
                        NotenBildFehlerZeile(k) = Zeile
                        TransponierenMisslungen = True
                    End If
                    NotenBild(k, 7) = p
                    If p >= 0 Then
                        NotenBild(k, 3) = NotenPosY(p) + 1
                        NotenBild(k, 6) = NotenMidi(p)
                    End If
                ElseIf NotenBild(k, 5) = 0 And (Wert = -2 Or Wert = -1 Or Wert = 1) Then
                    ' Versetzung gegenüber der Tonart bleibt: fis in C wird cis in G, h in F
                    Versetzung = If(Wert = -2, 0, Wert) - TonartVersetzung(TonartAlt(Zeile), NotenBild(k, 7))
                    p = NotenBild(k, 7) + d
                    p = Math.Min(Math.Max(p + Oktave, 1), NotenPosMax) - Oktave
                    Versetzung += TonartVersetzung(TonartNeu(Zeile), p)
                    NotenBild(k, 4) = If(Versetzung > 0, 1, If(Versetzung < 0, -1, -2))
                    NotenBild(k, 7) = p
                    If p >= 0 Then
                        NotenBild(k, 3) = NotenPosY(p)
                        NotenBild(k, 6) = NotenMidi(p)
                    End If
                End If
            End If
            If NotenBild(k, 5) = 0 And Wert = 103 Then Oktave = 0
        Next
    End Sub

    ' Akkordzeichen der Zeile um das Intervall der Tonarten verschieben (Quinte = 7 Halbtöne) und
    ' in der neuen Tonart schreiben
    Public Sub TransponierenAkkorde(ByVal Zeile As Integer)
        Dim i, Halbtöne As Integer

        Halbtöne = (TonartNeu(Zeile) - TonartAlt(Zeile)) * 7
        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) = Zeile And NotenBild(i, 5) = 0 Then
                Select Case NotenBild(i, 4)
                    Case 65 To 72, 75 To 82
                        NotenBild(i, 4) = AkkordCode((AkkordGrundton(NotenBild(i, 4), TonartAlt(Zeile)) + Halbtöne + 120) Mod 12, TonartNeu(Zeile))
                End Select
            End If
        Next
    End Sub

    ' Achtel-Takt -> Viertel-Takt: Noten- und Pausenwerte verdoppeln, x/8 wird x/4
    Public Sub TransponierenTakt()
        Dim i As Integer

        If Taktart(1) Mod 10 <> 8 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Nur ein Achtel-Takt kann in einen Viertel-Takt umgesetzt werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
            Exit Sub
        End If
        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) > 0 And ((NotenBild(i, 5) <> 0 And NotenBild(i, 4) > 16 And NotenBild(i, 4) <= 32) Or (NotenBild(i, 5) = 0 And NotenBild(i, 4) = 32)) Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Halbe und ganze Noten können nicht verdoppelt werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
                Exit Sub
            End If
        Next
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) <> 0 And NotenBild(i, 4) >= 2 And NotenBild(i, 4) <= 16 Then NotenBild(i, 4) *= 2
            If NotenBild(i, 5) = 0 And (NotenBild(i, 4) = 2 Or NotenBild(i, 4) = 4 Or NotenBild(i, 4) = 8 Or NotenBild(i, 4) = 16) Then NotenBild(i, 4) *= 2
        Next
        For i = 1 To ZeilenMax
            If Taktart(i) Mod 10 = 8 Then Taktart(i) = Taktart(i) - 4
        Next
        TransponierenAktiv = True
        TransponierenErlaubt = False
        NotenBlattErstellenNötig = True
        StatusSpeichernUnter = "TransponierenTakt"
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Hören: Midi vorbereiten, Player, Farben beim Abspielen


    ' Player anhalten und die Midi-Datei freigeben, damit sie neu geschrieben werden kann
    Public Sub PlayerSchliessen()
        frmZither.Player.URL = ""
        frmZither.gbxPlayer.Visible = False
        frmZither.lblCursor.Visible = False
        AbspielenLäuft = False
        PlayerStartAktiv = False
        StartVerzögerungAktiv = False
        StatusMidiHören = False
    End Sub

    ' Länge einer Note oder Pause in ZeitTakten wie MidiArrayFüllen: Wert × FaktorStrich der Taktart,
    ' Triolen mit ihrer Länge aus NotenBildTriolen
    Private Function MidiNotenLänge(ByVal eintrag As Integer) As Integer
        Dim zt As Integer
        If TaktartOffen = True Then zt = NotenBildTaktOffen(eintrag) Else zt = Taktart(NotenBild(eintrag, 1))
        Select Case zt
            Case 24, 38, 68, 98
                If NotenBildTriolen(eintrag, 1) > 0 Then Return NotenBildTriolen(eintrag, 3)
                Return NotenBild(eintrag, 4) * 2
            Case Else
                If NotenBildTriolen(eintrag, 1) > 0 Then Return NotenBildTriolen(eintrag, 2)
                Return NotenBild(eintrag, 4)
        End Select
    End Function

    ' Eine Triole (Zeichen 51) gilt für die drei aufeinander folgenden Noten einer Stimme in ihrer Zeile,
    ' über deren Mitte sie steht. Spalte 1 = Platz in der Triole, 2 / 3 = klingende Länge bei FaktorStrich
    ' 1 / 2 (zwei Drittel, auf ganze ZeitTakte so gerundet, dass die Triole genau aufgeht)
    Public Sub TrioleMarkieren()
        Dim k, j, s, i, eintrag, abstand, bestAbstand, summe As Integer
        Dim noten As New List(Of Integer)
        Dim gruppe() As Integer = Nothing

        Array.Clear(NotenBildTriolen, 0, NotenBildTriolen.Length)
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 4) <> 51 Or NotenBild(eintrag, 5) <> 0 Or NotenBild(eintrag, 1) < 1 Then Continue For
            bestAbstand = Integer.MaxValue
            For s = 1 To 2
                noten.Clear()
                For j = 1 To pNotenBildMax
                    If NotenBild(Sort(j), 1) = NotenBild(eintrag, 1) And NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = s Then
                        If NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 Then noten.Add(Sort(j))
                    End If
                Next
                For j = 0 To noten.Count - 3
                    abstand = Math.Abs(2 * NotenBild(eintrag, 2) - NotenBild(noten(j), 2) - NotenBild(noten(j + 2), 2))
                    If abstand < bestAbstand Then
                        bestAbstand = abstand
                        gruppe = {noten(j), noten(j + 1), noten(j + 2)}
                    End If
                Next
            Next
            If bestAbstand = Integer.MaxValue Then Continue For
            summe = 0
            For i = 0 To 2
                NotenBildTriolen(gruppe(i), 1) = CShort(i + 1)
                NotenBildTriolen(gruppe(i), 2) = CShort(Math.Floor((summe + NotenBild(gruppe(i), 4)) * 2 / 3) - Math.Floor(summe * 2 / 3))
                NotenBildTriolen(gruppe(i), 3) = CShort(Math.Floor((summe + NotenBild(gruppe(i), 4)) * 4 / 3) - Math.Floor(summe * 4 / 3))
                summe = summe + NotenBild(gruppe(i), 4)
            Next
        Next
    End Sub

    ' Anfangszeit (ZeitTakte) jedes Eintrags. Jede Stimme hat ihre Uhr; Noten einer Stimme am gleichen
    ' x klingen zusammen; Pausen zählen für die 1. Stimme (für die 2. wenn ihr zugeordnet); an Taktstrich
    ' und Wiederholungszeichen gehen beide Uhren auf das Taktende. Ein Zeichen bekommt die Zeit der
    ' 1. Stimme an seiner Stelle, über einer Note (bis 5 rechts davon) deren Anfang.
    Public Sub ZeitTaktBerechnen()
        Dim k, eintrag, s, wert As Integer
        Dim uhr(2), letzteZeile(2), letzteX(2), letzterStart(2) As Integer
        Dim gleicheStelle As Boolean

        Array.Clear(ZeitTaktArray, 0, ZeitTaktArray.Length)
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 1) < 1 Then Continue For
            wert = NotenBild(eintrag, 4)
            If wert > 1 And wert < 33 Then
                s = 1
                If NotenBild(eintrag, 9) = 2 Or (NotenBild(eintrag, 5) = 0 And NotenBildZeichenStimme(eintrag) = 2) Then s = 2
                If NotenBild(eintrag, 5) <> 0 And NotenBild(eintrag, 1) = letzteZeile(s) And NotenBild(eintrag, 2) = letzteX(s) Then
                    ZeitTaktArray(eintrag) = letzterStart(s)
                Else
                    ZeitTaktArray(eintrag) = uhr(s)
                End If
                letzteZeile(s) = NotenBild(eintrag, 1)
                letzteX(s) = NotenBild(eintrag, 2)
                letzterStart(s) = ZeitTaktArray(eintrag)
                uhr(s) = ZeitTaktArray(eintrag) + MidiNotenLänge(eintrag)
            Else
                gleicheStelle = NotenBild(eintrag, 1) = letzteZeile(1) And Math.Abs(NotenBild(eintrag, 2) - letzteX(1)) <= 5
                If gleicheStelle And wert <> 103 And wert <> 105 Then
                    ZeitTaktArray(eintrag) = letzterStart(1)
                Else
                    ZeitTaktArray(eintrag) = uhr(1)
                End If
                If wert >= 103 And wert <= 105 Then
                    uhr(1) = Math.Max(uhr(1), uhr(2))
                    uhr(2) = uhr(1)
                End If
            End If
        Next
    End Sub

    ' Mehrere Akkorde über einer Note der Stimme: ein Akkord-, Moll-, Begleit- oder Lautstärke-Zeichen,
    ' das zwischen zwei Noten steht, bekommt die Zeit nach seinem x, auf ganze Schläge (8) gerundet;
    ' ein längerer Akkordname vor seiner Note gehört um seinen Überstand weiter zu ihr (AkkordNameÜberstand)
    Public Sub ZeitTaktMehrfachAkkorde(ByVal StimmeNr As Short)
        Dim k, j, eintrag, a, b, überstand As Integer

        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 5) <> 0 Or NotenBild(eintrag, 1) < 1 Then Continue For
            Select Case NotenBild(eintrag, 4)
                Case 65 To 72, 75 To 82, 106, 107, 109, 116 To 118
                    a = 0
                    b = 0
                    For j = 1 To pNotenBildMax
                        If NotenBild(Sort(j), 1) = NotenBild(eintrag, 1) And NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = StimmeNr And NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 Then
                            If NotenBild(Sort(j), 2) <= NotenBild(eintrag, 2) Then a = Sort(j)
                            If NotenBild(Sort(j), 2) > NotenBild(eintrag, 2) And b = 0 Then b = Sort(j)
                        End If
                    Next
                    If a = 0 Or b = 0 Then Continue For
                    If NotenBild(eintrag, 4) < 100 Then überstand = AkkordNameÜberstand(NotenBild(eintrag, 4), Tonart(NotenBild(eintrag, 1))) Else überstand = 0
                    If NotenBild(eintrag, 2) - NotenBild(a, 2) <= 5 Or NotenBild(b, 2) - NotenBild(eintrag, 2) <= 5 + überstand Then Continue For
                    ZeitTaktArray(eintrag) = ZeitTaktArray(a) + CInt((NotenBild(eintrag, 2) - NotenBild(a, 2)) / (NotenBild(b, 2) - NotenBild(a, 2)) * (ZeitTaktArray(b) - ZeitTaktArray(a)) / 8) * 8
            End Select
        Next
    End Sub

    ' Noten der 2. Stimme am gleichen Platz (Zeile, x) wie eine Note der 1. Stimme übernehmen deren Zeit;
    ' die folgenden Noten der 2. Stimme rücken um den gleichen Betrag mit
    Public Sub ZeitTaktMehrfachAkkordeUebernehmen()
        Dim k, j, eintrag, versatz As Integer

        versatz = 0
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 5) = 0 Or NotenBild(eintrag, 9) <> 2 Or NotenBild(eintrag, 1) < 1 Then Continue For
            For j = 1 To pNotenBildMax
                If NotenBild(Sort(j), 1) = NotenBild(eintrag, 1) And NotenBild(Sort(j), 2) = NotenBild(eintrag, 2) And NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = 1 Then
                    versatz = ZeitTaktArray(Sort(j)) - ZeitTaktArray(eintrag)
                    Exit For
                End If
            Next
            ZeitTaktArray(eintrag) = ZeitTaktArray(eintrag) + versatz
        Next
    End Sub

    ' Takte mit dem Oktavzeichen (56) sind eine Oktave höher geschrieben als sie klingen: Spalte 8 - 12
    Public Sub OktaveMidiKorrigieren()
        Dim k, j, von As Integer
        Dim oktave As Boolean

        von = 1
        For k = 1 To pNotenBildMax
            If NotenBild(Sort(k), 4) = 56 And NotenBild(Sort(k), 5) = 0 Then oktave = True
            If (NotenBild(Sort(k), 4) = 103 And NotenBild(Sort(k), 5) = 0) Or k = pNotenBildMax Then
                If oktave Then
                    For j = von To k
                        If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 Then NotenBild(Sort(j), 8) -= 12
                    Next
                End If
                oktave = False
                von = k + 1
            End If
        Next
    End Sub

    ' Ein Bogen (101 oben, 102 unten) zwischen zwei gleich hohen Noten einer Stimme ist ein Haltebogen einer
    ' Stimme, zuerst der eigenen (101 der 1., 102 der 2.), sonst der anderen:
    ' "bba" Anfang, "bbea" Ende und Anfang, "bbe" Ende. Eine Fermate (119) gilt für die nächste Note ihrer Zeile.
    Public Sub BindebogenMarkieren()
        Dim k, j, s, eintrag, vor, nach, nächste As Integer

        For k = 0 To SpeicherVoll
            NotenBildBindebogen(k) = ""
        Next
        Array.Clear(NotenBildFermate, 0, NotenBildFermate.Length)
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 5) <> 0 Or NotenBild(eintrag, 1) < 1 Then Continue For
            Select Case NotenBild(eintrag, 4)
                Case 101, 102
                    For Each s In If(NotenBild(eintrag, 4) = 101, {1, 2}, {2, 1})
                        vor = 0
                        nach = 0
                        For j = k - 1 To 1 Step -1
                            If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = s And NotenBild(Sort(j), 1) > 0 Then vor = Sort(j) : Exit For
                        Next
                        For j = k + 1 To pNotenBildMax
                            If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = s And NotenBild(Sort(j), 1) > 0 Then nach = Sort(j) : Exit For
                        Next
                        If vor > 0 And nach > 0 Then
                            If NotenBild(vor, 8) = NotenBild(nach, 8) Then
                                If NotenBildBindebogen(vor) = "bbe" Then NotenBildBindebogen(vor) = "bbea" Else NotenBildBindebogen(vor) = "bba"
                                If NotenBildBindebogen(nach) = "bba" Then NotenBildBindebogen(nach) = "bbea" Else NotenBildBindebogen(nach) = "bbe"
                                Exit For
                            End If
                        End If
                    Next
                Case 119
                    nächste = 0
                    For j = 1 To pNotenBildMax
                        If NotenBild(Sort(j), 1) = NotenBild(eintrag, 1) And NotenBild(Sort(j), 5) <> 0 Then
                            If nächste = 0 OrElse Math.Abs(NotenBild(Sort(j), 2) - NotenBild(eintrag, 2)) < Math.Abs(NotenBild(nächste, 2) - NotenBild(eintrag, 2)) Then nächste = Sort(j)
                        End If
                    Next
                    If nächste > 0 Then NotenBildFermate(nächste) = 119
            End Select
        Next
    End Sub

    ' Erster Schluss (121): die letzte Note oder Pause der 1. Stimme vor dem Zeichen wird markiert und
    ' bekommt den Platz in Sort des folgenden zweiten Schlusses (122), zu dem beim zweiten Durchgang
    ' gesprungen wird
    Public Sub SchlussMarkieren()
        Dim k, j, ziel, eintrag As Integer

        Array.Clear(NotenBildSchluss, 0, NotenBildSchluss.Length)
        Array.Clear(NotenBildSchlussSprung, 0, NotenBildSchlussSprung.Length)
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 4) <> 121 Or NotenBild(eintrag, 5) <> 0 Or NotenBild(eintrag, 1) < 1 Then Continue For
            ziel = 0
            For j = k + 1 To pNotenBildMax
                If NotenBild(Sort(j), 4) = 122 And NotenBild(Sort(j), 5) = 0 Then ziel = j : Exit For
            Next
            If ziel = 0 Then Continue For
            For j = k - 1 To 1 Step -1
                If NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 And NotenBild(Sort(j), 9) <> 2 And NotenBild(Sort(j), 1) > 0 Then
                    If NotenBild(Sort(j), 1) < NotenBild(eintrag, 1) Or NotenBild(Sort(j), 2) < NotenBild(eintrag, 2) - 5 Then
                        NotenBildSchluss(Sort(j)) = 121
                        NotenBildSchlussSprung(Sort(j)) = ziel
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    ' Die Wiederholungszeichen (104/105) lesen MidiArrayFüllen und MidiBegleitung selbst aus NotenBild;
    ' vorzumerken ist dafür nichts.
    Public Sub WiederholZeichenMarkieren()
    End Sub

    ' Die Akkorde liest MidiBegleitung selbst aus NotenBild (65-72, 75-82, 109); abzulegen ist nichts.
    Public Sub AkkordeAblegen()
    End Sub

    '-----------------------------------------------------------------------------------------
    ' MusicXML: Takte freistellen

    ' Läuft ein Takt ohne Taktstrich in die nächste Zeile weiter, gelten seine Vorzeichen dort
    ' nicht mehr (VorzeichenLogik beginnt jede Zeile neu): sie werden vor der ersten Note
    ' dieser Lage und Stimme in der neuen Zeile wiederholt.
    Public Sub VorzeichenNeueZeile()
        Dim i, e, zeile, lage, wert, x As Integer
        Dim Offen As New Dictionary(Of Integer, Integer)      'Stimme * 100 + Lage -> Vorzeichen
        Dim Übertrag As New Dictionary(Of Integer, Integer)
        Dim taktOffen As Boolean
        Dim pAlt As Integer = pNotenBildMax

        SortierenNotenBild()
        VorzeichenStimmeSetzen()
        zeile = -1
        For i = 1 To pAlt
            e = Sort(i)
            If NotenBild(e, 1) < 1 Then Continue For
            If NotenBild(e, 1) <> zeile Then
                zeile = NotenBild(e, 1)
                Übertrag = If(taktOffen, New Dictionary(Of Integer, Integer)(Offen), New Dictionary(Of Integer, Integer))
                Offen.Clear()
            End If
            wert = NotenBild(e, 4)
            lage = NotenBild(e, 7)
            taktOffen = True
            If NotenBild(e, 5) = 0 Then
                Select Case wert
                    Case -2, -1, 1
                        Offen(NotenBildZeichenStimme(e) * 100 + lage) = wert
                        Übertrag.Remove(NotenBildZeichenStimme(e) * 100 + lage)
                    Case 103, 104, 105
                        Offen.Clear()
                        Übertrag.Clear()
                        taktOffen = False
                End Select
            ElseIf Übertrag.ContainsKey(NotenBild(e, 9) * 100 + lage) And pNotenBild <= SpeicherVoll Then
                x = NotenBild(e, 2) - xRaster
                NotenBild(pNotenBild, 1) = zeile
                NotenBild(pNotenBild, 2) = x
                NotenBild(pNotenBild, 3) = NotenPosY(lage)
                NotenBild(pNotenBild, 4) = Übertrag(NotenBild(e, 9) * 100 + lage)
                NotenBild(pNotenBild, 7) = lage
                Sort(pNotenBild) = pNotenBild
                Offen(NotenBild(e, 9) * 100 + lage) = NotenBild(pNotenBild, 4)
                Übertrag.Remove(NotenBild(e, 9) * 100 + lage)
                pNotenBild = pNotenBild + 1
            End If
        Next
        pNotenBildMax = pNotenBild - 1
        SortierenNotenBild()
    End Sub

End Module
