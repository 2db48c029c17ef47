Imports System.Reflection

Public Class MusicXmlTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    ''' <summary>
    ''' The form returned by Starten; tests click its menus and read its controls directly.
    ''' </summary>
    Private ReadOnly f As frmZither

    ' 3/4, G-Dur, divisions 6, Teile Melodie und Alt: M1 ||: p, Strophen; M2 punktiert, fis aus
    ' der Tonart, 2. Stimme; M3 1. Schluss, f-Auflösung, :||; M4 2. Schluss, Triole mit b;
    ' M5 e (zu tief) und Pause; M6 f, Akkord
    Private Const Lied As String = "<?xml version=""1.0"" encoding=""UTF-8""?>
<!DOCTYPE score-partwise PUBLIC ""-//Recordare//DTD MusicXML 3.1 Partwise//EN"" ""http://www.musicxml.org/dtds/partwise.dtd"">
<score-partwise version=""3.1"">
<work><work-title>Testlied</work-title></work>
<identification><creator type=""composer"">Anna Muster</creator></identification>
<part-list><score-part id=""P1""><part-name>Melodie</part-name></score-part><score-part id=""P2""><part-name>Alt</part-name></score-part></part-list>
<part id=""P1"">
<measure number=""1""><attributes><divisions>6</divisions><key><fifths>1</fifths></key><time><beats>3</beats><beat-type>4</beat-type></time></attributes>
<barline location=""left""><repeat direction=""forward""/></barline>
<direction><direction-type><dynamics><p/></dynamics></direction-type></direction>
<note><pitch><step>G</step><octave>4</octave></pitch><duration>6</duration><voice>1</voice><type>quarter</type><lyric number=""1""><syllabic>begin</syllabic><text>Hal</text></lyric><lyric number=""2""><text>Gu</text><syllabic>begin</syllabic></lyric></note>
<note><pitch><step>A</step><octave>4</octave></pitch><duration>6</duration><voice>1</voice><type>quarter</type><lyric number=""1""><syllabic>end</syllabic><text>lo</text></lyric><lyric number=""2""><syllabic>end</syllabic><text>ten</text></lyric></note>
<note><pitch><step>B</step><octave>4</octave></pitch><duration>6</duration><voice>1</voice><type>quarter</type><lyric number=""1""><text>du</text></lyric><lyric number=""2""><text>mein</text></lyric></note></measure>
<measure number=""2""><note><pitch><step>C</step><octave>5</octave></pitch><duration>9</duration><voice>1</voice><type>quarter</type><dot/><lyric number=""1""><text>Welt</text></lyric><lyric number=""2""><text>Tag</text></lyric></note>
<note><pitch><step>F</step><alter>1</alter><octave>4</octave></pitch><duration>3</duration><voice>1</voice><type>eighth</type></note>
<note><pitch><step>G</step><octave>4</octave></pitch><duration>6</duration><voice>1</voice><type>quarter</type></note>
<backup><duration>18</duration></backup><note><pitch><step>D</step><octave>4</octave></pitch><duration>18</duration><voice>2</voice><type>half</type><dot/></note></measure>
<measure number=""3""><barline location=""left""><ending number=""1"" type=""start""/></barline>
<note><pitch><step>F</step><octave>5</octave></pitch><duration>6</duration><voice>1</voice><type>quarter</type></note>
<note><pitch><step>E</step><octave>5</octave></pitch><duration>12</duration><voice>1</voice><type>half</type></note>
<barline location=""right""><ending number=""1"" type=""stop""/><repeat direction=""backward""/></barline></measure>
<measure number=""4""><barline location=""left""><ending number=""2"" type=""start""/></barline>
<note><pitch><step>D</step><octave>5</octave></pitch><duration>2</duration><voice>1</voice><type>eighth</type><time-modification><actual-notes>3</actual-notes><normal-notes>2</normal-notes></time-modification><notations><tuplet type=""start""/></notations></note>
<note><pitch><step>C</step><octave>5</octave></pitch><duration>2</duration><voice>1</voice><type>eighth</type><time-modification><actual-notes>3</actual-notes><normal-notes>2</normal-notes></time-modification></note>
<note><pitch><step>B</step><alter>-1</alter><octave>4</octave></pitch><duration>2</duration><voice>1</voice><type>eighth</type><time-modification><actual-notes>3</actual-notes><normal-notes>2</normal-notes></time-modification></note>
<note><pitch><step>A</step><octave>4</octave></pitch><duration>12</duration><voice>1</voice><type>half</type></note></measure>
<measure number=""5""><note><pitch><step>E</step><octave>3</octave></pitch><duration>12</duration><voice>1</voice><type>half</type></note>
<note><rest/><duration>6</duration><voice>1</voice><type>quarter</type></note></measure>
<measure number=""6""><direction><direction-type><dynamics><f/></dynamics></direction-type></direction>
<note><pitch><step>G</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note>
<note><chord/><pitch><step>B</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
</part>
<part id=""P2"">
<measure number=""1""><attributes><divisions>6</divisions><key><fifths>1</fifths></key><time><beats>3</beats><beat-type>4</beat-type></time></attributes>
<note><pitch><step>D</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""2""><note><pitch><step>E</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""3""><note><pitch><step>A</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""4""><note><pitch><step>F</step><alter>1</alter><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""5""><note><rest measure=""yes""/><duration>18</duration><voice>1</voice></note></measure>
<measure number=""6""><note><pitch><step>D</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
</part>
</score-partwise>"

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
    End Sub

    ''' <summary>
    ''' Unlike the instrument tests, this cleanup creates nothing to delete. It only clears the
    ''' changed flag before closing, resets NotenBlattAktiv, and leaves and removes the folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Die Datei schreiben und so einlesen, wie es Datei - Öffnen MusicXML nach dem Dialog tut
    Private Function Öffnen(Text As String, ParamArray Antworten() As String) As List(Of String)
        ' Answers are queued before conversion so prompts raised by XML_Wandler consume them in
        ' order. "1" takes the Melodie part alone; "1+2" adds Alt, as the part names checked in
        ' the first test show. The returned list holds every dialog raised.
        Dim Dialoge = DialogeBeantworten(Antworten)
        ' The converted sheet is later expected at the same folder as "Lied(xml).zit", so the
        ' source file name matters.
        XML_PfadUndDateiname = Ordner & "\Lied.musicxml"
        File.WriteAllText(XML_PfadUndDateiname, Text)
        XML_Wandler()
        Return Dialoge
    End Function

    ''' <summary>
    ''' Walks entries in display order through Sort(1..pNotenBildMax) and keeps only those with a
    ''' row (column 1) above 0. Given a value, it further keeps entries whose column 4 equals it and
    ''' whose column 5 is 0, which excludes notes. Integer.MinValue means no value filter.
    ''' </summary>
    Private Shared Function Einträge(Optional wert As Integer = Integer.MinValue) As List(Of Integer)
        Return Enumerable.Range(1, pNotenBildMax).Select(Function(k) Sort(k)).
            Where(Function(e) NotenBild(e, 1) > 0 And (wert = Integer.MinValue OrElse (NotenBild(e, 4) = wert And NotenBild(e, 5) = 0))).ToList()
    End Function

    ''' <summary>
    ''' Notes of one voice: column 5 nonzero and column 9 equal to the voice, in sorted order. Index
    ''' 0 is therefore the leftmost note of that voice.
    ''' </summary>
    Private Shared Function Noten(stimme As Integer) As List(Of Integer)
        Return Einträge().Where(Function(e) NotenBild(e, 5) <> 0 And NotenBild(e, 9) = stimme).ToList()
    End Function

    <Fact>
    Public Sub MusicXmlWirdAlsNotenblattGeöffnet()
        Öffnen(Lied, "1+2")

        Assert.True(XML_DatenBereit)
        Assert.Equal("Testlied", StückName)
        Assert.Equal("Anna Muster", Komponist)
        Assert.Equal("XML-Datei", StatusSpeichernUnter)
        ' fifths 1 is stored as Tonart 1, and 3/4 as Taktart 34, with beats followed by beat type.
        Assert.Equal({1S, 34S}, {Tonart(1), Taktart(1)})
        Assert.Equal({1, 6}, {XML_TaktNummerAnfang, XML_TaktNummerEnde})
        ' The sheet file name is the MusicXML name with "(xml)" appended and a .zit extension.
        Assert.Equal(Ordner & "\Lied(xml).zit", PfadUndDateiName)
        Assert.True(NotenBlattAktiv)
        ' Six measures give six entries of value 103, one per measure.
        Assert.Equal(6, Einträge(103).Count)
        ' Each of these sign values must appear exactly once for this song.
        Assert.Equal({1, 1, 1, 1, 1}, {Einträge(104).Count, Einträge(105).Count, Einträge(121).Count, Einträge(122).Count, Einträge(51).Count})
        ' Melodie: 3 + 3 + 2 + 4 + 1 + 1 (vom Akkord nur die obere Note); Alt: 5 Noten
        Assert.Equal(14, Noten(1).Count)
        Assert.Equal(5, Noten(2).Count)
        Assert.Equal("(xml)(Melodie+Alt)", "(xml)(" & XML_TeilListe(XML_MelodieTeilNummer1) & "+" & XML_TeilListe(XML_MelodieTeilNummer2) & ")")
        ' No converted entry carries an error text.
        Assert.True(Einträge().All(Function(e) NotenBildFehler(e) = ""))
    End Sub

    <Fact>
    Public Sub TonhöheWertUndVorzeichenKommenAusDerDatei()
        Öffnen(Lied, "1")
        ' In sorted order: m(0..2) are measure 1, m(3) the dotted c'', m(4) the eighth fis', m(6)
        ' f'', m(10) the b-flat, m(12) the low e, and m(13) the chord's top note.
        Dim m = Noten(1)
        ' g' = Lage 8 (Mittellinie h' = 10), Viertel = 8
        Assert.Equal({8, 8, NotenMidi(8), NotenPosY(8) + 1, 1}, {NotenBild(m(0), 7), NotenBild(m(0), 4), NotenBild(m(0), 6), NotenBild(m(0), 3), NotenBild(m(0), 5)})
        ' punktiertes Viertel aus duration 9 bei divisions 6; fis aus der Tonart ohne Zeichen
        Assert.Equal({12, 4}, {NotenBild(m(3), 4), NotenBild(m(4), 4)})
        ' Auflösung vor f'' (Takt 3), b vor dem b' (Takt 4), beide eine Rasterbreite vor der Note
        Dim aufl = Einträge(-2).Single(), be = Einträge(-1).Single()
        Assert.Equal({14, 10}, {NotenBild(aufl, 7), NotenBild(be, 7)})
        ' The natural sign sits exactly one xRaster to the left of the f'' it precedes.
        Assert.Equal(NotenBild(m(6), 2) - xRaster, NotenBild(aufl, 2))
        ' Both routines run in this order before column 8, the sounding pitch, is read.
        SubRoutinen.VorzeichenStimmeSetzen()
        SubRoutinen.VorzeichenLogik()
        ' Worked numbers: fis' from the key sounds as NotenMidi(7)+1, the naturalized f'' as plain
        ' NotenMidi(14), and b-flat as NotenMidi(10)-1.
        Assert.Equal({NotenMidi(7) + 1, NotenMidi(14), NotenMidi(10) - 1}, {NotenBild(m(4), 8), NotenBild(m(6), 8), NotenBild(m(10), 8)})
        ' e (Lage -1) zu tief: Takt 5 eine Oktave höher mit der 8 darunter
        Assert.Equal(6, NotenBild(m(12), 7))
        ' The single 56 entry is the octave mark named in the comment above.
        Assert.Equal(1, Einträge(56).Count)
        ' 2. Stimme aus voice 2, halbe punktiert, XML-Taktnummer am Taktstrich
        Assert.Equal({24, 2}, {NotenBild(Noten(2)(0), 4), NotenBild(Noten(2)(0), 5)})
        ' Column 10 of each measure entry keeps the MusicXML measure number, 1 to 6.
        Assert.Equal({1, 2, 3, 4, 5, 6}, Einträge(103).Select(Function(e) NotenBild(e, 10)).ToArray())
    End Sub

    <Fact>
    Public Sub HaltebogenUndAkkordzeichenKommenAusDerDatei()
        ' Takt 1: G vor g', h' mit Haltebogen zum h'; Takt 2: e-Moll vor c''; der Alt d' d' um den Bogen bleibt ungebunden
        Öffnen(Lied.Replace("<step>A</step><octave>4</octave></pitch><duration>6</duration>", "<step>B</step><octave>4</octave></pitch><duration>6</duration><tie type=""start""/>").
            Replace("<p/></dynamics></direction-type></direction>", "<p/></dynamics></direction-type></direction><harmony><root><root-step>G</root-step></root><kind>major</kind></harmony>").
            Replace("<measure number=""2""><note>", "<measure number=""2""><harmony><root><root-step>E</root-step></root><kind>minor</kind></harmony><note>").
            Replace("<step>E</step><octave>4</octave></pitch><duration>18</duration>", "<step>D</step><octave>4</octave></pitch><duration>18</duration>"), "1+2")
        ' After the first replacement, m(1) is the b' carrying the tie start, and m(2) is the
        ' following b' it ties to.
        Dim m = Noten(1)
        ' The single 101 entry must lie strictly between the x positions of the two tied notes.
        Assert.InRange(NotenBild(Einträge(101).Single(), 2), NotenBild(m(1), 2) + 1, NotenBild(m(2), 2) - 1)
        SubRoutinen.BindebogenMarkieren()
        ' The tie start note is marked "bba" and the end note "bbe".
        Assert.Equal({"bba", "bbe"}, {NotenBildBindebogen(m(1)), NotenBildBindebogen(m(2))})
        Assert.All(Noten(2), Sub(e) Assert.Equal("", NotenBildBindebogen(e)))
        ' G und E (Moll-m daneben) unter ihren Noten
        Assert.Equal({NotenBild(m(0), 2) - 3, NotenBild(m(3), 2) - 3, NotenBild(m(3), 2) + 5}, {NotenBild(Einträge(71).Single(), 2), NotenBild(Einträge(69).Single(), 2), NotenBild(Einträge(109).Single(), 2)})
    End Sub

    <Fact>
    Public Sub WiederholungenWerdenAusgeschriebenUndXmlTakteGezeigt()
        Öffnen(Lied, "1")
        ' Abbruch is cleared first because removal reports a cancel through it, as
        ' OhneWiederholungWirdAbgebrochen checks.
        Abbruch = False
        f.mnuNotenblattBearbeitenWHEntfernen.PerformClick()

        Assert.Equal("XML-Datei+WH entfernt", StatusSpeichernUnter)
        ' Written out, measures run 1, 2, 3 (first ending), 1, 2, 4 (second ending), 5, 6, which
        ' gives 8 measure entries.
        Assert.Equal(8, Einträge(103).Count)
        ' None of the sign entries 104, 105, 121 or 122 may survive the write-out.
        Assert.Empty(Einträge().Where(Function(e) NotenBild(e, 5) = 0 And {104, 105, 121, 122}.Contains(NotenBild(e, 4))))
        ' Takt 1, 2, 1. Schluss, Takt 1, 2, 2. Schluss, 5, 6: die Triole steht im 6. Takt
        Assert.Equal(6, Einträge().TakeWhile(Function(e) NotenBild(e, 4) <> 51).Count(Function(e) NotenBild(e, 4) = 103 And NotenBild(e, 5) = 0) + 1)

        ' This menu item sets TaktNummerAnzeige to 3.
        f.mnuEinstellungenTaktnummerierungEinMitXMLTakt.PerformClick()
        Assert.Equal(3S, TaktNummerAnzeige)
        SubRoutinen.TakteNummerieren()
        ' Nummer nach dem Taktstrich: Takt 2, 3, (1: TakteNummerieren zählt bei 0 weiter), 2, 4, 5, 6
        Assert.Equal({2, 3, 2, 4, 5, 6}, Einträge(103).Take(7).Where(Function(e, k) k <> 2).Select(Function(e) NotenBildTaktNummer(e, 3)).ToArray())
        ' TaktNummerAnzeige is shared module state, so it is reset for the following tests.
        TaktNummerAnzeige = 0
    End Sub

    <Fact>
    Public Sub AutomatischVerarbeitenSchreibtAusUndKomprimiertOhneMeldung()
        Öffnen(Lied, "1")
        ' A fresh dialog list is taken after opening, so only dialogs from automatic processing
        ' are counted; it must stay empty.
        Dim Dialoge = DialogeBeantworten()
        f.mnuNotenblattBearbeitenXMLAutoVerarbeiten.PerformClick()

        Assert.Equal("XML-Datei+XML_Auto", StatusSpeichernUnter)
        Assert.Equal(8, Einträge(103).Count)
        ' Automatic processing yields the same 8 measure entries, and no 121 or 122 entries
        ' remain.
        Assert.Empty(Einträge().Where(Function(e) NotenBild(e, 5) = 0 And {121, 122}.Contains(NotenBild(e, 4))))
        Assert.Empty(Dialoge)
    End Sub

    <Fact>
    Public Sub OhneWiederholungWirdAbgebrochen()
        Öffnen(Lied.Replace("repeat", "x"), "1")
        ' Replacing "repeat" leaves the file with no repeat element. Removal must then set Abbruch
        ' and leave the entry count and status as they were.
        Dim vorher = pNotenBildMax
        Abbruch = False
        f.mnuNotenblattBearbeitenWHEntfernen.PerformClick()
        Assert.True(Abbruch)
        Assert.Equal(vorher, pNotenBildMax)
        Assert.Equal("XML-Datei", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub NotenRasternLegtUngerasterteNotenAufsRaster()
        ' Viertel-Triole: Einsätze 0, 1/3, 2/3 der Halben liegen nicht auf dem Raster
        Dim triole = "<time-modification><actual-notes>3</actual-notes><normal-notes>2</normal-notes></time-modification>"
        Öffnen(Lied.Replace("<duration>6</duration><voice>1</voice><type>quarter</type><lyric", "<duration>4</duration><voice>1</voice><type>quarter</type>" & triole & "<lyric"), "1")
        ' Worked numbers: three quarters of 4 divisions each fill 12 divisions, one half note.
        ' Their onsets fall at 0, 1/3 and 2/3 of it, which sets XML_NichtGerastert.
        Assert.True(XML_NichtGerastert)
        Dim vorher = Noten(1).Select(Function(e) NotenBild(e, 2)).ToList()

        f.mnuNotenblattBearbeitenRastern.PerformClick()

        Assert.False(XML_NichtGerastert)
        Assert.Equal("XML-Datei+XML-Rastern", StatusSpeichernUnter)
        Dim nachher = Noten(1).Select(Function(e) NotenBild(e, 2)).ToList()
        ' After rastering, every melody x is a multiple of xRaster, and no note is lost or added.
        Assert.True(nachher.All(Function(x) x Mod xRaster = 0))
        Assert.Equal(vorher.Count, nachher.Count)
        ' The first three notes stay in strictly ascending x order.
        Assert.True(Enumerable.Range(1, 2).All(Function(k) nachher(k) > nachher(k - 1)))
        ' No entry may be pushed past NotenEndeX.
        Assert.True(Einträge().All(Function(e) NotenBild(e, 2) <= NotenEndeX))
    End Sub

    <Fact>
    Public Sub TakteFreistellenUndEingabeFehler()
        ' The answers are used in order: "1" for the part, "2-3" for the first free-standing
        ' prompt, and "2x" for the second, which is rejected.
        Dim Dialoge = Öffnen(Lied, "1", "2-3", "2x")
        f.mnuNotenblattBearbeitenXMLTakteFreistellen.PerformClick()
        ' Only the measures with XML numbers 2 and 3 remain.
        Assert.Equal({2, 3}, Einträge(103).Select(Function(e) NotenBild(e, 10)).ToArray())
        Assert.Equal("XML-DateiFreistellen", StatusSpeichernUnter)

        f.mnuNotenblattBearbeitenXMLTakteFreistellen.PerformClick()
        ' The rejected input is reported as XML-Fehler; the previous result of 2 measures stays,
        ' and the free-standing flag ends False.
        Assert.Contains("XML-Fehler", Dialoge)
        Assert.Equal(2, Einträge(103).Count)
        Assert.False(XML_TakteFreistellenAktiv)
    End Sub

    <Fact>
    Public Sub DateiInfoUndStrophenBeimSpeichern()
        Öffnen(Lied, "1")
        ' Each stanza is built from the lyric syllables of its number. "Hal" (begin) plus "lo"
        ' (end) gives "Hallo". Stanza 2 joins "Gu" and "ten" even though its text element comes
        ' before syllabic.
        f.mnuNotenblattBearbeitenXMLDateiInfo.PerformClick()
        Assert.True(f.lblXML_DateiInfo.Visible)
        Assert.Contains("Strophe 1: Hallo du Welt", f.lblXML_DateiInfo.Text)
        Assert.Contains("Strophe 2: Guten mein Tag", f.lblXML_DateiInfo.Text)
        ' Control.OnClick is protected, so the label click is raised through reflection; the click
        ' hides the label.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.lblXML_DateiInfo, {EventArgs.Empty})
        Assert.False(f.lblXML_DateiInfo.Visible)

        ' Speichern unter: Datei speichern, Strophen dazu, wieder lesen
        PfadUndDateiName = Ordner & "\Lied(xml).zit"
        ' The sheet is saved first, then the stanzas are written, then everything is read back.
        ' ListBox2 then lists the stanzas, and the measure count is still 6.
        SubRoutinen.DateiSpeichern()
        XML_StrophenSpeichern()
        SubRoutinen.DateiLesen()
        Assert.Equal("Hallo du Welt", f.ListBox2.Items(0))
        Assert.Equal("Guten mein Tag", f.ListBox2.Items(1))
        Assert.Equal(6, Einträge(103).Count)
    End Sub

    <Fact>
    Public Sub FalscheDateiWirdGemeldetUndDasStückBleibt()
        Öffnen(Lied, "1")
        Dim n = pNotenBildMax
        ' A score-timewise root is not accepted. It is reported as XML-Fehler, while the previous
        ' song's entries and XML_DatenBereit stay.
        Dim Dialoge = Öffnen("<score-timewise/>")
        Assert.Contains("XML-Fehler", Dialoge)
        Assert.Equal(n, pNotenBildMax)
        Assert.True(XML_DatenBereit)
    End Sub

    <Fact>
    Public Sub AufeinanderLiegendeNotenUndÜberflüssigeVorzeichenWerdenGelöscht()
        ' Alt im Einklang mit der Melodie (Takt 1: g'), dazu ein fis-Kreuz in G-Dur
        Öffnen(Lied.Replace("<step>D</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""2"">", "<step>G</step><octave>4</octave></pitch><duration>18</duration><voice>1</voice><type>half</type><dot/></note></measure>
<measure number=""2"">"), "1+2")
        ' The Alt's first g' coincides with the melody g', so one of the two is removed and the
        ' Alt keeps 4 of its 5 notes.
        Assert.Equal("XML-Datei+Aufeinander", StatusSpeichernUnter)
        Assert.Equal(4, Noten(2).Count)

        Dim n = pNotenBildMax
        ' A sign of value 1 is added by hand one raster left of m(4), the fis' in measure 2, at
        ' Lage 7.
        NotenBild(n + 1, 1) = 1 : NotenBild(n + 1, 2) = NotenBild(Noten(1)(4), 2) - xRaster
        NotenBild(n + 1, 3) = NotenPosY(7) : NotenBild(n + 1, 4) = 1 : NotenBild(n + 1, 7) = 7
        ' The entry must also get a Sort slot, and pNotenBildMax and pNotenBild must advance;
        ' otherwise the sorted walk would not see it.
        Sort(n + 1) = n + 1 : pNotenBildMax = n + 1 : pNotenBild = n + 2
        ' With False the superfluous sign is only marked; with True it is deleted, bringing the
        ' count back to n.
        ZitherBlatt.VorzeichenKontrolle(False)
        Assert.Equal("Vorzeichen", NotenBildFehler(n + 1))
        ZitherBlatt.VorzeichenKontrolle(True)
        Assert.Equal(n, pNotenBildMax)
    End Sub

    <Fact>
    Public Sub VorzeichenWirdInDerNeuenZeileWiederholt()
        ' Der Takt läuft ohne Taktstrich in Zeile 2 weiter: die Auflösung des f'' gilt dort noch
        pNotenBildMax = 0
        ' Both rows are set to key 1, and five entries are built by hand. Row 1 has a natural (-2)
        ' at Lage 14 before f''. Row 2 has notes at x 100 and 150, with a 103 entry at 130.
        Tonart(1) = 1 : Tonart(2) = 1
        Eintrag(1, 190, NotenPosY(14), -2, 0, 14, 0)
        Eintrag(1, 200, NotenPosY(14) + 1, 8, 1, 14, 1)
        Eintrag(2, 100, NotenPosY(14) + 1, 8, 1, 14, 1)
        Eintrag(2, 130, 0, 103, 0, 10, 0)
        Eintrag(2, 150, NotenPosY(14) + 1, 8, 1, 14, 1)
        SubRoutinen.VorzeichenNeueZeile()
        ' VorzeichenNeueZeile adds exactly one entry, as the sixth. It is a -2 sign at Lage 14 in
        ' row 2, one xRaster left of NotenAnfangX.
        Assert.Equal(6, pNotenBildMax)
        Assert.Equal({2, NotenAnfangX - xRaster, -2, 14}, {NotenBild(6, 1), NotenBild(6, 2), NotenBild(6, 4), NotenBild(6, 7)})
    End Sub

    ''' <summary>
    ''' Appends a raw entry at the next index, with identity Sort and pNotenBild one past it.
    ''' Columns 6 and 8 stay as they were, unlike the Note helper in NotenblattTests.
    ''' </summary>
    Private Shared Sub Eintrag(zeile As Integer, x As Integer, y As Integer, wert As Integer, art As Integer, lage As Integer, stimme As Integer)
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 3) = y : NotenBild(i, 4) = wert
        NotenBild(i, 5) = art : NotenBild(i, 7) = lage : NotenBild(i, 9) = stimme
        Sort(i) = i
        pNotenBild = i + 1
    End Sub
End Class
