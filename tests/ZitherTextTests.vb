Imports System.Reflection

''' <summary>
''' Each test gets a fresh form started in its own temporary folder, with the shared module state
''' reset to one voice, instrument 1 and upright drawing, and a five-note piece already built.
''' Dispose clears the change and activity flags before closing the form, then returns to the
''' earlier working directory and deletes the folder.
''' </summary>
Public Class ZitherTextTests
    Implements IDisposable

    ''' <summary>
    ''' The Guid suffix gives every test instance a folder of its own, so tests never see each
    ''' other's saved files.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTextTest" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured at construction so that Dispose can change back to it before the folder is deleted.
    ''' </summary>
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
        ' These are shared module variables that outlive a test, so every constructor sets them
        ' again instead of relying on the previous test.
        InstrumentNummer = 1
        ReferenzSaiteWahl = 0
        ZitherBeideStimmen = "nein"
        ZitherBeideStimmenDatei = "nein"
        ZeichnenQuer = False
        TrennLinieX = 0
        ' Resets the text field tables, so field (1,1) starts unoccupied and the first test can
        ' expect it to become occupied.
        ZitherText.TextFeldArrayInit()
        StückEinstimmig()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        ZitherBlattAktiv = False
        TextBearbeitenAktiv = False
        BildVorhanden = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        ' The directory is left first; a working directory inside the folder could otherwise stop
        ' the recursive delete.
        Directory.Delete(Ordner, True)
    End Sub

    ' Stimme 1 in C, 4/4: c' d' e' f' | g' (halbe)
    Private Shared Sub StückEinstimmig()
        SubRoutinen.NotenBlattInit()
        Tonart(1) = 0 : Taktart(1) = 44
        Dim x = 120
        ' Positions 4 to 8 give c' to g'; x starts at 120 and steps 40, giving 120, 160, 200, 240
        ' and 280.
        For Each pos In {4, 5, 6, 7, 8}
            pNotenBildMax += 1
            Dim i = pNotenBildMax
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = x : NotenBild(i, 3) = NotenPosY(pos) + 1
            ' Column 4 holds the value: 8 for the four quarters and 16 for the closing g', which
            ' is why the decoder test expects {8, 8, 8, 8, 16}.
            NotenBild(i, 4) = If(pos = 8, 16, 8) : NotenBild(i, 5) = 1 : NotenBild(i, 6) = NotenMidi(pos)
            NotenBild(i, 7) = pos : NotenBild(i, 8) = NotenMidi(pos) : NotenBild(i, 9) = 1
            ' Identity sort order, so the entries are read in the order they were added.
            Sort(i) = i
            x += 40
        Next
        ZeilenZahl = 1
        ' pNotenBild points one past the last entry, where the next symbol would go.
        pNotenBild = pNotenBildMax + 1
        ' The sheet is saved before drawing, so the zither menus work from stored notes and not
        ' only from what is drawn.
        SubRoutinen.NotenBlattRetten()
        ObersteZeile = 1
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub Menü(item As ToolStripMenuItem)
        Warten(700)   ' der Timer gibt die Menüs frei
        ' PerformClick on a disabled item does nothing, so the assertion makes a still-locked menu
        ' fail loudly instead of silently skipping the action.
        Assert.True(item.Enabled)
        item.PerformClick()
    End Sub

    ' Mausklick wie vom Benutzer: das Ereignis des Controls (Koordinaten im Control)
    Private Shared Sub Klick(c As Control, x As Integer, y As Integer)
        ' OnMouseClick is protected, so it is called by reflection; the control's own MouseClick
        ' handlers run with coordinates relative to that control, and the real cursor is never
        ' moved.
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Sub PapierkorbKlick(c As Control)
        ' The click lands 5 units inside the trash-can corner, scaled by VGFaktor into panel
        ' pixels.
        Klick(c, CInt((xPosPapierkorb + 5) * VGFaktor), CInt((yPosPapierkorb + 5) * VGFaktor))
    End Sub

    ' Lage eines Punkts von panNotenblatt auf dem Formular
    Private Function AufFormular(x As Integer, y As Integer) As Point
        ' The text boxes are placed in the form's client coordinates while clicks are given in
        ' panel coordinates, so the point is converted through screen coordinates.
        Return f.PointToClient(f.panNotenblatt.PointToScreen(New Point(x, y)))
    End Function

    <Fact>
    Public Sub TextfeldWirdGesetztInDerBreiteBegrenztUndGelöscht()
        Menü(f.mnuZitherBlattErsteStimme)
        Dim ruhe = f.TextBox1.Location
        ' Clicking the text box while it is at rest picks the field up from its source.
        Klick(f.TextBox1, 5, 5)
        Assert.Equal("TextAbQuelle", TextMausStatus)
        Klick(f.panNotenblatt, 200, 150)
        ' Lage in mm ab der linken oberen Blattecke, die TextBox liegt am Klick
        Assert.Equal(1, TextFeldBelegt(1, 1))
        ' Position in millimetres: x subtracts xOffset but y adds yOffset, so the two scroll
        ' offsets carry opposite signs in the conversion.
        Assert.Equal((200 - xOffset) / PixelProMillimeter, TextFeldXPos(1, 1), 3)
        Assert.Equal((150 + yOffset) / PixelProMillimeter, TextFeldYPos(1, 1), 3)
        Assert.Equal(AufFormular(200, 150), f.TextBox1.Location)
        Assert.Equal(CInt(TextFeldBreite(1, 1) * PixelProMillimeter), f.TextBox1.Width)
        ' Schrift in gedruckter Grösse: Punkt -> mm -> Pixel
        Assert.Equal(SchriftGrösse(1, 1) * 25.4F / 72 * PixelProMillimeter, f.TextBox1.Font.Size, 2)
        Assert.Equal("FeldBereit", TextMausStatus)

        ' Rechts neben dem Feld wählt die Breite; links vom Minimum bleibt die kleinste Breite
        Klick(f.panNotenblatt, 200 + f.TextBox1.Width + 10, 152)
        Assert.Equal("BreiteSetzen", TextMausStatus)
        ' x 202 lies left of the field's minimum width, so the width is clamped to
        ' TextFeldMinimum.
        Klick(f.panNotenblatt, 202, 152)
        Assert.Equal(TextFeldMinimum, TextFeldBreite(1, 1))
        ' Unter dem Feld die Höhe, bis zum Klick
        Klick(f.panNotenblatt, 204, 150 + f.TextBox1.Height + 20)
        Assert.Equal("HöheSetzen", TextMausStatus)
        ' The expected value is rounded to whole pixels in the same way as the click, then turned
        ' back into millimetres.
        Klick(f.panNotenblatt, 204, 150 + CInt(20 * PixelProMillimeter))
        Assert.Equal(CInt(20 * PixelProMillimeter) / PixelProMillimeter, TextFeldHöhe(1, 1), 3)
        ' Sonst verschieben: das Feld kommt an den nächsten Klick
        Klick(f.panNotenblatt, 400, 400)
        Assert.Equal("TextAbBlatt", TextMausStatus)
        Klick(f.panNotenblatt, 300, 100)
        Assert.Equal(AufFormular(300, 100), f.TextBox1.Location)

        ' Deleting a field frees its slot, restores the "1.1" label text and returns the box to
        ' the rest position recorded before it was moved.
        PapierkorbKlick(f.panNotenblatt)
        Assert.Equal(0, TextFeldBelegt(1, 1))
        Assert.Equal("1.1", f.TextBox1.Text)
        Assert.Equal(ruhe, f.TextBox1.Location)
    End Sub

    <Fact>
    Public Sub TextfeldAusserhalbKommtBeimZeichnenAufsBlatt()
        ' The field is placed off the sheet (x 400 mm, y −30 mm); opening the sheet must pull it
        ' back inside.
        TextFeldBelegt(1, 2) = 1
        TextFeldXPos(1, 2) = 400
        TextFeldYPos(1, 2) = -30
        Menü(f.mnuZitherBlattErsteStimme)
        ' x is clamped so that the field's right edge meets the sheet width, and y is clamped to
        ' 0.
        Assert.Equal(ZBBlattBreite - TextFeldBreite(1, 2), TextFeldXPos(1, 2), 3)
        Assert.Equal(0, TextFeldYPos(1, 2))
        ' Field (1,2) is shown in TextBox2; y 0 mm lands at pixel −yOffset.
        Assert.Equal(AufFormular(CInt(TextFeldXPos(1, 2) * PixelProMillimeter + xOffset), CInt(-yOffset)), f.TextBox2.Location)
    End Sub

    <Fact>
    Public Sub BildWirdAufsBlattGeholtFeinVerschobenUndGelöscht()
        Menü(f.mnuZitherBlattErsteStimme)
        ' 96 pixels at 96 dpi prints as one inch (25.4 mm), and 48 pixels as 12.7 mm, which gives
        ' the expected picture bounds.
        BildFeld = New Bitmap(96, 48)
        BildFeld.SetResolution(96, 96)
        SubRoutinen.BildLesen()
        Klick(f.picBild, 2, 2)
        Assert.Equal("BildSuchen", BildMausStatus)
        Klick(f.panNotenblatt, 100, 120)
        Assert.Equal((100 - xOffset) / PixelProMillimeter, BildXpos1, 3)
        Assert.Equal((120 + yOffset) / PixelProMillimeter, BildYpos1, 3)
        ' Grösse wie gedruckt: 96 Punkte bei 96 dpi = 25.4 mm
        Assert.Equal(New Rectangle(100, 120, CInt(25.4 * PixelProMillimeter), CInt(12.7 * PixelProMillimeter)), f.picBild.Bounds)
        Assert.Equal(Cursors.Cross, f.picBild.Cursor)
        ' Fein verschieben: der Klick ins Bild verschiebt um seinen Abstand zur Ecke
        Klick(f.picBild, CInt(2 * PixelProMillimeter), 0)
        Assert.Equal((100 - xOffset + CInt(2 * PixelProMillimeter)) / PixelProMillimeter, BildXpos1, 3)
        Assert.False(BildBearbeitenAktiv)

        Klick(f.panNotenblatt, 10, 10)       ' beendet das Feinverschieben
        Klick(f.picBild, 2, 2)
        ' The picture is picked up again so that the trash click deletes it.
        PapierkorbKlick(f.panNotenblatt)
        Assert.Equal(BildPosGelöscht, BildXpos1)
        Assert.False(f.picBild.Visible)
    End Sub

    <Fact>
    Public Sub TrennlinieKommtAnDenKlickAufDemErstenBlatt()
        ' Instrument 2 is wide enough to need two sheets, and only then is the divider line
        ' offered.
        InstrumentNummer = 2
        Menü(f.mnuZitherBlattErsteStimme)
        Assert.True(ZweiBlätter)
        Klick(f.lblTrennLinie, 2, 2)
        Klick(f.panNotenblatt, 300, 200)
        Assert.Equal((300 - xOffset) / PixelProMillimeter, TrennLinieX, 3)
        Assert.False(TrennLinieBearbeitenAktiv)
        ' The label is centred on the click; integer halving of the width allows an error of one
        ' pixel.
        Assert.Equal(300, f.lblTrennLinie.Left + f.lblTrennLinie.Width \ 2, 1)
        ' Ein Klick hinter dem ersten Blatt lässt die Linie
        Dim x = TrennLinieX
        Klick(f.lblTrennLinie, 2, 2)
        ' A click 20 mm beyond the first sheet's width is ignored, so TrennLinieX keeps its value.
        Klick(f.panNotenblatt, CInt((ZBBlattBreite + 20) * PixelProMillimeter + xOffset), 200)
        Assert.Equal(x, TrennLinieX)
    End Sub

    <Fact>
    Public Sub KontrolleZeigtJedeNoteMitSaiteUndFindetDieFalscheSaite()
        Menü(f.mnuZitherBlattErsteStimme)
        TransponierenErlaubt = True
        DatenGeändert = False
        ' die dritte Note (e') eine Saite zu hoch
        Dim p = Enumerable.Range(1, pBlattDatenMax).Where(Function(k) BlattDaten(k, 1) = 1).ElementAt(2)
        BlattDaten(p, 3) += 1
        Menü(f.mnuZitherBlattKontrolle)
        Dim liste = Formulare.frmZitherKontrolle.lstKontrolle.Items.Cast(Of String)().ToList()
        Assert.True(KontrollFormularOffen)
        Assert.StartsWith("1.  1. Stimme  c'  -->  Saite 6 (c')", liste(0))
        Assert.EndsWith("!", liste(2))
        Assert.Equal("5 Noten,  1 Fehler", liste.Last())
        Formulare.frmZitherKontrolle.Close()
        Assert.False(KontrollFormularOffen)
    End Sub

    <Fact>
    Public Sub DekoderLiestDasZitherblattAlsNotenblatt()
        ReferenzSaiteWahl = 1          ' tiefster Ton c' auf die Saite g: alles eine Quarte tiefer
        Menü(f.mnuZitherBlattErsteStimme)
        ' The expected pitches are read back from the strings through ZitherTöne, so the decoder
        ' must recover the pitches as transposed onto the strings.
        Dim töne = Enumerable.Range(1, pBlattDatenMax).Where(Function(k) BlattDaten(k, 1) = 1).Select(Function(k) CInt(ZitherTöne(CInt(BlattDaten(k, 3))))).ToList()
        Menü(f.mnuZitherBlattDekodieren)
        Assert.True(DekoderAktiv)
        Assert.True(NotenBlattAktiv)
        Assert.Equal("Dekoder", StatusSpeichernUnter)
        ' Walks NotenBild in sort order and keeps only entries with a voice in column 5, that is,
        ' the notes.
        Dim noten = Enumerable.Range(1, pNotenBildMax).Select(Function(k) Sort(k)).Where(Function(i) NotenBild(i, 5) <> 0).ToList()
        Assert.Equal(töne, noten.Select(Function(i) NotenBild(i, 8)).ToList())
        Assert.Equal(New Integer() {8, 8, 8, 8, 16}, noten.Select(Function(i) NotenBild(i, 4)).ToArray())
        Formulare.frmZitherblattDekoder.Close()
        Assert.False(DekoderAktiv)
    End Sub

    ' Beantwortet die Dialoge eines Menüs: ein Datei-Dialog bekommt den Dateinamen und "Save"/"Open",
    ' jede Meldung OK; endet mit dem Menü
    Private Shared Sub MenüMitDateiDialog(item As ToolStripMenuItem, datei As String)
        ' der Beantworter eines früheren Tests (Programm.DialogeBeantworten) darf den Datei-Dialog nicht nehmen
        If Beantworter IsNot Nothing Then Beantworter.Stop()
        ' A WinForms timer ticks on the UI thread, so it keeps firing inside the modal loop that
        ' PerformClick enters when a dialog opens.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' erst im zweiten Tick: der Datei-Dialog setzt beim Zeigen noch seinen Dateinamen
                    If Not d.Modal OrElse d.Tag Is "beantwortet" Then Continue For
                    ' Each modal form is answered one tick after it is first seen, so a file
                    ' dialog has finished filling in its own file name before it is overwritten.
                    If d.Tag IsNot "gesehen" Then d.Tag = "gesehen" : Continue For
                    d.Tag = "beantwortet"
                    Dim liste = Alle(d).ToList()
                    ' A Save or Open button marks a file dialog; its editable combo box is the
                    ' file name field.
                    Dim knopf = liste.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Save" Or b.Text = "Open")
                    If knopf IsNot Nothing Then
                        liste.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = datei
                        knopf.PerformClick()
                    ElseIf TypeOf d.AcceptButton Is Button Then
                        CType(d.AcceptButton, Button).PerformClick()
                    Else
                        ' Setting DialogResult closes a modal form that has no accept button.
                        d.DialogResult = DialogResult.OK
                    End If
                Next
            End Sub
        Warten(700)
        Assert.True(item.Enabled)
        t.Start()
        item.PerformClick()
        ' PerformClick returns only after every dialog has closed, so the timer can be stopped
        ' straight afterwards.
        t.Stop()
    End Sub

    Private Shared Function Alle(c As Control) As IEnumerable(Of Control)
        ' Depth-first flattening in which each control comes before its children, so nested dialog
        ' controls are found too.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(Alle(k)))
    End Function

    <Fact>
    Public Sub PersönlicheEinstellungÜberlebtOriginalUndKommtZurück()
        ' The person's name is part of the file name; after the file is read back,
        ' EinstellungVonPersonName is expected to be "Anna".
        Dim datei = Path.Combine(Ordner, "Einstellung_von_Anna.txt")
        Menü(f.mnuZitherBlattErsteStimme)
        ZitherLinienBreite = 0.4
        ZitherMarkierungAktiv = 2
        PfeileEin = 0
        MenüMitDateiDialog(f.mnuZitherBlattEinstellungVonSpeichern, datei)
        Assert.True(File.Exists(datei))
        Assert.True(PersoEinstellungenAktiv)

        ' Restoring the original settings gives back 0.3, 1 and 1 and clears the personal flag;
        ' the empty name is only entered if a file dialog appears.
        MenüMitDateiDialog(f.mnuZitherBlattEinstellungVonOriginal, "")
        Assert.Equal({0.3F, 1, 1}, {ZitherLinienBreite, ZitherMarkierungAktiv, PfeileEin})
        Assert.False(PersoEinstellungenAktiv)
        Assert.Equal("", EinstellungVonPersonName)

        MenüMitDateiDialog(f.mnuZitherBlattEinstellungVonLesen, datei)
        Assert.Equal({0.4F, 2, 0}, {ZitherLinienBreite, ZitherMarkierungAktiv, PfeileEin})
        Assert.Equal("Anna", EinstellungVonPersonName)
    End Sub

End Class
