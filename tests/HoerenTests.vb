Public Class HoerenTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
        pNotenBildMax = 0
        pNotenBild = 1
        For i = 1 To ZeilenMax
            Tonart(i) = 0
            Taktart(i) = 44
        Next
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        StartVerzögerung = 0
        Wiederholungen = 0
        MidiTempo = MidiTempoNormal
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SubRoutinen.PlayerSchliessen()
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Note (Stimme 1/2) an Notenposition oder Zeichen (Stimme 0) wie sie die Maus anlegt
    Private Shared Sub Eintrag(zeile As Integer, x As Integer, wert As Integer, Optional pos As Integer = 0, Optional stimme As Integer = 0)
        ' Sign entries (stimme 0) set only line, x, value and position. Notes also get y from
        ' NotenPosY(pos) + 1, the voice in columns 5 and 9, and the pitch in columns 6 and 8. For
        ' example, Eintrag(1, 110, 8, 4, 1) is c' with value 8 at x 110.
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        For j = 1 To 13
            NotenBild(i, j) = 0
        Next
        NotenBildZeichenStimme(i) = 0
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 4) = wert : NotenBild(i, 7) = pos
        If stimme > 0 Then
            NotenBild(i, 3) = NotenPosY(pos) + 1 : NotenBild(i, 5) = stimme
            NotenBild(i, 6) = NotenMidi(pos) : NotenBild(i, 8) = NotenMidi(pos) : NotenBild(i, 9) = stimme
        End If
        Sort(i) = i
    End Sub

    ' Hören über den Menüpunkt; gibt die Ereignisse der geschriebenen MIDI-Datei zurück
    Private Function Hören(menü As ToolStripMenuItem) As List(Of Integer())
        SubRoutinen.NotenblattZeichnen(1)
        menü.PerformClick()
        Return MidiLesen(Path.Combine(Ordner, "ZitherTemp.mid"))
    End Function

    ''' <summary>
    ''' Filled as a side effect of MidiLesen; Programme keeps growing across calls within one test
    ''' instance.
    ''' </summary>
    Private Tempo As Integer
    Private Programme As New List(Of Integer)

    ' Standard-MIDI-Datei lesen: je Note-an {Tick, Kanal, Ton, Lautstärke}; prüft Kopf und Spurende
    Private Function MidiLesen(datei As String) As List(Of Integer())
        Dim b = File.ReadAllBytes(datei)
        ' The first 18 bytes must match this fixed header and track start exactly.
        Assert.Equal({&H4D, &H54, &H68, &H64, 0, 0, 0, 6, 0, 0, 0, 1, 0, 96, &H4D, &H54, &H72, &H6B}, b.Take(18).Select(Function(x) CInt(x)))
        ' Bytes 18 to 21 are the big-endian track length, which must equal everything after the
        ' 22-byte prefix.
        Assert.Equal(b.Length - 22, (CInt(b(18)) << 24) Or (CInt(b(19)) << 16) Or (CInt(b(20)) << 8) Or b(21))
        Dim ereignisse As New List(Of Integer())
        Dim i = 22, tick = 0, status = 0
        Do
            Dim delta = 0
            Do
                ' Variable-length delta: 7 bits per byte, and a set high bit means another byte
                ' follows. For example, the bytes &H81 &H40 give (1 << 7) Or &H40 = 192.
                delta = (delta << 7) Or (b(i) And &H7F)
                i += 1
            Loop While b(i - 1) >= &H80
            tick += delta
            ' Each event is expected to carry its own status byte.
            status = b(i) : i += 1
            ' Meta events hold their type at b(i), their length at b(i + 1) and then their data.
            ' The tempo is the three data bytes, and type &H2F ends the loop.
            If status = &HFF Then
                If b(i) = &H51 Then Tempo = (CInt(b(i + 2)) << 16) Or (CInt(b(i + 3)) << 8) Or b(i + 4)
                If b(i) = &H2F Then Exit Do
                i += 2 + b(i + 1)
            ElseIf (status And &HF0) = &HC0 Then
                Programme.Add(b(i)) : i += 1
            Else
                If (status And &HF0) = &H90 Then ereignisse.Add({tick, status And &HF, b(i), b(i + 1)})
                i += 2
            End If
        Loop
        ' i stops at the end-of-track type byte, and 2 bytes must follow it, so nothing may come
        ' after the track end.
        Assert.Equal(b.Length, i + 2)
        Return ereignisse
    End Function

    ' Ein 3/4-Takt c' d' e' mit C-Dur-Akkord über der ersten Note
    <Theory>
    <InlineData("mnuHörenAkkordeNormal", "0:1 96:3 192:3")>
    <InlineData("mnuHörenAkkordeErsterSchlag", "0:3")>
    <InlineData("mnuHörenAkkordeSchlag13", "0:1 192:3")>
    <InlineData("mnuHörenOhneAkkorde", "")>
    Public Sub HörenSchreibtMelodieUndBegleitungJeAkkordArt(menü As String, begleitung As String)
        Taktart(1) = 34
        Eintrag(1, 110, 67)
        Eintrag(1, 110, 8, 4, 1)
        Eintrag(1, 150, 8, 5, 1)
        Eintrag(1, 190, 8, 6, 1)
        Eintrag(1, 220, 103)
        Dim ereignisse = Hören(CType(GetType(frmZither).GetProperty(menü, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), ToolStripMenuItem))

        ' Both channels get program 25, and the tempo is the one set by MidiTempoNormal.
        Assert.Equal(434464, Tempo)
        Assert.Equal({25, 25}, Programme)
        Dim melodie = ereignisse.Where(Function(e) e(1) = 0).Select(Function(e) $"{e(0)}:{e(2)}:{e(3)}")
        ' The melody plays on channel 0, 12 semitones above NotenMidi, with velocity 95 and one
        ' note every 96 ticks.
        Assert.Equal({$"0:{NotenMidi(4) + 12}:95", $"96:{NotenMidi(5) + 12}:95", $"192:{NotenMidi(6) + 12}:95"}, melodie)
        ' Begleitung (Kanal 1, hörbar): je Schlag Anzahl Töne; Bass = c, Akkord = c e g
        Dim hörbar = ereignisse.Where(Function(e) e(1) = 1 And e(3) > 0).ToList()
        ' Integer division assigns each tick to its beat start, for example 100 → 96. "0:1 96:3
        ' 192:3" means the bass alone on beat 1, then three chord tones on each of beats 2 and 3.
        Dim schläge = hörbar.GroupBy(Function(e) (e(0) \ 96) * 96).Select(Function(g) $"{g.Key}:{g.Count()}")
        Assert.Equal(begleitung, String.Join(" ", schläge))
        For Each e In hörbar
            ' Every audible accompaniment tone must be c, e or g (pitch classes 0, 4, 7) with
            ' velocity 70.
            Assert.Contains(e(2) Mod 12, {0, 4, 7})
            Assert.Equal(70, e(3))
        Next
    End Sub

    <Fact>
    Public Sub WiederholungenUndTriolenFolgenDerZeit()
        Eintrag(1, 100, 104)
        Eintrag(1, 150, 51)
        Eintrag(1, 130, 4, 4, 1)                ' Achtel-Triole c' d' e'
        Eintrag(1, 150, 4, 5, 1)
        Eintrag(1, 170, 4, 6, 1)
        Eintrag(1, 200, 8, 7, 1)                ' Viertel f'
        Eintrag(1, 240, 16, 8, 1)               ' Halbe g'
        Eintrag(1, 300, 105)
        f.mnuHörenWiederholungenEine.PerformClick()
        Dim ereignisse = Hören(f.mnuHörenOhneAkkorde)

        ' Triole 2+3+3 ZeitTakte (je 12 Ticks), Wiederholung nach 32, das ganze Stück zweimal
        Dim einmal = {0, 24, 60, 96, 192}
        ' The triplet's 2 + 3 + 3 units of 12 ticks give 0, 24, 60, then f' at 96 and g' at 192.
        ' One pass lasts 384 ticks, and four passes are expected.
        Dim erwartet = From durchgang In {0, 384, 768, 1152} From t In einmal Select durchgang + t
        Assert.Equal(erwartet, ereignisse.Where(Function(e) e(1) = 0).Select(Function(e) e(0)))
        ' StückLänge counts 12-tick units: 1536 ticks / 12 = 128.
        Assert.Equal(1536 \ 12, StückLänge)
    End Sub

    <Fact>
    Public Sub ZweiterSchlussUndHaltebogen()
        Eintrag(1, 100, 104)
        Eintrag(1, 110, 8, 4, 1)                ' c' d' e'-e' (Haltebogen)
        Eintrag(1, 150, 8, 5, 1)
        Eintrag(1, 190, 8, 6, 1)
        Eintrag(1, 210, 101)
        Eintrag(1, 230, 8, 6, 1)
        Eintrag(1, 270, 103)
        Eintrag(1, 275, 121)                    ' 1. Schluss: f' g'
        Eintrag(1, 290, 16, 7, 1)
        Eintrag(1, 340, 16, 8, 1)
        Eintrag(1, 390, 105)
        Eintrag(1, 395, 122)                    ' 2. Schluss: a'
        Eintrag(1, 420, 32, 9, 1)
        Dim ereignisse = Hören(f.mnuHörenOhneAkkorde)

        ' The tied e' at 192 makes no new onset, so f' follows at 384. The repeat restarts c' at
        ' 768 and skips the first ending, so a' follows at 1152.
        Dim erwartet = {0, 96, 192, 384, 576, 768, 864, 960, 1152}.Zip({4, 5, 6, 7, 8, 4, 5, 6, 9}, Function(t, p) $"{t}:{NotenMidi(p) + 12}")
        Assert.Equal(erwartet, ereignisse.Where(Function(e) e(1) = 0).Select(Function(e) $"{e(0)}:{e(2)}"))
        ' The tied e' is stored as one note of value 16.
        Assert.Equal(16, Noten(3, 4))
        Assert.Equal(128, StückLänge)
    End Sub

    <Fact>
    Public Sub OktavzeichenKlingtEineOktaveTiefer()
        Eintrag(1, 102, 56)
        Eintrag(1, 110, 32, 11, 1)
        Eintrag(1, 200, 103)
        Eintrag(1, 210, 32, 11, 1)
        Dim ereignisse = Hören(f.mnuHörenOhneAkkorde)
        ' The first note sounds at NotenMidi(11) because of the octave sign, and the note after it
        ' at the usual melody offset of +12.
        Assert.Equal({NotenMidi(11), NotenMidi(11) + 12}, ereignisse.Where(Function(e) e(1) = 0).Select(Function(e) e(2)))
    End Sub

    <Fact>
    Public Sub ZehnWiederholungenMitDreiFermaten()
        Eintrag(1, 110, 8, 4, 1)
        Eintrag(1, 110, 119)
        Eintrag(1, 150, 8, 5, 1)
        Eintrag(1, 150, 119)
        Eintrag(1, 190, 8, 6, 1)
        Eintrag(1, 190, 119)
        Eintrag(1, 230, 8, 7, 1)
        f.mnuHörenWiederholungenZehn.PerformClick()
        Dim ereignisse = Hören(f.mnuHörenOhneAkkorde)

        ' Jede Fermate verlängert ihre Note von 8 auf 15 ZeitTakte und schiebt das Folgende um 8; 33 Fermaten in 11 Durchgängen
        Dim melodie = ereignisse.Where(Function(e) e(1) = 0).Select(Function(e) e(0)).ToList()
        ' 4 notes × 11 passes give 44 onsets. The first four are 192 ticks apart, which is 16
        ' units instead of 8.
        Assert.Equal(44, melodie.Count)
        Assert.Equal({0, 192, 384, 576}, melodie.Take(4))
        ' The first note's stored value becomes 15.
        Assert.Equal(15, Noten(1, 4))
    End Sub

    <Fact>
    Public Sub CountDownPlayerUndCursor()
        For zeile = 1 To 5
            Eintrag(zeile, 120, 8, 4, 1)
            Eintrag(zeile, 200, 8, 5, 1)
            Eintrag(zeile, 300, 103)
        Next
        Eintrag(1, 120, 67)
        Eintrag(2, 120, 8, 2, 2)                ' 2. Stimme am Platz einer Note der 1. Stimme
        For i = 1 To 4
            f.mnuHörenTempoSchneller.PerformClick()     ' 6 -> 2, das schnellste
        Next
        f.chkCursor.Checked = True
        f.mnuHörenStartVerzögerung2Sekunden.PerformClick()
        Warten(700)                             ' Vorschläge gibt es erst mit Start-Verzögerung
        f.mnuHörenVorschlägeDrei.PerformClick()
        ' The returned events are not used; tempo, start form and cursor state are checked
        ' instead.
        Hören(f.mnuHörenAkkordeNormal)

        Assert.Equal(2 * 65536 + 41248, Tempo)
        Assert.True(Formulare.frmZitherStartZeit.Visible)
        Assert.Equal(ZeitTaktArray(4), ZeitTaktArray(pNotenBildMax))

        Dim Ende = DateTime.Now.AddSeconds(4)
        ' Polls every 20 ms for up to 4 s until the media player reports playing.
        Do Until f.Player.playState = WMPLib.WMPPlayState.wmppsPlaying Or DateTime.Now > Ende
            Warten(20)
        Loop
        Assert.True(f.gbxPlayer.Visible)
        ' Cursor-Tabelle: je Note der 1. Stimme Zeile, x, Weg, Zeit, Dauer; zuletzt das Ende.
        ' Drei Vorschläge je 16 (+1 ohne Auftakt) vor der ersten Note
        Assert.Equal(11, pCursorPosMax)
        ' Each following first-voice note adds its duration of 8, so the tenth note lies at 49 + 9
        ' × 8 = 121.
        Assert.Equal({1, 120, 80, 49, 8}, Enumerable.Range(1, 5).Select(Function(s) CursorPosArray(1, s)))
        Assert.Equal({5, 200, 16, 121, 8}, Enumerable.Range(1, 5).Select(Function(s) CursorPosArray(10, s)))
        Do Until ZeileNeu >= 3 Or DateTime.Now > Ende.AddSeconds(3)
            Warten(20)
        Loop
        Assert.True(AbspielenLäuft)
        Assert.False(Formulare.frmZitherStartZeit.Visible)
        Assert.True(f.lblCursor.Visible)
        Assert.Equal(ZeileNeu - 1, f.VScrollBar1.Value)
        Do Until f.Player.playState = WMPLib.WMPPlayState.wmppsStopped Or DateTime.Now > Ende.AddSeconds(6)
            Warten(20)
        Loop
        ' A short wait after the player stops lets AbspielenLäuft clear before it is checked.
        Warten(200)
        Assert.False(AbspielenLäuft)
        f.cmdAbspielenSchliessen.PerformClick()
        Assert.False(f.gbxPlayer.Visible)
    End Sub

    <Fact>
    Public Sub OhneNotenInDerErstenStimmeKeinHören()
        Eintrag(1, 110, 8, 4, 2)
        DialogeBeantworten()                    ' die Meldung "Hören-Fehler"
        SubRoutinen.NotenblattZeichnen(1)
        f.mnuHörenAkkordeNormal.PerformClick()
        ' With only a second-voice note, nothing is counted in voice 1, the player is not started
        ' and no MIDI file is written.
        Assert.Equal(0, AnzahlNotenStimme1)
        Assert.False(PlayerStartAktiv)
        Assert.False(File.Exists(Path.Combine(Ordner, "ZitherTemp.mid")))
    End Sub
End Class
