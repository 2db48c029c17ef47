Imports System.Reflection

''' <summary>
''' Tests the search, piece-information and comparison forms. Speichern writes .zit files to the
''' test folder from rows of NotenBild plus title, composer and search bits. Menü invokes form click
''' handlers by reflection, and Treffer lists the files a search left in PfadSuchen. The bit
''' constants follow the list positions: list index k sets bit (start + k), so Polka at bit 11 is
''' category entry 3 and region entry 5 is bit 25. Dispose closes both child forms and clears the
''' shared flags before closing the main form.
''' </summary>
Public Class SuchenTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    ' Such-Bits wie die Listen sie geben (Kategorie ab Bit 8, Land ab 14, Region ab 20, Anlass ab 26)
    Private Const Walzer As Integer = 1 << 9, Polka As Integer = 1 << 11
    Private Const Deutschland As Integer = 1 << 14, Österreich As Integer = 1 << 15
    Private Const Weihnachten As Integer = 1 << 26

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Formulare.frmZitherSuchen.Close()
        Formulare.frmZitherVergleichen.Close()
        VergleichenAktiv = False
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Ein Stück mit Titel, Such-Bits und Noten (je Note: Zeile, x, y, Wert, Art, Nummer, Verschiebung) speichern
    Private Function Speichern(Name As String, Titel As String, Komp As String, Bits As Integer, ParamArray Noten()() As Integer) As String
        ' The sheet is cleared first, so only the given rows are saved.
        SubRoutinen.NotenblattLöschen()
        StückName = Titel : Komponist = Komp : DiverseFunktionen = Bits
        For i = 1 To Noten.Length
            For j = 1 To 7
                ' Each row supplies columns 1 to 7 in order.
                NotenBild(i, j) = Noten(i - 1)(j - 1)
            Next
            Sort(i) = i
        Next
        pNotenBildMax = Noten.Length
        ' The forward slash is kept as a separator, and the result is returned for later reads.
        PfadUndDateiName = Ordner & "/" & Name & ".zit"
        SubRoutinen.DateiSpeichern()
        Return PfadUndDateiName
    End Function

    Private Sub Menü(Name As String)
        ' The handler is found by the name plus "_Click" and called with the form as sender.
        f.GetType().GetMethod(Name & "_Click", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, {f, EventArgs.Empty})
    End Sub

    Private Function Treffer() As String()
        ' Sorting the names makes the comparisons independent of file-system order.
        Return Directory.GetFiles(PfadSuchen, "*.zit").Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray()
    End Function

    <Fact>
    Public Sub SuchenFindetNachTextUndKategorie()
        Dim Note = {1, 100, 1, 4, 1, 47, 10}
        Speichern("Weihnachtsmarsch", "Weihnachtsmarsch", "Anna", Deutschland Or Weihnachten, Note)
        Speichern("Bergpolka", "Bergpolka", "Hans", Polka Or Österreich, Note)
        Speichern("Waldwalzer", "Waldwalzer", "Anna", Walzer Or Österreich, Note)
        Dim Datenordner = Pfad
        ' Armed before the search form opens, so any message during the searches is closed with
        ' OK.
        DialogeBeantworten()
        Menü("mnuDateiSuchen")
        Dim s = Formulare.frmZitherSuchen

        ' Upper-case "WALZ" matches "Waldwalzer", so the search ignores case.
        s.txtStückName.Text = "WALZ"
        s.butOK.PerformClick()
        Assert.Equal({"Waldwalzer.zit"}, Treffer())
        ' With hits, Pfad switches to the result folder.
        Assert.Equal(PfadSuchen, Pfad)

        ' Österreich und Weihnachten: kein Stück hat beides
        s.txtStückName.Text = ""
        ' Country entry 1 is bit 15 (Österreich), and occasion entry 0 is bit 26 (Weihnachten).
        s.lstLand.SetSelected(1, True)
        s.lstAnlass.SetSelected(0, True)
        s.butOK.PerformClick()
        ' With no hits, Pfad returns to the data folder.
        Assert.Equal(Datenordner, Pfad)

        s.lstAnlass.SetSelected(0, False)
        s.butOK.PerformClick()
        Assert.Equal({"Bergpolka.zit", "Waldwalzer.zit"}, Treffer())
        ' The result folder gets SearchInfo.txt naming the chosen criteria.
        Assert.Contains("Österreich", File.ReadAllText(PfadSuchen & "SearchInfo.txt"))
        Assert.Equal(PfadSuchen, Pfad)

        s.Close()
        Assert.Equal(Datenordner, Pfad)
    End Sub

    <Fact>
    Public Sub SuchRegeln()
        Dim s = Formulare.frmZitherSuchen
        Assert.True(s.StückPasst("Waldwalzer", "Anna", 0, "", "", 0))
        ' Search text is trimmed and case-insensitive, and the composer matches as a substring
        ' ("berg" in "Anna Berg").
        Assert.True(s.StückPasst("Waldwalzer", "Anna Berg", 0, " wALZ ", "berg", 0))
        Assert.False(s.StückPasst("Waldwalzer", "Anna", 0, "walz", "Hans", 0))
        ' In einer Liste genügt eines der gewählten Bits, über die Listen hinweg braucht es jede Liste
        Assert.True(s.StückPasst("x", "", Polka Or Österreich, "", "", Walzer Or Polka))
        ' The category matches, but the chosen country (Deutschland) differs from the piece's
        ' (Österreich), so it fails.
        Assert.False(s.StückPasst("x", "", Walzer Or Österreich, "", "", Walzer Or Deutschland))
        ' Bits below 8 (&HFF) do not affect the match.
        Assert.True(s.StückPasst("x", "", Walzer Or Österreich Or &HFF, "", "", Walzer Or Österreich))
        Assert.False(s.StückPasst("x", "", Walzer, "", "", Weihnachten))
    End Sub

    <Fact>
    Public Sub StückInfoSetzenBehältDieUnterenBits()
        ' &H5A lies below the category bits. Weihnachten preselects occasion entry 0.
        DiverseFunktionen = Weihnachten Or &H5A
        Menü("mnuNotenblattBearbeitenStückInfo")
        Dim s = Formulare.frmZitherSuchen
        Assert.True(s.lstAnlass.GetSelected(0))
        Assert.False(s.lstKategorie.GetSelected(3))

        s.butAuswahlLöschen.PerformClick()
        s.lstKategorie.SetSelected(3, True)
        s.lstRegion.SetSelected(5, True)
        s.butOK.PerformClick()

        ' The low bits survive. Category 3 adds Polka and region 5 adds 1 << 25, while the cleared
        ' occasion drops Weihnachten.
        Assert.Equal(&H5A Or Polka Or (1 << 25), DiverseFunktionen)
        Assert.True(DatenGeändert)
        Assert.Equal("Polka / Südtirol", s.StückInfoText(DiverseFunktionen, "A", 0))
    End Sub

    <Fact>
    Public Sub OrdnerKorrigierenFügtDieAuswahlJederDateiHinzu()
        Dim Note = {1, 100, 1, 4, 1, 47, 10}
        ' The quotes in the title test that saving and reading them back keeps the title intact.
        Dim a = Speichern("A", "Lied ""A""", "Anna", Walzer Or 3, Note)
        Dim b = Speichern("B", "Lied B", "Hans", 0, Note, Note)
        Dim Datum = New Date(2020, 5, 1, 12, 0, 0)
        File.SetLastWriteTime(a, Datum)
        DialogeBeantworten()
        Menü("mnuNotenblattBearbeitenStückInfo")
        Dim s = Formulare.frmZitherSuchen
        s.butOrdnerEinlesen.PerformClick()
        Assert.True(s.butOrdnerKorrigieren.Enabled)

        s.butAuswahlLöschen.PerformClick()
        s.lstAnlass.SetSelected(0, True)
        ' With "keep date" checked, the correction must keep A's last-write time exactly.
        s.chkDatumLassen.Checked = True
        s.butOrdnerKorrigieren.PerformClick()

        Assert.Equal(Datum, File.GetLastWriteTime(a))
        PfadUndDateiName = a
        SubRoutinen.DateiLesen()
        Assert.Equal("Lied ""A""", StückName)
        ' The correction ORs the chosen occasion into each file's existing bits: A gets Walzer | 3
        ' | Weihnachten, and B, starting from 0, gets only Weihnachten.
        Assert.Equal(Walzer Or 3 Or Weihnachten, DiverseFunktionen)
        PfadUndDateiName = b
        SubRoutinen.DateiLesen()
        Assert.Equal(Weihnachten, DiverseFunktionen)
        ' The rewrite keeps B's two notes.
        Assert.Equal(2, pNotenBildMax)
    End Sub

    <Fact>
    Public Sub VergleichenMarkiertDieAnderenNoten()
        Dim n1 = {1, 100, 1, 4, 1, 47, 10}, n2 = {1, 150, -9, 4, 1, 50, 12}, n3 = {1, 200, 1, 4, 1, 47, 10}
        Dim n2b = {1, 150, -19, 4, 1, 53, 14}, n3b = {1, 200, 1, 8, 1, 47, 10}, n4b = {2, 100, 1, 4, 1, 47, 10}
        Dim Andere = Speichern("Andere", "Lied", "", 0, n1, n2b, n3b, n4b)
        Speichern("Lied", "Lied", "", 0, n1, n2, n3)

        DialogeBeantworten()
        ' A missing file must leave comparison mode off.
        Formulare.frmZitherVergleichen.DateiVergleichen(Ordner & "/fehlt.zit")
        Assert.False(VergleichenAktiv)

        Formulare.frmZitherVergleichen.DateiVergleichen(Andere)
        Assert.True(VergleichenAktiv)
        Assert.Equal({3, 4}, {VergleichNotenMax1, VergleichNotenMax2})
        Assert.Equal({0, -1, -1, -1}, Enumerable.Range(1, 4).Select(Function(i) VergleichNotenFehler(1, i)).ToArray())
        Assert.Equal({0, -1, -1}, Enumerable.Range(1, 3).Select(Function(i) VergleichNotenFehler(2, i)).ToArray())
        ' Entry 2, column 3 of the first index holds n2b's y (−19), and entry 4, column 1 holds
        ' n4b's line (2).
        Assert.Equal(-19, VergleichNoten(1, 2, 3))
        Assert.Equal(2, VergleichNoten(1, 4, 1))
    End Sub


    ' In Englisch: Stück Information beschriftet, Stimmen mit deutschem Standardnamen aus der Datei übersetzt
    <Fact>
    Public Sub StückInformationUndStimmenFolgenDerSprache()
        Speichern("Lied", "Lied", "Anna", Walzer, {1, 100, 1, 4, 1, 47, 10})
        Dim Sp = Formulare.frmZitherSprache
        Sp.Show()
        ' Switching through the language window applies English to the open forms.
        Sp.optEnglish.Checked = True
        Sp.butOK.PerformClick()
        Try
            ' Reading the file again translates the German default voice name.
            SubRoutinen.DateiLesen()
            f.mnuAnsichtErsteStimmeOriginal.PerformClick()
            Assert.Equal("( 1st voice  original )", f.lblTitelStimme.Text)
            f.mnuAnsichtStückInfo.PerformClick()
            Assert.Equal({"Piece data", "Piece name", "Category", "Occasion", "Search"}, {Formulare.frmZitherSuchen.gbxStückDaten.Text, Formulare.frmZitherSuchen.lblStückName.Text, Formulare.frmZitherSuchen.lblKategorie.Text, Formulare.frmZitherSuchen.lblAnlass.Text, Formulare.frmZitherSuchen.Text})
        Finally
            ' Sprache is shared, so German is restored even if an assertion fails.
            Sprache = "D"
        End Try
    End Sub
End Class
