Imports System.Reflection

Public Class InstrumenteTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, named with a fresh GUID, so instrument files
    ''' from different runs never meet. Dispose deletes the folder recursively.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured before Starten runs so that Dispose can ChDir back here before deleting Ordner.
    ''' </summary>
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    ' Zwei Bereiche (5 + 3 Saiten), tiefe Saiten unter g (31), Kreuz-Töne, 3 Akkorde
    Private Const Harfe As String = "ZitherInstrumentDatei-3|Name1=Harfe|Name2=Test|Bereich1EndeSaite=5|Bereich2EndeSaite=8|" &
                                    "Akkorde=3|Saitenabstand=6.5|Saiten=27 29 31 32 36 40 41 43"

    ''' <summary>
    ''' The folder must exist before Starten receives it as the working folder for the form under
    ''' test.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
    End Sub

    ''' <summary>
    ''' The cleanup order matters. Programming mode is left first, then numbers 3 to 9 that a test
    ''' may have read in are deleted, and the default and the changed flag are reset before the form
    ''' closes. This keeps the shared module state from leaking into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If ProgrammierNotenBlattAktiv Then f.mnuNeuesInstrumentAbbrechen.PerformClick()
        ' Only numbers 3 to 9 are swept; a value above 0 in InstrumentNummerVorhanden marks a
        ' number as present. The tests here create only 3 and 4.
        For n As Short = 3 To 9
            If InstrumentNummerVorhanden(n) > 0 Then InstrumentLöschen(n)
        Next
        InstrumentNummerDefault = 1
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ' The test moves out of Ordner first, so that folder is not the current directory when it
        ' is removed.
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>
    ''' The one-line constants use "|" as the line separator, so every key lands on its own
    ''' LF-terminated line, as the instrument reader expects. Returns the full path.
    ''' </summary>
    Private Function Datei(name As String, inhalt As String) As String
        Dim p = Path.Combine(Ordner, name)
        File.WriteAllText(p, inhalt.Replace("|", vbLf))
        Return p
    End Function

    ' Einlesen wie mnuNeuesInstrumentEinlesen nach der Dateiwahl
    Private Shared Sub Einlesen(p As String)
        ' The error flag is reset before checking because the check result is read from it.
        ' Reading only follows when the check left the flag False.
        PfadUndInstrumentDateiName = p
        InstrumentDateiPrüfFehler = False
        ' Called with no preset answers before checking, as in DateiPrüfen, where the returned
        ' list collects the messages shown.
        DialogeBeantworten()
        InstrumentDateiPrüfen()
        If Not InstrumentDateiPrüfFehler Then InstrumentDateiLesen()
    End Sub

    ''' <summary>
    ''' Sets the selection, then invokes the form's non-public ListBox1_Click handler through
    ''' reflection with the list box as sender. This is the same order a user click produces.
    ''' </summary>
    Private Sub ListeKlicken(index As Integer)
        f.ListBox1.SelectedIndex = index
        f.GetType().GetMethod("ListBox1_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.ListBox1, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ProgrammierenSpeichernUndWiederEinlesen()
        Einlesen(Datei("Harfe.txt", Harfe))
        Assert.Equal(3S, GeleseneInstrumentNummer)
        ' Slot 0 of the tone array holds 0, followed by the eight values of the Saiten line in
        ' file order.
        Assert.Equal({0S, 27S, 29S, 31S, 32S, 36S, 40S, 41S, 43S}, InstrumentTöne(3))
        ' Reading an instrument also writes a copy named after its number, here 3, into the
        ' working folder.
        Assert.True(File.Exists(Path.Combine(Ordner, "ZitherInstrument3.txt")))

        DatenGeändert = False
        Warten(700)   ' der Timer gibt Programmieren frei
        ' The expected file below shows the effect of these answers: Name1 becomes "Neue Harfe"
        ' and Name2 stays "Test".
        DialogeBeantworten("Neue Harfe", "")
        f.mnuNeuesInstrumentProgrammieren.PerformClick()
        Assert.True(ProgrammierNotenBlattAktiv)
        ' Slot 10 is the one InstrumentDateiAusgabe writes here, as the expected Saitenabstand=7
        ' line shows.
        InstrumentSaitenAbstand(10) = 7   ' wie im Masse-Fenster eingegeben
        PfadUndInstrumentDateiName = Path.Combine(Ordner, "Neu.txt")
        InstrumentDateiAusgabe()
        ' Apart from name and spacing, the output must match the Harfe constant line by line. So
        ' ranges, chord count and strings pass through programming unchanged.
        Assert.Equal(Harfe.Replace("Name1=Harfe", "Name1=Neue Harfe").Replace("6.5", "7").Split("|"c), File.ReadAllLines(PfadUndInstrumentDateiName))

        ' Programming mode is left before reading again; the new file then receives the next free
        ' number, 4.
        f.mnuNeuesInstrumentAbbrechen.PerformClick()
        Assert.False(ProgrammierNotenBlattAktiv)
        Einlesen(PfadUndInstrumentDateiName)
        Assert.Equal(4S, GeleseneInstrumentNummer)
        Assert.Equal("Neue Harfe", InstrumentNameZeile1(4))
        Assert.Equal(8S, Bereich2EndeSaite(4))
        Assert.Equal(3.0F, AnzahlAkkorde(4))

        ' Beim nächsten Start sind die eingelesenen Instrumente wieder da
        InstrumentNummerVorhanden(3) = 0
        ' Both numbers are cleared in memory, so only EinstellungenLesen can bring them back from
        ' what reading persisted.
        InstrumentNummerVorhanden(4) = 0
        SubRoutinen.EinstellungenLesen()
        Assert.Equal(1S, InstrumentNummerVorhanden(3))
        Assert.Equal("Neue Harfe", InstrumentNameZeile1(4))
        ' After the reload, the instrument scroll bar's Maximum equals the highest number read, 4.
        Assert.Equal(4, f.vscInstrument.Maximum)
    End Sub

    ''' <summary>
    ''' Each row gives a file content and whether the check must flag it. After Harfe, the rows
    ''' differ as follows: a -2 header, no Name2 line, a non-numeric range end, a first range end of
    ''' 3 with only 2 strings, strings 31 33 32 out of order, a second range end of 2 below the
    ''' first end of 3, and Akkorde=10.
    ''' </summary>
    <Theory>
    <InlineData(Harfe, False)>
    <InlineData("ZitherInstrumentDatei-2|Name1=a|Name2=b|Bereich1EndeSaite=2|Bereich2EndeSaite=0|Akkorde=0|Saitenabstand=6|Saiten=31 32", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Bereich1EndeSaite=2|Bereich2EndeSaite=0|Akkorde=0|Saitenabstand=6|Saiten=31 32", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Name2=b|Bereich1EndeSaite=zwei|Bereich2EndeSaite=0|Akkorde=0|Saitenabstand=6|Saiten=31 32", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Name2=b|Bereich1EndeSaite=3|Bereich2EndeSaite=0|Akkorde=0|Saitenabstand=6|Saiten=31 32", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Name2=b|Bereich1EndeSaite=3|Bereich2EndeSaite=0|Akkorde=0|Saitenabstand=6|Saiten=31 33 32", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Name2=b|Bereich1EndeSaite=3|Bereich2EndeSaite=2|Akkorde=0|Saitenabstand=6|Saiten=31 32 33", True)>
    <InlineData("ZitherInstrumentDatei-3|Name1=a|Name2=b|Bereich1EndeSaite=2|Bereich2EndeSaite=0|Akkorde=10|Saitenabstand=6|Saiten=31 32", True)>
    Public Sub DateiPrüfen(inhalt As String, fehler As Boolean)
        ' Meldungen fills with the dialogs shown during the check. It is counted only after the
        ' wait below.
        Dim Meldungen = DialogeBeantworten()
        PfadUndInstrumentDateiName = Datei("i.txt", inhalt)
        InstrumentDateiPrüfFehler = False
        InstrumentDateiPrüfen()
        Assert.Equal(fehler, InstrumentDateiPrüfFehler)
        ' After a 400 ms wait, exactly one message is expected for a faulty file and none for
        ' Harfe.
        Warten(400)
        Assert.Equal(If(fehler, 1, 0), Meldungen.Count)
    End Sub

    <Fact>
    Public Sub StandardUndLöschen()
        Einlesen(Datei("Harfe.txt", Harfe))
        ' Standard: nur ein vorhandenes Instrument (Liste: Zeile b + 1 = Nr. b)
        f.mnuEinstellungenInstrument.PerformClick()
        Assert.True(f.ListBox1.Visible)
        ' Row 4 is number 3, the only instrument read in, so it becomes the default.
        ListeKlicken(4)
        Assert.Equal(3S, InstrumentNummerDefault)
        f.mnuEinstellungenInstrument.PerformClick()
        ' Row 6 would be number 5, which is not present, so the default stays 3.
        ListeKlicken(6)
        Assert.Equal(3S, InstrumentNummerDefault)

        ' Löschen: Nr. 1 wird verweigert, Nr. 3 nach Ja gelöscht; der Standard fällt auf 1 zurück
        DialogeBeantworten()
        f.mnuNeuesInstrumentLöschen.PerformClick()
        ' Row 2 is number 1, which the delete refuses; the present flag stays 1.
        ListeKlicken(2)
        Assert.Equal(1S, InstrumentNummerVorhanden(1))
        f.mnuNeuesInstrumentLöschen.PerformClick()
        ListeKlicken(4)
        Assert.Equal(0S, InstrumentNummerVorhanden(3))
        ' Deleting number 3 also removes the numbered copy that reading wrote into the working
        ' folder.
        Assert.False(File.Exists(Path.Combine(Ordner, "ZitherInstrument3.txt")))
        Assert.Equal(1S, InstrumentNummerDefault)
        ' With number 3 gone, both the default and the last read number fall back: the default to
        ' 1, the read number to 0.
        Assert.Equal(0S, GeleseneInstrumentNummer)
    End Sub
End Class
