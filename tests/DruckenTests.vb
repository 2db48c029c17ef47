Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' Renders frmZither's print routines onto in-memory bitmaps and checks for ink at computed
''' positions. The constructor fixes instrument, voices, orientation, the two-sheet split and colour
''' mode, so the page geometry is the same on every run. Dispose resets the flags that the tests
''' switch on.
''' </summary>
Public Class DruckenTests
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
        ZeichnenQuer = False
        ZweiBlätter = False
        TrennLinieX = 0
        DruckenFarbig = False
        DruckenPDF = True           ' Seiten ab der Blattecke, ohne Drucker-Ränder
        ' Blatt is the sheet counter of the Zitherblatt print routine. With ZweiBlätter it goes to
        ' 2 after the first page and back to 1 after the last.
        Blatt = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        ZitherBlattAktiv = False
        ZweiBlätter = False
        DruckenPDF = False
        KorrekturLinieAufAktiv = 0
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Erste Stimme c' d' e' f' in 4/4, wie die Maus sie anlegt
    Private Shared Sub Stück()
        SubRoutinen.NotenBlattInit()
        Tonart(1) = 0 : Taktart(1) = 44
        For k = 0 To 3
            pNotenBildMax += 1
            Dim i = pNotenBildMax
            For j = 1 To 13
                NotenBild(i, j) = 0
            Next
            ' For example, k = 0 gives x 120 at position 4, and k = 3 gives x 240 at position 7.
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = 120 + 40 * k : NotenBild(i, 3) = NotenPosY(4 + k) + 1 : NotenBild(i, 4) = 8
            NotenBild(i, 5) = 1 : NotenBild(i, 6) = NotenMidi(4 + k) : NotenBild(i, 7) = 4 + k : NotenBild(i, 8) = NotenMidi(4 + k) : NotenBild(i, 9) = 1
            Sort(i) = i
        Next
        ZeilenZahl = 1
        SubRoutinen.NotenBlattRetten()
        ObersteZeile = 1
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    ' Eine Seite der PrintPage-Routine auf ein Bild mit 100 dpi (1 Punkt = 1/100 Zoll)
    Private Function Seite(routine As String, ByRef weiter As Boolean) As Bitmap
        ' 827 × 1169 pixels at 100 dpi is 8.27 × 11.69 inches, an A4 sheet. Both page and margin
        ' bounds cover the whole sheet, and no page settings are passed.
        Dim bild As New Bitmap(827, 1169)
        bild.SetResolution(100, 100)
        Using g = Graphics.FromImage(bild)
            g.Clear(Color.White)
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 827, 1169), New Rectangle(0, 0, 827, 1169), Nothing)
            ' The handler is private, so it is found by reflection (NonPublic | Instance) and
            ' invoked with a null sender and the prepared event args.
            GetType(frmZither).GetMethod(routine, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, e})
            ' This flag tells the caller whether the routine wants another page; the caller then
            ' renders again to get that page.
            weiter = e.HasMorePages
        End Using
        Return bild
    End Function

    ' Dunkle Punkte im Rechteck um (x, y), in Punkten
    Private Shared Function Tinte(bild As Bitmap, x As Single, y As Single, Optional r As Integer = 2) As Integer
        Dim n = 0
        For px = CInt(x) - r To CInt(x) + r
            For py = CInt(y) - r To CInt(y) + r
                ' Counts pixels darker than brightness 0.5 in the (2r+1)² square around (x, y),
                ' skipping pixels outside the bitmap. With r = 2 the square has 25 pixels, so a
                ' threshold of "> 10" needs almost half of it inked.
                If px >= 0 And py >= 0 And px < bild.Width And py < bild.Height Then If bild.GetPixel(px, py).GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    Private Shared Function Mm(wert As Single) As Single
        ' Converts millimetres to 1/100-inch points. For example, 25.4 mm gives 100 and 10 mm
        ' gives about 39.4.
        Return wert * 100 / 25.4F
    End Function

    Private Sub ErsteStimmeZitherblatt()
        Stück()
        Warten(700)
        f.mnuZitherBlattErsteStimme.PerformClick()
        Assert.True(ZitherBlattAktiv)
    End Sub

    <Fact>
    Public Sub NotenblattDruckZeigtLinienUndNoten()
        Dim weiter As Boolean
        Stück()
        ' Init and begin come before the page is rendered, and end comes after it.
        SubroutinenDrucken.DruckerInitNotenblatt()
        SubroutinenDrucken.NotenblattDruckBeginn()
        Dim bild = Seite("PrintNotenblatt_PrintPage", weiter)
        SubroutinenDrucken.NotenblattDruckEnde()
        Assert.False(weiter)
        Dim y = ZeileYDrucker(1)
        ' die mittlere Notenlinie, die zweite Zeile fehlt (nur eine Zeile)
        Assert.True(Tinte(bild, 500, y, 1) > 0)
        Assert.Equal(0, Tinte(bild, 500, ZeileYDrucker(2), 1))
        ' der Kopf der ersten Note (c', Hilfslinie unter dem System), schwarz beim Schwarz-weiss-Druck
        Assert.True(Tinte(bild, NotenBild(1, 2) + NotenBlattLinkerRand, NotenBild(1, 3) + y - 1, 3) > 20)
        Assert.Equal(Color.Black.ToArgb(), NotenFarbe.ToArgb())
    End Sub

    <Fact>
    Public Sub ZitherblattDruckLegtNotenAufDenMillimeter()
        Dim weiter As Boolean
        ErsteStimmeZitherblatt()
        Dim bild = Seite("PrintZitherblatt_PrintPage", weiter)
        Assert.False(weiter)
        For p = 1 To pBlattDatenMax
            ' Rows whose column 1 is 1 are the notes. Column 2 is x in mm, and column 6 is the
            ' height above the bottom edge, so the page y is ZBBlattHöhe minus that height.
            If BlattDaten(p, 1) = 1 Then Assert.True(Tinte(bild, Mm(BlattDaten(p, 2)), Mm(ZBBlattHöhe - BlattDaten(p, 6))) > 10, "Note " & p)
        Next
    End Sub

    <Fact>
    Public Sub ZweiBlätterTeilenAnDerTrennlinie()
        Dim weiter As Boolean
        ErsteStimmeZitherblatt()
        ' die erste Note (c') links der Trennlinie, die letzte (f') rechts davon
        Dim erste = Enumerable.Range(1, pBlattDatenMax).First(Function(p) BlattDaten(p, 1) = 1)
        Dim letzte = Enumerable.Range(1, pBlattDatenMax).Last(Function(p) BlattDaten(p, 1) = 1)
        ZweiBlätter = True
        ' Halfway between the first and last note, so c' falls on sheet 1 and f' on sheet 2.
        TrennLinieX = (BlattDaten(erste, 2) + BlattDaten(letzte, 2)) / 2
        Dim seite1 = Seite("PrintZitherblatt_PrintPage", weiter)
        Assert.True(weiter)
        Assert.Equal(2, Blatt)
        Dim seite2 = Seite("PrintZitherblatt_PrintPage", weiter)
        Assert.False(weiter)
        Assert.Equal(1, Blatt)
        Dim y1 = Mm(ZBBlattHöhe - BlattDaten(erste, 6))
        Dim y2 = Mm(ZBBlattHöhe - BlattDaten(letzte, 6))
        Assert.True(Tinte(seite1, Mm(BlattDaten(erste, 2)), y1) > 10)
        Assert.Equal(0, Tinte(seite1, Mm(BlattDaten(letzte, 2)), y2))
        ' Sheet 2 is shifted left by TrennLinieX, so f' appears at its x minus the split.
        Assert.True(Tinte(seite2, Mm(BlattDaten(letzte, 2) - TrennLinieX), y2) > 10)

        ' dieselben zwei Seiten als PDF-Datei
        Dim datei = Path.Combine(Ordner, "Blatt.pdf")
        ' The private handler is bound to f as a delegate. Reading the file as ASCII is enough to
        ' find the "%PDF" header and the page count of 2.
        SubroutinenDrucken.PdfSchreiben(datei, CType([Delegate].CreateDelegate(GetType(PrintPageEventHandler), f, "PrintZitherblatt_PrintPage"), PrintPageEventHandler), False)
        Dim inhalt = File.ReadAllText(datei, Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", inhalt)
        Assert.Contains("/Count 2", inhalt)
    End Sub

    <Fact>
    Public Sub StückListeNurDerLetztenMonate()
        Dim weiter As Boolean
        Stück()
        For Each name In {"Neu", "Alt"}
            ' Pfad must be the temp folder, since Alt.zit is looked up there afterwards.
            PfadUndDateiName = Pfad & name & ".zit"
            SubRoutinen.DateiSpeichern()
        Next
        ' Eight months back puts Alt.zit outside the 6-month list but inside the 12-month list.
        File.SetLastWriteTime(Path.Combine(Ordner, "Alt.zit"), Date.Now.AddMonths(-8))
        StückName = "Offen"
        StückListeArt = 0
        ' Zeile 1 bei 23.5 mm, Zeile 2 bei 28 mm, Titel ab x = 31 mm
        f.mnuDruckenStückListeLetzteMonate6.PerformClick()
        Assert.Equal(6, StückListeMonate)
        Dim bild = Seite("PrintStückListe_PrintPage", weiter)
        ' Radius 8 scans a 17 × 17-point square in the title column. The recent file's row at 25
        ' mm has ink. The row at 29.5 mm is empty for 6 months and filled for 12.
        Assert.True(Tinte(bild, Mm(33), Mm(25), 8) > 0)
        Assert.Equal(0, Tinte(bild, Mm(33), Mm(29.5), 8))
        f.mnuDruckenStückListeLetzteMonate12.PerformClick()
        bild = Seite("PrintStückListe_PrintPage", weiter)
        Assert.True(Tinte(bild, Mm(33), Mm(29.5), 8) > 0)
        f.mnuDruckenStückListeLetzteMonateAlles.PerformClick()
        ' "Alles" is stored as 1000 months.
        Assert.Equal(1000, StückListeMonate)
        ' der Titel des offenen Stücks bleibt
        StückListeArt = 1
        Seite("PrintStückListe_PrintPage", weiter)
        Assert.Equal("Offen", StückName)
    End Sub

    <Fact>
    Public Sub FussZeileNachEinstellungen()
        ' The path is never created, because FussZeileText only formats the string.
        PfadUndDateiName = "C:\Noten\Lied.zit"
        f.mnuEinstellungenFussZeileOhnePfad.PerformClick()
        f.mnuEinstellungenDruckMitDatumAus.PerformClick()
        Assert.EndsWith("Lied.zit", SubroutinenDrucken.FussZeileText())
        Assert.DoesNotContain("C:", SubroutinenDrucken.FussZeileText())
        f.mnuEinstellungenFussZeileMitPfad.PerformClick()
        f.mnuEinstellungenDruckMitDatumEin.PerformClick()
        Assert.Contains("C:\Noten\Lied.zit", SubroutinenDrucken.FussZeileText())
        ' With the path setting the footer contains the full path, and with the date setting it
        ' ends in today's short date.
        Assert.EndsWith(Date.Today.ToShortDateString(), SubroutinenDrucken.FussZeileText())
    End Sub

    <Fact>
    Public Sub OhneDruckerEineMeldung()
        Stück()
        Warten(700)
        DruckerName = ""
        ' When the printer name is empty, the print command shows a single dialog titled
        ' "Drucker-Meldung"; here the helper collects titles.
        Dim Titel = DialogeBeantworten()
        f.mnuDruckenSchwarzWeiss.PerformClick()
        Assert.Equal({"Drucker-Meldung"}, Titel)
    End Sub

    <Fact>
    Public Sub ZweiBlätterJedesMitFusszeileUndTextfeld()
        Dim weiter As Boolean
        ErsteStimmeZitherblatt()
        ZweiBlätter = True
        ' TrennLinieX is 100 mm. The field on sheet 1 sits at x 50, and the field on sheet 2 at x
        ' 150, which is 50 after the split, so both sheets show a field 50 mm from the edge.
        TrennLinieX = 100
        ' je ein Textfeld auf jedem Blatt
        For k = 1 To 2
            TextFeldBelegt(1, k) = 1 : TextFeldText(1, k) = "MMMM" : TextFeldXPos(1, k) = 50 + 100 * (k - 1) : TextFeldYPos(1, k) = 100
        Next
        Dim seite1 = Seite("PrintZitherblatt_PrintPage", weiter)
        Dim seite2 = Seite("PrintZitherblatt_PrintPage", weiter)
        For Each s In {seite1, seite2}
            ' Radius 20 scans a 41 × 41-point square, which is loose enough to find short footer
            ' text.
            Assert.True(Tinte(s, Mm(20), Mm(ZBBlattHöhe - 3), 20) > 0)   ' Fusszeile ab 10 mm, 4 mm über dem unteren Rand
            Assert.True(Tinte(s, Mm(55), Mm(103), 15) > 0)               ' Textfeld 50 mm rechts der Blattkante
        Next
    End Sub

    <Fact>
    Public Sub LinieAufSteilHebtDieNächsteNote()
        Dim weiter As Boolean
        ErsteStimmeZitherblatt()
        ' c' -> d': zwei Saiten (12 mm) quer und 3 mm höher; steil (50 %) wird d' 6 mm über c' gezeichnet
        Dim noten = Enumerable.Range(1, pBlattDatenMax).Where(Function(p) BlattDaten(p, 1) = 1).ToArray()
        ' noten(0) is c' and noten(1) is d'. The expected y is c's height plus half the horizontal
        ' distance, so notes 12 mm apart put d' 6 mm higher.
        Dim x = BlattDaten(noten(1), 2)
        Dim y = BlattDaten(noten(0), 6) + 0.5F * (x - BlattDaten(noten(0), 2))
        ' Checking the box alone must change the printed page, without any menu command.
        f.chkLinieAuf.Checked = True
        Dim bild = Seite("PrintZitherblatt_PrintPage", weiter)
        Assert.True(Tinte(bild, Mm(x), Mm(ZBBlattHöhe - y)) > 10)
        ' d's normal height stays empty, which shows the note was moved rather than drawn twice.
        Assert.Equal(0, Tinte(bild, Mm(x), Mm(ZBBlattHöhe - BlattDaten(noten(1), 6))))
    End Sub
End Class
