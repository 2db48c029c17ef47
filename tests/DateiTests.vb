''' <summary>
''' Tests saving, reading, appending and deleting song files by driving frmZither and SubRoutinen
''' through module-level globals. The constructor creates a temp folder with a unique name and
''' starts the form in it. Each test fills the globals with StückFüllen, saves, clears or overwrites
''' the globals, reads the file back and checks that the values returned. Because all state is
''' shared and global, a test can only trust the values that StückFüllen or the test itself has just
''' written. Dispose clears DatenGeändert before closing the form, then restores the working
''' directory and deletes the folder.
''' </summary>
Public Class DateiTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format (32 hex digits, no hyphens) makes the folder unique for every test
    ''' instance, so runs never share files.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured before Starten runs, so Dispose can switch back to it before the temp folder is
    ''' deleted.
    ''' </summary>
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        ' The recursive delete also removes the .zit files and images that the tests wrote.
        Directory.Delete(Ordner, True)
    End Sub

    ' Zeile, X, Notenposition, Wert, Art ... wie ein Eintrag im Notenblatt
    Private Shared Sub Eintrag(i As Integer, ParamArray Spalten() As Integer)
        ' Writes all 13 columns of row i and pads the columns not given with 0. For example,
        ' Eintrag(1, 1, 120, 12, 4, 1, 0, 10, 0, 1) sets columns 1 to 9 and zeroes columns 10 to
        ' 13. Sort(i) = i then makes the row its own sort position.
        For j = 1 To 13
            NotenBild(i, j) = If(j <= Spalten.Length, Spalten(j - 1), 0)
        Next
        Sort(i) = i
    End Sub

    Private Sub StückFüllen()
        ' The doubled quotes give a literal quote pair, and there is also a comma and an umlaut in
        ' the composer, so the round trip exercises quoting and encoding in the file format.
        StückName = "Lied vom ""Berg"", 2. Teil"
        Komponist = "Anna Ö."
        ' Two lines get different key and time values, so the per-line arrays are checked beyond
        ' index 1.
        Tonart(1) = 1 : Taktart(1) = 34
        Tonart(2) = -2 : Taktart(2) = 68
        Eintrag(1, 1, 120, 12, 4, 1, 0, 10, 0, 1)
        Eintrag(2, 1, 160, 10, 8, 1, 0, 12, 0, 2)
        Eintrag(3, 2, 130, 0, 120, 0, 0, 0, 0, 0, 0, 0, 0, 2)
        ' This count must match the number of Eintrag calls above.
        pNotenBildMax = 3
        NotenText_Text = "Strophe eins" & vbCrLf & "Strophe zwei" & vbCrLf
        TextFeldBelegt(1, 2) = True
        TextFeldText(1, 2) = "Für Anna"
        SchriftName(1, 2) = "Arial"
        SchriftGrösse(1, 2) = 14
        ZitherBeideStimmen = "ja"
        InstrumentNummer = 2
    End Sub

    <Fact>
    Public Sub StückÜberlebtSpeichernUndÖffnen()
        StückFüllen()
        PfadUndDateiName = Ordner & "\Lied.zit"
        DatenGeändert = True
        ' The handler is called directly, with its own menu item as sender. It must clear
        ' DatenGeändert and set DateiName to the file part of PfadUndDateiName.
        f.mnuDateiSpeichern_Click(f.mnuDateiSpeichern, EventArgs.Empty)
        Assert.False(DatenGeändert)
        Assert.Equal("Lied.zit", DateiName)

        SubRoutinen.NotenblattLöschen()
        ' These values are overwritten so that a value that merely stayed in memory cannot pass
        ' the asserts.
        StückName = "" : Komponist = "" : NotenText_Text = "" : TextFeldText(1, 2) = "" : ZitherBeideStimmen = "nein"
        SubRoutinen.DateiLesen()

        Assert.Equal("Lied vom ""Berg"", 2. Teil", StückName)
        Assert.Equal("Anna Ö.", Komponist)
        Assert.Equal({1S, -2S}, {Tonart(1), Tonart(2)})
        Assert.Equal({34S, 68S}, {Taktart(1), Taktart(2)})
        Assert.Equal(3, pNotenBildMax)
        Assert.Equal(120, NotenBild(3, 4))
        Assert.Equal(2, NotenBild(3, 13))
        Assert.Equal(8, NotenBild(2, 4))
        Assert.Equal("Strophe eins" & vbCrLf & "Strophe zwei" & vbCrLf, NotenText_Text)
        Assert.Equal("Für Anna", TextFeldText(1, 2))
        Assert.Equal(14, CInt(SchriftGrösse(1, 2)))
        Assert.Equal("ja", ZitherBeideStimmen)
        Assert.Equal(2, CInt(InstrumentNummer))
    End Sub

    <Fact>
    Public Sub LöschenZweimalHintereinander()
        StückFüllen()
        PfadUndDateiName = Ordner & "\Lied.zit"
        f.mnuDateiSpeichern_Click(f.mnuDateiSpeichern, EventArgs.Empty)
        Warten(700)                                         ' der Timer gibt Löschen frei
        f.mnuDateiLöschen.PerformClick()
        f.mnuDateiLöschen.PerformClick()                    ' bis zum nächsten Tick noch frei, jetzt ohne Datei
        ' After both clicks the file is gone and the sheet is empty. DateiName and the row count
        ' are compared as strings so that both fit in one array.
        Assert.False(File.Exists(Path.Combine(Ordner, "Lied.zit")))
        Assert.Equal({"", "0"}, {DateiName, CStr(pNotenBildMax)})
    End Sub

    <Fact>
    Public Sub BildKommtMitDemStückZurück()
        ' A forward slash here and backslashes elsewhere both work, because Windows path APIs
        ' accept either separator.
        Dim Bilddatei = Ordner & "/bild.jpg"
        Using b As New Bitmap(40, 20)
            b.Save(Bilddatei, Imaging.ImageFormat.Jpeg)
        End Using
        StückFüllen()
        BildPfadUndDateiname = Bilddatei
        BildFeld = New Bitmap(Bilddatei)
        SubRoutinen.BildLesen()
        BildXpos1 = 20 : BildYpos1 = 30
        PfadUndDateiName = Ordner & "\Lied.zit"
        SubRoutinen.DateiSpeichern()

        ' Everything is cleared so that DateiLesen alone must restore the flag, the 40-pixel-wide
        ' bitmap and the position 20/30.
        BildVorhanden = False : BildFeld = Nothing : BildXpos1 = 0 : BildYpos1 = 0
        SubRoutinen.DateiLesen()
        Assert.True(BildVorhanden)
        Assert.Equal(40, BildFeld.Width)
        Assert.Equal({20.0, 30.0}, {CDbl(BildXpos1), CDbl(BildYpos1)})
    End Sub

    <Fact>
    Public Sub AnfügenHängtDieZeilenUntenAn()
        StückFüllen()
        PfadUndDateiName = Ordner & "\Lied.zit"
        SubRoutinen.DateiSpeichern()

        PfadUndAnfügeDateiName = PfadUndDateiName
        SubRoutinen.DateiAnfügen()

        Assert.Equal(6, pNotenBildMax)
        Assert.Equal({3, 3, 4}, {NotenBild(4, 1), NotenBild(5, 1), NotenBild(6, 1)})
        Assert.Equal(120, NotenBild(6, 4))
        Assert.Equal({1S, -2S}, {Tonart(3), Tonart(4)})
        Assert.True(DatenGeändert)
    End Sub

    <Fact>
    Public Sub TitelMitAnführungszeichenWirdAbgelehnt()
        ' The answers go to the dialogs in order. The quoted title is refused with the message
        ' "Unerlaubtes Zeichen !", then "Jägerlied" is accepted and the composer is left empty.
        ' The returned list collects the dialog texts.
        Dim Dialoge = DialogeBeantworten("Der ""Jäger""", "Jägerlied", "")
        f.mnuDateiNeu.PerformClick()
        Assert.Equal("Jägerlied", StückName)
        Assert.Equal("", Komponist)
        Assert.Contains("Unerlaubtes Zeichen !", Dialoge)
        Assert.True(StatusStückBearbeiten)
    End Sub

    <Fact>
    Public Sub KaputteDateiGibtEinLeeresNotenblatt()
        StückFüllen()
        PfadUndDateiName = Ordner & "\Lied.zit"
        SubRoutinen.DateiSpeichern()
        Dim Zeilen = File.ReadAllLines(PfadUndDateiName).ToList()
        ' Index 1 is the second line of the file.
        Zeilen.RemoveAt(1)                                  ' die Zeilenzahl fehlt
        File.WriteAllLines(PfadUndDateiName, Zeilen)

        Dim Dialoge = DialogeBeantworten()
        SubRoutinen.DateiLesen()                            ' unter der Meldung wird das Notenblatt gezeichnet
        Assert.Equal({"Lese-Fehler !"}, Dialoge)
        Assert.Equal({0, 44}, {pNotenBildMax, CInt(Taktart(1))})
        Assert.Equal("", PfadUndDateiName)
    End Sub
End Class
