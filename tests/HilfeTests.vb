''' <summary>
''' Clicks every help menu item in each of the three languages and checks that the description form
''' opens with text that is not empty and belongs to that item alone. The form is reached through
''' Formulare, and HilfeBeschreibungOffen tracks it. For that reason the form is closed in Finally,
''' and the flag must be false afterwards. DialogeBeantworten collects the messages; the decoder
''' item adds one only outside German, so the count goes 0, 1, 2.
''' </summary>
Public Class HilfeTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly AltesVerzeichnis As String = CurDir()

    Public Sub New()
        Directory.CreateDirectory(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        Directory.Delete(Ordner, True)
    End Sub

    ' Jeder Hilfe-Punkt lädt in jeder Sprache seine eigene Datei aus dem Programmordner;
    ' die Dekoder-Beschreibung gibt es nur deutsch, mit Hinweis in F und E.
    <Fact>
    Public Sub JederHilfePunktZeigtSeineDateiInJederSprache()
        Dim f = Starten(Ordner)
        ' The help files are read relative to the current directory, so it is switched from the
        ' temp folder to the folder of the test binaries.
        ChDir(AppDomain.CurrentDomain.BaseDirectory)
        Dim Texte As New HashSet(Of String)
        Dim Meldungen = DialogeBeantworten()
        Try
            For Each s In {"D", "F", "E"}
                Sprache = s
                For Each Punkt In {f.mnuHilfeBedienung, f.mnuHilfeBeschreibung, f.mnuHilfeNeues, f.mnuHilfeInstrumentDatei}
                    Punkt.PerformClick()
                    Assert.True(Formulare.frmZitherBeschreibung.Visible)
                    Assert.True(HilfeBeschreibungOffen)
                    Texte.Add(Formulare.frmZitherBeschreibung.rtbBeschreibung.Text)
                Next
                f.mnuHilfeZitherDekoder.PerformClick()
                Assert.StartsWith("Zither - Dekoder", Formulare.frmZitherBeschreibung.rtbBeschreibung.Text)
                Assert.Equal(If(s = "D", 0, If(s = "F", 1, 2)), Meldungen.Count)
            Next
            ' 4 items × 3 languages give 12 distinct texts, so no two items or languages show the
            ' same text.
            Assert.Equal(12, Texte.Count)
            Assert.DoesNotContain("", Texte)
        Finally
            Formulare.frmZitherBeschreibung.Close()
            f.Close()
        End Try
        Assert.False(HilfeBeschreibungOffen)
    End Sub
End Class
