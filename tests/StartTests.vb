Imports System.Threading

''' <summary>
''' Tests the program's start and its settings file. Each test gets its own temporary folder, which
''' the constructor makes the current directory and which Dispose deletes after restoring the old
''' one. ThrowException makes errors inside window code surface as test failures. Most tests write a
''' settings file with EinstellungenSpeichern and then read it back, either directly with
''' EinstellungenLesen or by starting frmZither through Starten. Sprache and NotenBlattAktiv are
''' shared state, so tests reset them.
''' </summary>
Public Class StartTests
    Implements IDisposable


    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        ChDir(Ordner)
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ChDir(AltesVerzeichnis)
        NotenBlattAktiv = False
        Directory.Delete(Ordner, True)
    End Sub

    <Fact>
    Public Sub FormularWirdErzeugt()
        ' The form is only constructed, never shown, and Using disposes it.
        Using f As New frmZither()
            Assert.NotNull(f.panNotenblatt)
            Assert.Equal(9, f.VScrollBar1.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub StartLiestEinstellungenUndZeichnetLeeresNotenblatt()
        ZitherEinstellungen = Ordner & "\ZitherEinstellungen.txt"
        SubRoutinen.EinstellungenLesen()
        ' English and tempo 9 are saved before the start, so Starten finds this file and does not
        ' write defaults.
        Sprache = "E"
        MidiTempo = 9
        SubRoutinen.EinstellungenSpeichern(ZitherEinstellungen)

        Dim f = Starten(Ordner)
        ' The wait lets startup finish drawing before the checks.
        Warten(1000)
        Try
            Assert.False(NeuInstallation)
            Assert.True(AufstartFertig)
            Assert.True(NotenBlattAktiv)
            Assert.Equal("E", Sprache)
            Assert.Equal(9, MidiTempo)
            Assert.Equal("File", f.mnuDatei.Text)
            ' The language window stays hidden because the settings file exists, so this is no new
            ' installation.
            Assert.False(Formulare.frmZitherSprache.Visible)
        Finally
            f.Close()
        End Try
        Assert.True(File.Exists(Ordner & "\ZitherEinstellungen.txt"))
    End Sub

    <Fact>
    Public Sub EinstellungenKommenUnverändertZurück()
        ZitherEinstellungen = Ordner & "\ZitherEinstellungen.txt"
        SubRoutinen.EinstellungenLesen()
        Sprache = "F"
        Pfad = Ordner & "\"
        VGFaktor = 1.25
        TaktNummerAnzeige = 2
        NotenNameAnzeigen = True
        ZitherLinienBreite = 0.4
        ' A value containing a comma and a space must come back unchanged.
        EinstellungVonPersonName = "Anna, Wien"
        SubRoutinen.EinstellungenSpeichern(ZitherEinstellungen)

        SubRoutinen.EinstellungenLesen()
        Assert.False(NeuInstallation)
        Assert.Equal("F", Sprache)
        Assert.Equal(Ordner & "\", Pfad)
        ' Three decimal places allow for rounding in the stored text.
        Assert.Equal(1.25, CDbl(VGFaktor), 3)
        Assert.Equal(2, CInt(TaktNummerAnzeige))
        Assert.True(NotenNameAnzeigen)
        Assert.Equal(0.4, CDbl(ZitherLinienBreite), 3)
        Assert.Equal("Anna, Wien", EinstellungVonPersonName)
    End Sub

    <Fact>
    Public Sub OhneEinstellungsdateiIstEsEineNeuInstallation()
        ' A missing file turns the read into the new-installation case, with German and a path
        ' ending in a backslash.
        ZitherEinstellungen = Ordner & "\fehlt.txt"
        SubRoutinen.EinstellungenLesen()
        Assert.True(NeuInstallation)
        Assert.Equal("D", Sprache)
        Assert.EndsWith("\", Pfad)
        Assert.True(VGFaktor > 0)
    End Sub

    <Theory>
    <InlineData("D", "Das Stück kann nicht transponiert werden !", "Transponier-Fehler")>
    <InlineData("F", "Le morceau ne peut pas être transposé !", "Erreur de transposition")>
    <InlineData("E", "The piece cannot be transposed !", "Transposing error")>
    Public Sub SätzeUndWörterWerdenÜbersetzt(s As String, satzErwartet As String, wortErwartet As String)
        ' Both dictionaries must be filled before translating.
        Formulare.frmZitherSprache.WörterbuchFüllen()
        Formulare.frmZitherSprache.SätzeBuchFüllen()
        Sprache = s
        Assert.Equal(satzErwartet, Formulare.frmZitherSprache.UebersetzenSatz("Das Stück kann nicht transponiert werden !"))
        Assert.Equal(wortErwartet, Formulare.frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
        ' Sprache is shared, so German is restored for the following tests.
        Sprache = "D"
    End Sub

    ' Alte Einstellung lesen liest, was das Schliessen nach Pfad & ZitherEinstellungenAlt schrieb
    <Fact>
    Public Sub AlteEinstellungKommtAusDerBeimSchliessenGeschriebenenDatei()
        ZitherEinstellungen = Ordner & "\ZitherEinstellungen.txt"
        SubRoutinen.EinstellungenLesen()
        Pfad = Ordner & "\"
        Sprache = "E"
        SubRoutinen.EinstellungenSpeichern(ZitherEinstellungen)
        Sprache = "D"
        MidiTempo = 9
        ' The "old" file holds German and tempo 9. Starting uses the current file with English.
        SubRoutinen.EinstellungenSpeichern(Ordner & "\ZitherEinstellungenAlt.txt")

        Dim f = Starten(Ordner)
        Try
            Assert.Equal("E", Sprache)
            f.mnuEinstellungenAlteEinstellungLesen.PerformClick()
            Assert.Equal("D", Sprache)
            Assert.Equal(9, MidiTempo)
            ' Reading the old settings switches the menu texts back to German.
            Assert.Equal("Datei", f.mnuDatei.Text)
        Finally
            f.Close()
        End Try
    End Sub
End Class
