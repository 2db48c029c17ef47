Imports System.Reflection

Public Class ZitherblattTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
        InstrumentNummer = 1
        ReferenzSaiteWahl = 0
        ZitherBeideStimmen = "nein"
        ZitherBeideStimmenDatei = "nein"
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ZeichnenQuer = False
        TrennLinieX = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Note an Notenposition (4 = c') mit Wert, wie die Maus sie anlegt
    Private Shared Sub Note(x As Integer, wert As Integer, pos As Integer, stimme As Integer)
        Zeichen(x, wert, NotenPosY(pos) + 1)
        Dim i = pNotenBildMax
        NotenBild(i, 5) = stimme : NotenBild(i, 6) = NotenMidi(pos) : NotenBild(i, 7) = pos
        NotenBild(i, 8) = NotenMidi(pos) : NotenBild(i, 9) = stimme
    End Sub

    Private Shared Sub Zeichen(x As Integer, code As Integer, Optional y As Integer = 30)
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        For j = 1 To 13
            NotenBild(i, j) = 0
        Next
        NotenBild(i, 1) = 1 : NotenBild(i, 2) = x : NotenBild(i, 3) = y : NotenBild(i, 4) = code
        Sort(i) = i
    End Sub

    ' Zweistimmiges Stück in C, 4/4, Akkord C: Stimme 1 c' d' e' f' | g' (halbe) mit Akkord G,
    ' Stimme 2 g a a h | c'
    Private Shared Sub StückZweistimmig()
        SubRoutinen.NotenBlattInit()
        Tonart(1) = 0 : Taktart(1) = 44
        Zeichen(120, 67)
        Note(120, 8, 4, 1) : Note(120, 8, 1, 2)
        Note(160, 8, 5, 1) : Note(160, 8, 2, 2)
        Note(200, 8, 6, 1) : Note(200, 8, 2, 2)
        Note(240, 8, 7, 1) : Note(240, 8, 3, 2)
        Zeichen(270, 103, 0)
        Zeichen(300, 71)
        Note(300, 16, 8, 1) : Note(300, 16, 4, 2)
        ZeilenZahl = 1
        pNotenBild = pNotenBildMax + 1
        SubRoutinen.NotenBlattRetten()
        ObersteZeile = 1
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    ' Menü wie vom Benutzer gewählt
    Private Sub Menü(item As ToolStripMenuItem)
        Warten(700)   ' der Timer gibt die Menüs frei
        Assert.True(item.Enabled)
        item.PerformClick()
    End Sub

    ' Zeilen einer Art im Bereich als (Saite, y)
    Private Shared Function Noten(pMin As Integer, pMax As Integer) As List(Of String)
        Dim l As New List(Of String)
        For p = pMin To pMax
            If BlattDaten(p, 1) = 1 Then l.Add(CInt(BlattDaten(p, 3)) & "@" & BlattDaten(p, 6).ToString("0.0", Globalization.CultureInfo.InvariantCulture))
        Next
        Return l
    End Function

    <Fact>
    Public Sub ErsteStimmeLiegtAufIhrenSaiten()
        StückZweistimmig()
        f.lblNotenAbstand1.Text = ""
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.False(Abbruch)
        Assert.True(ZitherBlattAktiv)
        Assert.Equal(Format(ZBNotenAbstand1, "0.0"), f.lblNotenAbstand1.Text) ' die Steuerelemente zeigen die Werte des Stücks
        ' c' liegt auf der Saite 6 (g, gis, a, b, h, c'), jede Viertel 3 mm höher ab dem unteren Rand 15 mm
        Assert.Equal(6, ReferenzSaite)
        Assert.Equal({"6@15.0", "8@18.0", "10@21.0", "11@24.0", "13@27.0"}, Noten(1, pBlattDatenMax))
        Assert.Equal(3.0F, BlattDaten(1, 1))             ' Akkord C vor der ersten Note
        Assert.Equal(1.0F, BlattDaten(1, 9))             ' Ziffer 1 am Instrument
        Assert.Equal(8.0F, BlattDaten(pBlattDatenMax, 1)) ' Schluss-Linie
        Assert.StartsWith("1.Stimme  *  C-Dur  *  4/4", f.lblTitelStimme.Text)
    End Sub

    <Fact>
    Public Sub ZweiteStimmeLiegtAufIhrenSaiten()
        StückZweistimmig()
        Menü(f.mnuZitherBlattZweiteStimme)
        ' tiefster Ton g (31) liegt auf der ersten Saite
        Assert.Equal(1, ReferenzSaite)
        Assert.Equal({"1@15.0", "3@18.0", "3@21.0", "5@24.0", "6@27.0"}, Noten(1, pBlattDatenMax))
        Assert.All(Enumerable.Range(1, pBlattDatenMax), Sub(p) Assert.True(BlattDaten(p, 5) = 2))
    End Sub

    <Fact>
    Public Sub BeideStimmenFolgenAufeinander()
        StückZweistimmig()
        Menü(f.mnuZitherBlattBeideStimmen)
        Assert.Equal("ja", ZitherBeideStimmen)
        ' eine Verschiebung für beide Stimmen: g (31) auf Saite 1, c' auf Saite 6
        Dim erste = Noten(1, pBlattDatenMitte)
        Dim zweite = Noten(pBlattDatenMitte + 2, pBlattDatenMax)
        Assert.Equal(5, erste.Count)
        Assert.Equal(5, zweite.Count)
        Assert.Equal(0.0F, BlattDaten(pBlattDatenMitte + 1, 1))
        Assert.Equal(BlattDaten(pBlattDatenMitte, 6) + AbstandStimme1Stimme2, BeideStimmenyMitte)
        Assert.Equal(BeideStimmenyMitte, BlattDaten(pBlattDatenMitte + 3, 6))
        Assert.Equal(6.0F, BlattDaten(2, 3))
        Assert.Equal(1.0F, BlattDaten(pBlattDatenMitte + 3, 3))
    End Sub

    <Fact>
    Public Sub ZweiStimmigLiegtNebeneinander()
        StückZweistimmig()
        Menü(f.mnuZitherBlattZweiStimmig)
        Assert.Equal("zwei", ZitherBeideStimmen)
        Dim erste = Noten(1, pBlattDatenMitte)
        Dim zweite = Noten(pBlattDatenMitte + 2, pBlattDatenMax)
        Assert.Equal({"6@15.0", "8@18.0", "10@21.0", "11@24.0", "13@27.0"}, erste)
        Assert.Equal({"1@15.0", "3@18.0", "3@21.0", "5@24.0", "6@27.0"}, zweite)
    End Sub
    <Fact>
    Public Sub TiefHochLegtDieVersetzteStimmeDaneben()
        StückZweistimmig()
        Menü(f.mnuZitherBlattStimme1TiefHoch)
        Assert.False(Abbruch)
        Assert.Equal("tiefhoch1", ZitherBeideStimmen)
        ' zweiter Block ab pBlattDatenMitte + 2, zur selben Zeit (ab dem unteren Rand), dieselbe Stimme
        Assert.Equal(5, Noten(1, pBlattDatenMitte).Count)
        Assert.Equal(5, Noten(pBlattDatenMitte + 2, pBlattDatenMax).Count)
        Assert.Equal(15.0F, BlattDaten(pBlattDatenMitte + 3, 6))
        Assert.Equal(2.0F, BlattDaten(pBlattDatenMax, 10))
        Assert.Equal(1.0F, BlattDaten(pBlattDatenMax, 5))
        ' der zweite Block klingt eine Oktave tiefer (die '8' im Notenblatt)
        Dim Töne = Function(a As Integer, b As Integer) Enumerable.Range(a, b - a + 1).Where(Function(p) BlattDaten(p, 1) = 1).Select(Function(p) CInt(BlattDaten(p, 9))).ToArray()
        Assert.Equal(Töne(1, pBlattDatenMitte).Select(Function(t) t - 12).ToArray(), Töne(pBlattDatenMitte + 2, pBlattDatenMax))
    End Sub

    <Fact>
    Public Sub RasterZeigtJedeSaiteAbDerReferenzSaite()
        StückZweistimmig()
        Menü(f.mnuZitherBlattRaster)
        Assert.True(RasterBlattAktiv)
        ' Akkordzither: 30 Melodie-Saiten g .. c''', Abstand 6 mm, danach Y = 0 als Ende
        Assert.Equal({"g", "as"}, {RasterArrayText(1), RasterArrayText(2)})
        Assert.Equal("c'''", RasterArrayText(30))
        Assert.Equal(6.0F, RasterArrayY(2) - RasterArrayY(1))
        Assert.Equal(0.0F, RasterArrayY(31))
        ' Abschneid-Linie vom linken Rand zum oberen Rand
        Assert.Equal(0.0F, RasterArrayXa(52))
        Assert.Equal(0.0F, RasterArrayY(54))
    End Sub

    <Fact>
    Public Sub GewählteReferenzSaiteTrägtDenTiefstenTon()
        StückZweistimmig()
        ReferenzSaiteWahl = 2
        Menü(f.mnuZitherBlattErsteStimme)
        ' c' liegt auf Saite 2 (as): alles vier Halbtöne tiefer
        Assert.Equal(2, ReferenzSaite)
        Assert.Equal({"2@15.0", "4@18.0", "6@21.0", "7@24.0", "9@27.0"}, Noten(1, pBlattDatenMax))
        Assert.Equal(32.0F, BlattDaten(2, 9))
    End Sub

    <Fact>
    Public Sub StimmeZuWeitFürDasInstrumentWirdAbgebrochen()
        SubRoutinen.NotenBlattInit()
        Note(120, 8, 1, 1) : Note(160, 8, 21, 1)       ' g .. f''' : fast drei Oktaven
        Note(200, 8, 4, 2) : Note(240, 8, 5, 2)
        ZeilenZahl = 1
        pNotenBild = pNotenBildMax + 1
        SubRoutinen.NotenBlattRetten()
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
        DialogeBeantworten()        ' die Meldung "passt nicht auf das Instrument"
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.True(Abbruch)
        Assert.False(ZitherBlattAktiv)
        ' auf der Tischharfe (c .. c''') passt sie, fünf Halbtöne tiefer
        InstrumentNummer = 2
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.False(Abbruch)
        Assert.Equal({"3@15.0", "37@18.0"}, Noten(1, pBlattDatenMax))
    End Sub

    <Fact>
    Public Sub BreitesInstrumentBrauchtZweiBlätter()
        StückZweistimmig()
        InstrumentNummer = 2
        Menü(f.mnuZitherBlattErsteStimme)
        ' 37 Saiten zu 7 mm ab 10 mm reichen über 210 mm: Trennlinie zwischen Saite 28 und 29
        Assert.True(ZweiBlätter)
        Assert.Equal(202.5F, TrennLinieX)
        Assert.True(SaiteX(28) < TrennLinieX And TrennLinieX < SaiteX(29))
        ' quer (297 mm) passt alles auf ein Blatt
        ZeichnenQuer = True
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.False(ZweiBlätter)
        Assert.True(ZBBlattBreite > ZBBlattHöhe)
    End Sub

    <Fact>
    Public Sub RadUndBalkenVerschiebenDasBlatt()
        StückZweistimmig()
        Menü(f.mnuZitherBlattErsteStimme)
        Dim Wert = f.VScrollBar1.Value
        Dim y = yOffset
        GetType(Control).GetMethod("OnMouseWheel", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.panNotenblatt, {New MouseEventArgs(MouseButtons.None, 0, 100, 100, 120)})
        Assert.Equal(Wert - 1, f.VScrollBar1.Value)
        Assert.Equal(y - GrafikScrollInkrement, yOffset)
        f.HScrollBar1.Value = f.HScrollBar1.Maximum
        Assert.True(xOffset < 0)
    End Sub

    <Fact>
    Public Sub LinkerRandAusDenEinstellungenGiltFürsNächsteBlatt()
        StückZweistimmig()
        Menü(f.mnuZitherBlattErsteStimme)
        DialogeBeantworten("25")
        f.mnuEinstellungenZitherblattLinkerRand.PerformClick()
        Assert.Equal(25S, ZitherBlattLinkerRand)
        Assert.Equal("25", f.lblLinkerRand.Text)
        Menü(f.mnuZitherBlattErsteStimme)
        ' c' auf Saite 6: 25 mm + 5 Saitenabstände zu 6 mm
        Assert.Equal(55.0F, BlattDaten(2, 2))
    End Sub

    <Fact>
    Public Sub AkkordWirdAufSchlagEinsWiederholtUndBeiPausenWeggelassen()
        SubRoutinen.NotenBlattInit()
        Zeichen(120, 67) : Note(120, 8, 4, 1) : Note(160, 8, 5, 1) : Note(200, 16, 6, 1)
        Zeichen(230, 103)
        Note(250, 16, 7, 1)                             ' Takt ohne Akkord: C auf Schlag 1 wiederholt
        Zeichen(290, 71) : Zeichen(290, 16)             ' Akkord G auf einer Pause
        Note(330, 16, 8, 1) : Note(370, 8, 9, 2)
        ZeilenZahl = 1
        pNotenBild = pNotenBildMax + 1
        SubRoutinen.NotenBlattRetten()
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
        SchlagWahl = 1
        AkkordBeiPausen = 0
        Menü(f.mnuZitherBlattErsteStimme)
        Dim Akkorde = Enumerable.Range(1, pBlattDatenMax).Where(Function(p) BlattDaten(p, 1) = 3 Or BlattDaten(p, 1) = 9) _
                      .Select(Function(p) BlattDaten(p, 1) & ":" & BlattDaten(p, 4) & "@" & BlattDaten(p, 6)).ToList()
        Assert.Equal({"3:67@15", "9:67@27"}, Akkorde)
        AkkordBeiPausen = 2
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.Equal(1, Enumerable.Range(1, pBlattDatenMax).Count(Function(p) BlattDaten(p, 1) = 3 And BlattDaten(p, 4) = 71))
    End Sub

    <Fact>
    Public Sub SteuerelementOrdnetDasGezeigteBlattGleichNeuAn()
        StückZweistimmig()
        Menü(f.mnuZitherBlattBeideStimmen)
        TextFeldBelegt(1, 1) = 1                        ' ein gesetztes Textfeld bleibt stehen
        f.vscUntererRand.Value -= 5                     ' "unten" fünfmal nach oben
        GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.vscUntererRand, {New ScrollEventArgs(ScrollEventType.EndScroll, f.vscUntererRand.Value)})
        Assert.Equal({"6@20.0", "8@23.0", "10@26.0", "11@29.0", "13@32.0"}, Noten(1, pBlattDatenMitte))
        Assert.Equal(5, Noten(pBlattDatenMitte + 2, pBlattDatenMax).Count)
        Assert.Equal(1S, TextFeldBelegt(1, 1))
    End Sub

    <Fact>
    Public Sub DekoderGibtJedesZeichenEinmalNebenDieNoten()
        StückZweistimmig()
        Zeichen(110, 111, -56) : Zeichen(112, 104, 0) : Zeichen(280, 112, -56) : Zeichen(360, 105, 0)
        Zeichen(230, 1, NotenPosY(7)) : NotenBild(pNotenBildMax, 7) = 7   ' fis' auf der Saite zwischen f' und g'
        NotenBild(8, 4) = 4 : Zeichen(250, -2, NotenPosY(7)) : NotenBild(pNotenBildMax, 7) = 7 : Note(260, 4, 7, 1)   ' Eintrag 8 (fis') als Achtel, danach f'
        SubRoutinen.SortierenNotenBild()
        Menü(f.mnuZitherBlattBeideStimmen)
        Menü(f.mnuZitherBlattDekodieren)
        ' Teil und Striche vor dem Platz ihres Takts, Akkorde unter ihrer Note
        Dim Symbole = Enumerable.Range(1, pNotenBildMax).Select(Function(k) Sort(k)).Where(Function(i) NotenBild(i, 5) = 0) _
                      .Select(Function(i) NotenBild(i, 4) & "@" & NotenBild(i, 2)).ToList()
        Assert.Equal({"111@100", "104@100", "67@120", "1@230", "-2@250", "103@280", "112@280", "71@300", "105@380"}, Symbole)
        Assert.Equal(11, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 5) <> 0))
        ' Beide Noten stehen auf f' mit dessen Ton, das Kreuz erhöht die erste, das Auflösungszeichen nicht die zweite
        Dim f1 = Enumerable.Range(1, pNotenBildMax).Where(Function(i) NotenBild(i, 5) <> 0 And NotenBild(i, 7) = 7).ToList()
        Assert.Equal({NotenMidi(7), NotenMidi(7)}, f1.Select(Function(i) NotenBild(i, 6)))
        Assert.Equal({NotenMidi(7) + 1, NotenMidi(7)}, f1.Select(Function(i) NotenBild(i, 8)))
        Formulare.frmZitherblattDekoder.Close()
    End Sub
End Class
