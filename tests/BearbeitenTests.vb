''' <summary>Transponieren- und Bearbeiten-Menü auf einem Stück aus zwei Stimmen mit Akkorden.</summary>
Public Class BearbeitenTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder with a random name, so runs share no files;
    ''' Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The working directory at construction time is kept so Dispose can change back to it before
    ''' the folder is deleted.
    ''' </summary>
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    ''' <summary>
    ''' The module-level note sheet is shared by all tests, so each instance starts from an empty
    ''' sheet: no entries, next free index 1, and every line in key 0 with time signature 44.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
        ' pNotenBildMax is the last used entry and pNotenBild the next free one; Note and Zeichen
        ' keep pNotenBild = pNotenBildMax + 1.
        pNotenBildMax = 0
        pNotenBild = 1
        For i = 1 To ZeilenMax
            Tonart(i) = 0
            Taktart(i) = 44
        Next
        TransponierenErlaubt = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The changed flag is reset before the form closes, and the folder is removed only after
        ' the directory has been changed back to the old one.
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>
    ''' Appends a note and returns its index. Columns: 1 line, 2 x, 3 y (staff y of pos plus 1), 4
    ''' value, 5 and 9 voice, 6 and 8 MIDI pitch of pos, 7 staff position. Sort(i) = i makes the
    ''' unsorted order the insertion order.
    ''' </summary>
    Private Shared Function Note(zeile As Integer, x As Integer, pos As Integer, wert As Integer, Optional stimme As Integer = 1) As Integer
        pNotenBildMax += 1
        pNotenBild = pNotenBildMax + 1
        Dim i = pNotenBildMax
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 3) = NotenPosY(pos) + 1
        NotenBild(i, 4) = wert : NotenBild(i, 5) = stimme : NotenBild(i, 6) = NotenMidi(pos)
        NotenBild(i, 7) = pos : NotenBild(i, 8) = NotenMidi(pos) : NotenBild(i, 9) = stimme
        Sort(i) = i
        Return i
    End Function

    ''' <summary>
    ''' Appends a sign with voice 0 and returns its index. All 13 columns are cleared first because
    ''' the shared row may still hold values from an earlier test; y is set only when a staff
    ''' position is given, as for accidentals.
    ''' </summary>
    Private Shared Function Zeichen(zeile As Integer, x As Integer, code As Integer, Optional pos As Integer = 0) As Integer
        pNotenBildMax += 1
        pNotenBild = pNotenBildMax + 1
        Dim i = pNotenBildMax
        For j = 1 To 13
            NotenBild(i, j) = 0
        Next
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 4) = code : NotenBild(i, 7) = pos
        If pos > 0 Then NotenBild(i, 3) = NotenPosY(pos)
        Sort(i) = i
        Return i
    End Function

    ' Ein Takt je Aufruf: vier Viertel der Melodie ab x, Taktstrich dahinter
    Private Shared Sub Takt(zeile As Integer, x As Integer, ParamArray pos() As Integer)
        ' Takt(1, 120, 4, 6, 8, 11) puts notes of value 8 at x 120, 150, 180 and 210 and a barline
        ' (103) at 240; with two positions the barline lands at 180.
        For k = 0 To pos.Length - 1
            Note(zeile, x + 30 * k, pos(k), 8)
        Next
        Zeichen(zeile, x + 30 * pos.Length, 103)
    End Sub

    ' Menüpunkt wie der Benutzer wählen (der Timer schaltet die Punkte sonst erst später frei)
    Private Shared Sub Wählen(Punkt As ToolStripMenuItem)
        ' Enables the item and each OwnerItem above it, so PerformClick is not dropped while the
        ' item or a parent menu is still disabled.
        Dim p As ToolStripItem = Punkt
        Do While p IsNot Nothing
            p.Enabled = True
            p = p.OwnerItem
        Loop
        Punkt.PerformClick()
    End Sub

    ''' <summary>
    ''' Staff position of the first note at x, or 0; signs are skipped because their column 5 is 0.
    ''' </summary>
    Private Shared Function Pos(x As Integer) As Integer
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) <> 0 And NotenBild(i, 2) = x Then Return NotenBild(i, 7)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Counts signs (voice 0) with the given code, such as 103 barline, 104 and 105 repeat marks or
    ''' 56.
    ''' </summary>
    Private Shared Function Anzahl(code As Integer) As Integer
        Dim n = 0
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) = 0 And NotenBild(i, 4) = code Then n += 1
        Next
        Return n
    End Function

    <Fact>
    Public Sub NachGDurHöherVerschiebtNotenVorzeichenUndAkkorde()
        Dim c = Note(1, 120, 4, 8)
        Dim b2 = Note(1, 120, 1, 8, 2)
        Dim akk = Zeichen(1, 120, 67)                       ' Akkord C
        Zeichen(1, 134, 1, 7)                               ' fis in C ...
        Dim fis = Note(1, 140, 7, 8)
        Zeichen(1, 160, 103)
        SubRoutinen.NotenBlattRetten()                      ' wie nach dem Öffnen
        Wählen(f.mnuTransponierenNachGDurHöher)

        Assert.Equal(1, Tonart(1))
        ' Each staff position rises by 4: 4 to 8, 1 to 5, 7 to 11, in both voices.
        Assert.Equal({8, 5, 11}, {NotenBild(c, 7), NotenBild(b2, 7), NotenBild(fis, 7)})
        Assert.Equal(NotenMidi(8), NotenBild(c, 6))
        ' The chord code rises by the same 4, from 67 to 71.
        Assert.Equal(71, NotenBild(akk, 4))                 ' ... G
        ' Indices are handed out in order, so fis - 1 is the accidental created just before that
        ' note.
        Assert.Equal(1, NotenBild(fis - 1, 4))              ' ... wird cis in G
        Assert.Equal("Transponieren", StatusSpeichernUnter)

        Wählen(f.mnuTransponierenOriginal)
        ' Original must bring back key 0, position 4 and chord 67 as they were before the
        ' transposition.
        Assert.Equal({0, 4, 67}, {CInt(Tonart(1)), NotenBild(c, 7), NotenBild(akk, 4)})
    End Sub

    <Fact>
    Public Sub IntervallVorzeichenUndAkkordeJeTonart()
        Zeichen(1, 114, 1, 7)                               ' fis
        Dim n = Note(1, 120, 7, 8)
        Dim d = Zeichen(1, 125, 68)                         ' D
        Dim fisAkk = Zeichen(1, 140, 80)                    ' Fis (P in Kreuz-Tonart)
        Zeichen(1, 160, 103)
        SubRoutinen.NotenBlattRetten()
        Wählen(f.mnuTransponierenNachFDurHöher)             ' Quarte höher: f -> b, fis -> h
        ' Up by a fourth moves position 7 to 10 and turns the sharp into a flat (-2); chords go 68
        ' to 71 and 80 to 72.
        Assert.Equal(10, NotenBild(n, 7))
        Assert.Equal(-2, NotenBild(n - 1, 4))
        Assert.Equal({71, 72}, {NotenBild(d, 4), NotenBild(fisAkk, 4)})   ' G, H

        Wählen(f.mnuTransponierenOriginal)
        Wählen(f.mnuTransponierenNachDDurTiefer)            ' Stufe 1 - 7 = -6 (eine None tiefer)
        Assert.Equal(1, NotenBild(n, 7))
        Assert.Equal(1, NotenBild(n - 1, 4))                ' fis -> gis in D
        Assert.Equal({69, 81}, {NotenBild(d, 4), NotenBild(fisAkk, 4)})   ' E, Gis
    End Sub

    <Fact>
    Public Sub ZuTiefeTakteBekommenEinOktavzeichen()
        ' The first bar holds positions 2 and 9 at x 120 and 150, the second 10 and 12 at x 220
        ' and 250.
        Takt(1, 120, 2, 9)                                  ' a und a' ...
        Takt(1, 220, 10, 12)
        Wählen(f.mnuTransponierenNachGDurTiefer)            ' ... eine Quarte tiefer: a wäre -1
        Assert.Equal(1, Anzahl(56))
        ' Three positions down would give 2 - 3 = -1, so the first bar also rises an octave: 2 - 3
        ' + 7 = 6 and 9 - 3 + 7 = 13, with one octave sign (56); the second bar only moves down,
        ' 10 to 7 and 12 to 9.
        Assert.Equal({6, 13, 7, 9}, {Pos(120), Pos(150), Pos(220), Pos(250)})
        Assert.False(TransponierenMisslungen)

        Wählen(f.mnuTransponierenNachCDurHöher)             ' wieder hoch: das '8' fällt weg
        Assert.Equal(0, Anzahl(56))
        ' Going back up by three restores 2 and 9, and the octave sign is gone.
        Assert.Equal({2, 9}, {Pos(120), Pos(150)})
    End Sub

    <Fact>
    Public Sub AusserBereichWirdRotGemeldet()
        Dim hoch = Note(1, 120, 20, 8)
        Dim tief = Note(1, 150, 1, 8)
        Zeichen(1, 180, 103)
        DialogeBeantworten()
        Wählen(f.mnuTransponierenNachGDurHöher)
        Assert.True(TransponierenMisslungen)
        Assert.Equal("Ausser Bereich", NotenBildFehler(hoch))
        Assert.True(String.IsNullOrEmpty(NotenBildFehler(tief)))
        ' Position 20 plus 4 is out of range, so that note gets the error text and is held at
        ' NotenPosMax, while position 1 moving to 5 gets none.
        Assert.Equal(NotenPosMax, NotenBild(hoch, 7))
    End Sub

    <Fact>
    Public Sub ZweiteStimmeEineOktaveHöher()
        Dim k1 = Zeichen(1, 106, 1, 3)                      ' Doppelkreuz vor der 2. Stimme
        Dim k2 = Zeichen(1, 112, 1, 3)
        Dim m = Note(1, 120, 9, 8)
        Dim z = Note(1, 120, 3, 8, 2)
        Zeichen(1, 150, 103)
        Wählen(f.mnuTransponieren2StimmeHöher)
        ' The second voice moves from 3 to 10, seven positions, while the first stays at 9; both
        ' accidentals at position 3 move to 10 with it.
        Assert.Equal({9, 10}, {NotenBild(m, 7), NotenBild(z, 7)})
        Assert.Equal({10, 10}, {NotenBild(k1, 7), NotenBild(k2, 7)})
        Assert.Equal(0, CInt(Tonart(1)))
        Assert.Equal("TransponierenStimme", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub ViertelTaktVerdoppeltDieWerte()
        DialogeBeantworten()
        Note(1, 120, 9, 8)
        Wählen(f.mnuTransponierenNachViertelTakt)           ' 4/4: Meldung, nichts geändert
        ' In 4/4 nothing changes: the value stays 8 and the time signature 44.
        Assert.Equal(8, NotenBild(1, 4))
        Assert.Equal(44, CInt(Taktart(1)))

        For i = 1 To ZeilenMax
            Taktart(i) = 68
        Next
        Note(1, 150, 9, 12)
        Zeichen(1, 180, 4)                                  ' Achtelpause
        Wählen(f.mnuTransponierenNachViertelTakt)
        ' In 6/8 every value doubles, 8 to 16, 12 to 24 and the rest 4 to 8, and 68 becomes 64.
        Assert.Equal({16, 24, 8}, {NotenBild(1, 4), NotenBild(2, 4), NotenBild(3, 4)})
        Assert.Equal(64, CInt(Taktart(1)))
        Assert.Equal("TransponierenTakt", StatusSpeichernUnter)
    End Sub

    ' Stück aus Zeilen mit je vier Takten (vier Viertel und Taktstrich, 130 breit)
    Private Shared Sub Zeilen(anzahl As Integer)
        ' Each line gets four bars at x 120, 250, 380 and 510, each with its barline 120 further
        ' on.
        For z = 1 To anzahl
            For t = 0 To 3
                Takt(z, 120 + 130 * t, 4, 6, 8, 11)
            Next
        Next
    End Sub

    ''' <summary>
    ''' True only if, in sorted order, every change of line goes from a barline (103) to a note; a
    ''' line that starts with a sign or follows anything else fails.
    ''' </summary>
    Private Shared Function ZeilenAnfangIstNote() As Boolean
        SubRoutinen.SortierenNotenBild()
        For i = 2 To pNotenBildMax
            If NotenBild(Sort(i), 1) <> NotenBild(Sort(i - 1), 1) Then
                If NotenBild(Sort(i), 5) = 0 Or NotenBild(Sort(i - 1), 4) <> 103 Then Return False
            End If
        Next
        Return True
    End Function

    <Fact>
    Public Sub ZusammenschiebenBrichtZeilenAmTaktstrich()
        Zeilen(2)
        Wählen(f.mnuNotenblattBearbeitenZusammenSchieben50Prozent)
        SubRoutinen.ZeilenZahlBerechnen()
        Assert.Equal(1, CInt(ZeilenZahl))                   ' acht Takte zu 65 in einer Zeile
        Assert.Equal(32, Anzahl(103) * 4)
        Assert.Equal("BearbeitenZS", StatusSpeichernUnter)

        Wählen(f.mnuNotenblattBearbeitenZusammenSchieben150Prozent)
        SubRoutinen.ZeilenZahlBerechnen()
        Assert.Equal(2, CInt(ZeilenZahl))                   ' sechs Takte zu 96 in der ersten Zeile
        Assert.True(ZeilenAnfangIstNote())
        Assert.False(FehlerZusammenschieben)

        DialogeBeantworten()
        pNotenBildMax = 0
        ' Resetting pNotenBildMax drops the earlier entries; seven lines make 28 bars, too many
        ' for the sheet at 150 %.
        Zeilen(7)
        Wählen(f.mnuNotenblattBearbeitenZusammenSchieben150Prozent)
        Assert.True(FehlerZusammenschieben)                 ' "Zuviele Zeilen"
    End Sub

    <Fact>
    Public Sub TeilLöschenUndTeilNachOben()
        Zeichen(1, 112, 111)
        Takt(1, 120, 4, 4, 4, 4)
        Zeichen(1, 252, 112)
        Takt(1, 260, 9, 9, 9, 9)
        Zeichen(2, 112, 113)
        Takt(2, 120, 11, 11, 11, 11)
        SubRoutinen.NotenBlattRetten()
        Wählen(f.mnuNotenblattBearbeitenTeilNachOben3)
        ' Sorted after the move, part 3 comes first: sign, four notes, barline (1 to 6), then sign
        ' 111 and the first note of part 1 at 8, with the first note of part 2 at 14.
        Assert.Equal({11, 4, 9}, {Pos(NotenAnfangX + 20), NotenBild(Sort(8), 7), NotenBild(Sort(14), 7)})
        Assert.True(ZeilenAnfangIstNote() And NotenBild(Sort(1), 1) = 1)

        SubRoutinen.NotenBlattErstellen()
        Wählen(f.mnuNotenblattBearbeitenTeilLöschenTeil2)
        Assert.Equal(0, Anzahl(112))
        ' Three parts of six entries each, minus part 2's sign, four notes and barline, leaves 12.
        Assert.Equal(12, pNotenBildMax)
        Assert.Equal({1, 11}, {NotenBild(Sort(8), 1), NotenBild(Sort(8), 7)})   ' Teil 3 rückt nach
        Assert.Equal("BearbeitenTL", StatusSpeichernUnter)

        DialogeBeantworten()
        Wählen(f.mnuNotenblattBearbeitenTeilLöschenTeil4)   ' "Teil fehlt !"
        ' A missing part removes nothing, so the count stays 12.
        Assert.Equal(12, pNotenBildMax)
    End Sub

    <Fact>
    Public Sub StimmeLöschenUndStimmenAustauschen()
        Note(1, 120, 9, 8)
        Zeichen(1, 114, 1, 4)                               ' cis der 2. Stimme
        Note(1, 120, 4, 8, 2)
        Note(1, 150, 9, 8)
        Zeichen(1, 180, 103)
        SubRoutinen.SortierenNotenBild()
        Wählen(f.mnuNotenblattBearbeitenStimmeAustauschen)
        ' Entries 1 and 3 are the two notes at x 120; after the swap entry 1 carries voice 2 and
        ' entry 3 voice 1.
        Assert.Equal({2, 2, 1, 1}, {NotenBild(1, 9), NotenBild(1, 5), NotenBild(3, 9), NotenBild(3, 5)})
        Assert.Equal("BearbeitenSA", StatusSpeichernUnter)

        Wählen(f.mnuNotenblattBearbeitenStimmeLöschenStimme1)
        ' Of five entries, the former second voice at index 3 and its accidental at index 2 go,
        ' leaving 3.
        Assert.Equal(3, pNotenBildMax)                      ' die alte 2. Stimme geht mit ihrem Vorzeichen
        Assert.Equal({9, 2, 9, 2, 103}, {NotenBild(1, 7), NotenBild(1, 9), NotenBild(2, 7), NotenBild(2, 9), NotenBild(3, 4)})
        Assert.Equal("BearbeitenSL1", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub KomprimierenSetztWiederholungszeichen()
        Takt(1, 120, 4, 6, 8, 11)
        Takt(1, 250, 9, 9, 9, 9)
        Takt(1, 380, 4, 6, 8, 11)
        Takt(1, 510, 9, 9, 9, 9)
        Takt(2, 120, 4, 4, 4, 4)
        Wählen(f.mnuNotenblattBearbeitenKomprimieren2Takte)
        Assert.Equal({3, 1, 1, 12}, {Anzahl(103), Anzahl(104), Anzahl(105), pNotenBildMax - 5})
        SubRoutinen.SortierenNotenBild()
        Assert.Equal({104, 105, 103}, {NotenBild(Sort(1), 4), NotenBild(Sort(11), 4), NotenBild(Sort(12), 4)})
        Assert.Equal("BearbeitenKomp", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub AkkordeZurMelodie()
        Takt(1, 120, 4, 6, 8, 11)                           ' c e g c  -> C
        Takt(1, 250, 8, 10, 12, 8)                          ' g h d g  -> G
        Takt(1, 380, 7, 9, 11, 9)                           ' f a c a  -> F
        Zeichen(1, 390, 65)                                 ' alter Akkord wird ersetzt
        Wählen(f.mnuNotenblattBearbeitenAkkordeEinfügenEinfach)
        ' Chord codes found at each bar start: C 67, G 71, F 70; the old 65 at x 390 is not kept,
        ' so exactly three chord signs remain.
        Assert.Equal({67, 71, 70}, {Akkord(120), Akkord(250), Akkord(380)})
        Assert.Equal(3, Anzahl(65) + Anzahl(67) + Anzahl(70) + Anzahl(71))
        Assert.Equal("AkkEingefügt", StatusSpeichernUnter)

        pNotenBildMax = 0
        Takt(1, 120, 2, 4, 6, 9)                            ' a c e a in C -> a-Moll
        Wählen(f.mnuNotenblattBearbeitenAkkordeEinfügenMoll)
        ' The a-minor bar gets chord 65 plus one 109 sign.
        Assert.Equal({65, 1}, {Akkord(120), Anzahl(109)})
    End Sub

    ''' <summary>
    ''' Code of the first sign with a code from 65 to 82 at x, or 0.
    ''' </summary>
    Private Shared Function Akkord(x As Integer) As Integer
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) = 0 And NotenBild(i, 2) = x And NotenBild(i, 4) >= 65 And NotenBild(i, 4) <= 82 Then Return NotenBild(i, 4)
        Next
        Return 0
    End Function

    <Fact>
    Public Sub ZweiteStimmePasstZumAkkord()
        Zeichen(1, 120, 67)                                 ' C
        Note(1, 120, 9, 8)                                  ' a': im C-Akkord die Quarte e' darunter (sonst Terz f')
        Note(1, 150, 8, 8)                                  ' g': e'
        Zeichen(1, 180, 103)
        Wählen(f.mnuNotenblattBearbeiten2StimmeEinfügen)
        ' Under both melody notes the second voice lands on position 6.
        Assert.Equal({6, 6}, {Pos2(120), Pos2(150)})
        Assert.Equal("StimmeÜberschrieben", StatusSpeichernUnter)
    End Sub

    ''' <summary>
    ''' Only entries whose columns 5 and 9 are both 2 count as second voice.
    ''' </summary>
    Private Shared Function Pos2(x As Integer) As Integer
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) = 2 And NotenBild(i, 9) = 2 And NotenBild(i, 2) = x Then Return NotenBild(i, 7)
        Next
        Return 0
    End Function

    <Fact>
    Public Sub LeertaktNachDemTaktstrich()
        Takt(1, 120, 4, 6, 8, 11)
        Takt(1, 250, 9, 9, 9, 9)
        SubRoutinen.SortierenNotenBild()
        ' Entry 5 is the first barline (four notes, then 103); after the insert there are three
        ' barlines, and entry 6, the note at 250, has moved right by LeerTaktlänge.
        SubRoutinen.LeerTaktEinfügen(5)                     ' Klick auf den ersten Taktstrich
        Assert.Equal(3, Anzahl(103))
        Assert.Equal(250 + LeerTaktlänge, NotenBild(6, 2))
        Assert.Equal("Leertakt", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub WiederholungsEndeBleibtAmTaktstrich()
        Takt(1, 120, 4, 6, 8, 11)
        Takt(1, 250, 4, 6, 8, 11)
        Takt(1, 380, 4, 6, 8, 11)
        ' The bar starting at 380 has just appended its barline at x 500, so this is its index.
        Dim Strich = pNotenBildMax                          ' dritter Taktstrich: bei 150 % Ende der ersten Zeile
        Dim Ende = Zeichen(1, 500, 105)                     ' :|| an derselben Stelle
        Takt(1, 510, 4, 6, 8, 11)
        Wählen(f.mnuNotenblattBearbeitenZusammenSchieben150Prozent)
        Assert.Equal({1, 1}, {NotenBild(Strich, 1), NotenBild(Ende, 1)})
        Assert.Equal(NotenBild(Strich, 2), NotenBild(Ende, 2))

        SubRoutinen.LeerTaktEinfügen(Strich)                ' Klick auf diesen Taktstrich: der Leertakt kommt hinter :||
        ' After the empty bar is inserted at that barline, the end repeat still has the barline's
        ' line and x.
        Assert.Equal({NotenBild(Strich, 1), NotenBild(Strich, 2)}, {NotenBild(Ende, 1), NotenBild(Ende, 2)})
    End Sub
End Class
