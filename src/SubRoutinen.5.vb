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

    ' Einstellungen aus ZitherEinstellungen lesen (Reihenfolge wie EinstellungenSpeichern).
    ' Ohne Datei: neue Installation mit Vorgaben. Keine Meldungen (Timer beim Start).
    Public Sub EinstellungenLesen()
        Dim Datei As Integer
        Dim iVersionLesen As Integer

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
        FussZeilePfad = 0
        ZitherLinienBreite = 0.3
        ZitherSchlussLinienArt = 0
        ZitherMarkierungAktiv = 1
        ZitherWiederholLinieAktiv = 1
        ZitherTeilLinieAktiv = 1
        PfeileEin = 1
        KorrekturSchrägerBlickAktiv = 0
        KorrekturSchrägerBlickProzent = 1
        DruckVorschauEin = 1
        StückListeMonate = 1000
        PersoEinstellungenAktiv = False
        EinstellungVonPersonName = ""
        AkkordGrösserKorr = 0

        If Not System.IO.File.Exists(ZitherEinstellungen) Then
            NeuInstallation = True
            Exit Sub
        End If
        NeuInstallation = False

        Datei = FreeFile()
        Try
            FileOpen(Datei, ZitherEinstellungen, OpenMode.Input)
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
            ZeichenErklärungText(i + 1) = frmZitherSprache.UebersetzenWort(Texte(i))
        Next
    End Sub

    ' Zitherblatt -> Einstellung von -> Original
    Public Sub EinstellungenVonOriginal()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Instrument programmieren abbrechen
    Public Sub NotenBlattZurückStellen()
        Throw New NotImplementedException("Instruments")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Bearbeiten: Notenbild umbauen, Transponieren


    Public Sub MasstabFüllen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub PositionenKorrigieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub ZusammenschiebenOptimieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub Zusammenschieben()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TeilLöschen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub StimmeLöschen(ByVal StimmeNr As Short, ByVal Modus As String)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub StimmenAustauschen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub Komprimieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub ZweitStimmeGenerator()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub OktaveMarkieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenNoten(ByVal Zeile As Integer)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenAkkorde(ByVal Zeile As Integer)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenTakt()
        Throw New NotImplementedException("Editing")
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

    Public Sub TrioleMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktBerechnen()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktMehrfachAkkorde(ByVal StimmeNr As Short)
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktMehrfachAkkordeUebernehmen()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub OktaveMidiKorrigieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub BindebogenMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub SchlussMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub WiederholZeichenMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub AkkordeAblegen()
        Throw New NotImplementedException("Listening")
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
