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
    ' Stimme 2 f g g a | h
    Private Shared Sub StückZweistimmig()
        SubRoutinen.NotenBlattInit()
        Tonart(1) = 0 : Taktart(1) = 44
        Zeichen(120, 67)
        Note(120, 8, 4, 1) : Note(120, 8, 0, 2)
        Note(160, 8, 5, 1) : Note(160, 8, 1, 2)
        Note(200, 8, 6, 1) : Note(200, 8, 1, 2)
        Note(240, 8, 7, 1) : Note(240, 8, 2, 2)
        Zeichen(270, 103, 0)
        Zeichen(300, 71)
        Note(300, 16, 8, 1) : Note(300, 16, 3, 2)
        ZeilenZahl = 1
        SubRoutinen.NotenBlattRetten()
        ObersteZeile = 1
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    ' Menü wie vom Benutzer gewählt; die Textfelder (anderer Bereich) dürfen noch fehlen
    Private Sub Menü(item As ToolStripMenuItem)
        Warten(700)   ' der Timer gibt die Menüs frei
        Assert.True(item.Enabled)
        Try
            item.PerformClick()
        Catch ex As NotImplementedException When ex.Message = "Sheet fields"
        End Try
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
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.False(Abbruch)
        Assert.True(ZitherBlattAktiv)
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
        ' tiefster Ton f (29) liegt unter der ersten Saite (g): zwei Halbtöne höher auf Saite 1
        Assert.Equal(1, ReferenzSaite)
        Assert.Equal({"1@15.0", "3@18.0", "3@21.0", "5@24.0", "7@27.0"}, Noten(1, pBlattDatenMax))
        Assert.All(Enumerable.Range(1, pBlattDatenMax), Sub(p) Assert.True(BlattDaten(p, 5) = 2))
    End Sub

    <Fact>
    Public Sub BeideStimmenFolgenAufeinander()
        StückZweistimmig()
        Menü(f.mnuZitherBlattBeideStimmen)
        Assert.Equal("ja", ZitherBeideStimmen)
        ' dieselbe Verschiebung für beide Stimmen: f (29) auf Saite 1, c' also nicht mehr auf Saite 6
        Dim erste = Noten(1, pBlattDatenMitte)
        Dim zweite = Noten(pBlattDatenMitte + 2, pBlattDatenMax)
        Assert.Equal(5, erste.Count)
        Assert.Equal(5, zweite.Count)
        Assert.Equal(0.0F, BlattDaten(pBlattDatenMitte + 1, 1))
        Assert.Equal(BlattDaten(pBlattDatenMitte, 6) + AbstandStimme1Stimme2, BeideStimmenyMitte)
        Assert.Equal(BeideStimmenyMitte, BlattDaten(pBlattDatenMitte + 3, 6))
        Assert.Equal(8.0F, BlattDaten(2, 3))
        Assert.Equal(1.0F, BlattDaten(pBlattDatenMitte + 3, 3))
    End Sub

    <Fact>
    Public Sub ZweiStimmigLiegtNebeneinander()
        StückZweistimmig()
        Menü(f.mnuZitherBlattZweiStimmig)
        Assert.Equal("zwei", ZitherBeideStimmen)
        Dim erste = Noten(1, pBlattDatenMitte)
        Dim zweite = Noten(pBlattDatenMitte + 2, pBlattDatenMax)
        Assert.Equal({"8@15.0", "10@18.0", "12@21.0", "13@24.0", "15@27.0"}, erste)
        Assert.Equal({"1@15.0", "3@18.0", "3@21.0", "5@24.0", "7@27.0"}, zweite)
    End Sub
End Class
