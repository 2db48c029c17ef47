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
    ' das zwischen zwei Noten steht, bekommt die Zeit nach seinem x, auf ganze Schläge (8) gerundet
    Public Sub ZeitTaktMehrfachAkkorde(ByVal StimmeNr As Short)
        Dim k, j, eintrag, a, b As Integer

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
                    If NotenBild(eintrag, 2) - NotenBild(a, 2) <= 5 Or NotenBild(b, 2) - NotenBild(eintrag, 2) <= 5 Then Continue For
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

    ' Bögen (101 oben, 102 unten) zwischen zwei gleich hohen Noten einer Stimme sind Haltebögen:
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
                    For s = 1 To 2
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

    Public Sub VorzeichenNeueZeile()
        Throw New NotImplementedException("MusicXML")
    End Sub

End Module
