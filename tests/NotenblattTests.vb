Imports System.Reflection

Public Class NotenblattTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    ''' <summary>
    ''' Sheet state is shared module data, so each test starts from an empty sheet. pNotenBildMax is
    ''' 0, pNotenBild is 1, editing is on, and every row has key 0 and Taktart 44.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
        StatusStückBearbeiten = True
        pNotenBildMax = 0
        pNotenBild = 1
        For i = 1 To ZeilenMax
            Tonart(i) = 0
            Taktart(i) = 44
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Ein Eintrag wie ihn die Maus anlegt: Note (Art 1/2) an Notenposition, oder Zeichen (Art 0)
    Private Shared Function Note(zeile As Integer, x As Integer, pos As Integer, wert As Integer, Optional stimme As Integer = 1) As Integer
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 3) = NotenPosY(pos) + 1
        NotenBild(i, 4) = wert : NotenBild(i, 5) = stimme : NotenBild(i, 6) = NotenMidi(pos)
        NotenBild(i, 7) = pos : NotenBild(i, 8) = NotenMidi(pos) : NotenBild(i, 9) = stimme
        Sort(i) = i
        Return i
    End Function

    ''' <summary>
    ''' Columns 1 to 13 are cleared first because the slot may still hold data from an earlier
    ''' entry. A y position is set only when a positive Lage is given.
    ''' </summary>
    Private Shared Function Zeichen(zeile As Integer, x As Integer, code As Integer, Optional pos As Integer = 0) As Integer
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        For j = 1 To 13
            NotenBild(i, j) = 0
        Next
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 4) = code : NotenBild(i, 7) = pos
        If pos > 0 Then NotenBild(i, 3) = NotenPosY(pos)
        Sort(i) = i
        Return i
    End Function

    ' Die Maus fährt auf den Punkt des Notenblatts und klickt dort, wie unter Windows Forms
    Private Sub Maus(x As Integer, y As Integer, Optional taste As MouseButtons = MouseButtons.Left, Optional klicks As Integer = 1)
        Dim p = f.panNotenblatt
        Dim Auslösen = Sub(name As String, e As MouseEventArgs)
                           GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(p, {e})
                       End Sub
        Auslösen("OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        If klicks > 0 Then Auslösen("OnMouseClick", New MouseEventArgs(taste, 1, x, y, 0))
        If klicks = 2 Then Auslösen("OnMouseDoubleClick", New MouseEventArgs(taste, 2, x, y, 0))
    End Sub

    <Fact>
    Public Sub AnsichtenZeigenStimmenUndStückInformation()
        Note(1, 200, 9, 8, 1)
        Note(1, 200, 4, 8, 2)
        StückName = "Jägerlied"
        DiverseFunktionen = (1 << 9) Or &H5A             ' Kategorie: 2. Eintrag
        f.mnuAnsichtErsteStimmeNotenGerecht.PerformClick()
        ' This menu item shows only the first voice in note-true view.
        Assert.True(AnsichtErsteStimme And AnsichtNotenGerecht And Not AnsichtZweiteStimme)
        f.mnuAnsichtOriginal.PerformClick()
        ' Original view shows both voices and turns the note-true view off.
        Assert.True(AnsichtErsteStimme And AnsichtZweiteStimme And Not AnsichtNotenGerecht)

        f.mnuAnsichtStückInfo.PerformClick()
        Dim Info = Formulare.frmZitherSuchen
        Assert.True(Info.Visible)
        Assert.Equal("Ansicht", SuchStatus)
        Assert.Equal("Jägerlied", Info.txtStückName.Text)
        ' For this DiverseFunktionen value, StückInfoText yields "Walzer".
        Assert.Equal(Info.StückInfoText(SuchBitIstwert, "A", 0), "Walzer")
        Info.Close()
    End Sub

    <Fact>
    Public Sub EinträgeWerdenNachZeileUndXSortiert()
        Dim a = Note(2, 100, 7, 8)
        Dim b = Note(1, 300, 7, 8)
        Dim c = Zeichen(1, 120, 103)
        SubRoutinen.SortierenNotenBild()
        ' Sorting orders by row, then x: c (row 1, x 120), b (row 1, x 300), a (row 2).
        Assert.Equal({c, b, a}, {Sort(1), Sort(2), Sort(3)})
    End Sub

    <Fact>
    Public Sub VorzeichenFolgenTonartUndVersetzungImTakt()
        Tonart(1) = 1                                   ' G-Dur: f klingt als fis
        Dim f1 = Note(1, 100, 7, 8)
        Zeichen(1, 115, -2, 7)                          ' Auflösungszeichen vor dem zweiten f
        Dim f2 = Note(1, 120, 7, 8)
        Dim f3 = Note(1, 140, 7, 8)                     ' gilt bis zum Taktstrich
        Zeichen(1, 160, 103)
        Dim f4 = Note(1, 180, 7, 8)
        Zeichen(1, 195, -1, 11)                         ' b vor dem c''
        Dim c2 = Note(1, 200, 11, 8)
        SubRoutinen.SortierenNotenBild()
        SubRoutinen.VorzeichenLogik()

        ' Worked result: f1 sounds as fis from G major. The natural lowers f2 and f3 to plain f up
        ' to the 103 entry. f4 after it is fis again.
        Assert.Equal(NotenMidi(7) + 1, NotenBild(f1, 8))
        Assert.Equal(NotenMidi(7), NotenBild(f2, 8))
        Assert.Equal(NotenMidi(7), NotenBild(f3, 8))
        Assert.Equal(NotenMidi(7) + 1, NotenBild(f4, 8))
        Assert.Equal(NotenMidi(11) - 1, NotenBild(c2, 8))
        ' The flat lowers c'' by 1, and column 12 records the applied -1.
        Assert.Equal(-1, NotenBild(c2, 12))
    End Sub

    <Fact>
    Public Sub TaktnummernZählenDenAuftaktNurWennGewünscht()
        Note(1, 100, 7, 8)                              ' Auftakt: ein Viertel im 4/4-Takt
        Dim t1 = Zeichen(1, 120, 103)
        Note(1, 140, 7, 32)
        Dim t2 = Zeichen(1, 180, 103)
        Note(1, 200, 7, 32)
        SubRoutinen.SortierenNotenBild()

        ' The first measure holds only one quarter (8) of a 4/4 (32), so it counts as an upbeat.
        ' Left uncounted, the first measure entry gets 1.
        TaktNummerAnzeige = 1                           ' ohne Auftakt
        SubRoutinen.TakteNummerieren()
        Assert.Equal({1, 2}, {NotenBildTaktNummer(t1, 3), NotenBildTaktNummer(t2, 3)})

        TaktNummerAnzeige = 2                           ' mit Auftakt
        SubRoutinen.TakteNummerieren()
        ' When the upbeat is counted, both numbers shift up by one.
        Assert.Equal({2, 3}, {NotenBildTaktNummer(t1, 3), NotenBildTaktNummer(t2, 3)})
        TaktNummerAnzeige = 0
    End Sub

    <Fact>
    Public Sub NoteAusDerQuelleBekommtDieTonhöheDesKlicks()
        NotenblattZeichnen(ObersteZeile)
        Maus(NotenQuellePosX(5), QuellePosY())          ' Viertelnote der 1. Stimme
        ' Clicking the source for the first-voice quarter changes the mouse state to
        ' QuelleErfasst.
        Assert.Equal("QuelleErfasst", MausStatus)
        ' Each later left click places a note. The row comes from ZeileY, and the Lage from the y
        ' offset NotenPosY(pos)+1.
        Maus(NotenBlattLinkerRand + 200, ZeileY(1) + NotenPosY(9) + 1)
        Maus(NotenBlattLinkerRand + 300, ZeileY(2) + NotenPosY(4) + 1)
        Maus(0, 0, MouseButtons.Right)

        ' The closing right click at (0, 0) adds no entry, so the count stays 2.
        Assert.Equal(2, pNotenBildMax)
        Assert.Equal({1, 200, 9, 8, 1}, {NotenBild(1, 1), NotenBild(1, 2), NotenBild(1, 7), NotenBild(1, 4), NotenBild(1, 9)})
        ' The second note takes its Lage and pitch column 6 from the click height in row 2.
        Assert.Equal({2, 300, 4, NotenMidi(4)}, {NotenBild(2, 1), NotenBild(2, 2), NotenBild(2, 7), NotenBild(2, 6)})
        Assert.True(DatenGeändert)
    End Sub

    <Fact>
    Public Sub PapierkorbUndDoppelklickLöschen()
        Note(1, 200, 9, 8)
        Note(1, 300, 7, 8)
        Note(1, 400, 5, 8)
        NotenblattZeichnen(ObersteZeile)

        Maus(NotenBlattLinkerRand + 300, ZeileY(1) + NotenPosY(7) + 1)      ' Note aufnehmen
        ' A left click on an existing note picks it up, which changes the mouse state to
        ' BildErfasst.
        Assert.Equal("BildErfasst", MausStatus)
        Maus(xPosPapierkorb + 5, yPosPapierkorb + 5)                        ' in den Papierkorb
        Assert.Equal(2, pNotenBildMax)
        ' Dropping into the trash removes the picked-up note and closes the gap. Entries 200 and
        ' 400 now sit in slots 1 and 2.
        Assert.Equal({200, 400}, {NotenBild(1, 2), NotenBild(2, 2)})

        Maus(NotenBlattLinkerRand + 200, ZeileY(1) + NotenPosY(9) + 1, klicks:=2)
        Assert.Equal(1, pNotenBildMax)
        ' A double click on the note at 200 deletes it, and the note at 400 moves to slot 1.
        Assert.Equal(400, NotenBild(1, 2))
    End Sub

    ' Notenblatt-Kontrolle: ein Takt, der die 4/4 nicht füllt, bekommt die Fehlerfarbe;
    ' Auftakt und offene 1/1-Zeile nicht
    <Fact>
    Public Sub KontrolleMarkiertTakteDieDieTaktartNichtFüllen()
        Dim Auftakt = Note(1, 100, 9, 8)
        Zeichen(1, 130, 103)
        ' Worked numbers: a quarter is 8, so 4/4 needs 32. Measure 2 gets 16 + 16 in voice 1; the
        ' voice-2 whole note does not count against it.
        Dim Voll = Note(1, 150, 9, 16)
        Note(1, 200, 4, 32, 2)
        Note(1, 220, 9, 16)
        Zeichen(1, 270, 103)
        ' Measure 3 holds the half 16 and the entry of value 8. Both are flagged because the
        ' measure does not fill 32.
        Dim Kurz = Note(1, 300, 9, 16)
        Dim Pause = Zeichen(1, 330, 8)
        Zeichen(1, 360, 103)
        Taktart(2) = 11
        ' Row 2 switches to Taktart 11. Its single quarter stays unflagged.
        Dim Offen = Note(2, 100, 9, 8)
        Zeichen(2, 130, 103)

        f.mnuEinstellungenNotenblattKontrolleEin.PerformClick()
        Assert.Equal({False, False, True, True, False}, {NotenBildFehler(Auftakt) <> "", NotenBildFehler(Voll) <> "", NotenBildFehler(Kurz) <> "", NotenBildFehler(Pause) <> "", NotenBildFehler(Offen) <> ""})
        f.mnuEinstellungenNotenblattKontrolleAus.PerformClick()
        ' Switching the check off clears the error texts again.
        Assert.True(NotenBildFehler(Kurz) = "")
    End Sub

    ' Bearbeiten -> Noten-Bereich: markieren, ausschneiden, einfügen; passt der Bereich nicht,
    ' bleibt das Blatt wie es war
    <Fact>
    Public Sub NotenBereichAusschneidenUndEinfügen()
        Dim a = Note(1, 200, 9, 8)
        Note(1, 230, 7, 8)
        Note(1, 260, 5, 8)
        ' Five notes in row 9 at x 600, 630, 660, 690 and 720 give the paste target something to
        ' collide with.
        For x = 600 To 720 Step 30
            Note(9, x, 9, 8)
        Next
        Dim Akkord = Zeichen(1, 200, 67)                ' zuletzt angelegt, zu a gehörig
        ' Neither helper advances pNotenBild, so it is set here, one past the last entry.
        pNotenBild = pNotenBildMax + 1
        NotenblattZeichnen(ObersteZeile)
        Warten(700)                                     ' der Timer gibt das Menü frei
        f.MnuNotenblattBearbeitenNotenBereichMarkieren.PerformClick()
        Maus(NotenBlattLinkerRand + 200, ZeileY(1) + NotenPosY(9) + 1)
        Maus(NotenBlattLinkerRand + 230, ZeileY(1) + NotenPosY(7) + 1)
        f.MnuNotenblattBearbeitenNotenBereichAusschneiden.PerformClick()
        ' Marking from a (x 200) to the note at 230 takes those two notes and the chord sign at x
        ' 200. Cutting 3 of 9 entries leaves 6.
        Assert.Equal(6, pNotenBildMax)
        f.MnuNotenblattBearbeitenNotenBereichEinfügen.PerformClick()
        f.VScrollBar1.Value = 7

        ' Dialogs are answered from here on, so refusals while pasting do not block the test.
        DialogeBeantworten()
        Maus(NotenBlattLinkerRand + 580, ZeileY(9))     ' schiebt die Noten über Zeile 9 hinaus
        Maus(NotenBlattLinkerRand + 725, ZeileY(9))     ' der Bereich reicht über Zeile 9 hinaus
        ' Neither click pastes: the row-9 notes are unchanged in slots 2 to 6, and the range stays
        ' active at 5.
        Assert.Equal({600, 9, 720, 9}, {NotenBild(2, 2), NotenBild(2, 1), NotenBild(6, 2), NotenBild(6, 1)})
        Assert.Equal(5, NotenBereichAktiv)

        Maus(NotenBlattLinkerRand + 300, ZeileY(9))
        Assert.Equal(9, pNotenBildMax)
        ' Pasting keeps relative offsets. Everything shifts by +100: a and the chord from 200 to
        ' 300, and the note from 230 to 330.
        Assert.Equal({300, 300, 330}, {NotenBild(7, 2), NotenBild(8, 2), NotenBild(9, 2)})
        Assert.Equal({8, 67, 8}, {NotenBild(7, 4), NotenBild(8, 4), NotenBild(9, 4)})
        ' A successful paste ends the range mode, leaving NotenBereichAktiv at 0.
        Assert.Equal(0, NotenBereichAktiv)
    End Sub

    ' Hilfe -> Info: lblinfo zeigt Zeile, x / y und den Eintrag unter der Maus
    <Fact>
    Public Sub InfoZeigtDenEintragUnterDerMaus()
        Note(1, 200, 9, 8, 2)
        NotenblattZeichnen(ObersteZeile)
        ' Info mode is switched on, and the move below uses klicks 0 so nothing is clicked.
        f.mnuHilfeInfo.PerformClick()
        Try
            Maus(NotenBlattLinkerRand + 202, ZeileY(1) + NotenPosY(9) + 1, klicks:=0)
            ' The label shows the row, x relative to NotenBlattLinkerRand, y relative to the row,
            ' and the entry's value, pitch name and voice.
            Assert.Equal("Zeile 1   x=202   y=" & (NotenPosY(9) + 1) & vbCrLf & "Wert 8   a'   Stimme 2", f.lblinfo.Text)
        Finally
            ' The second click switches info mode off even if the assert fails, so the mode does
            ' not leak into later tests.
            f.mnuHilfeInfo.PerformClick()
        End Try
    End Sub
End Class
