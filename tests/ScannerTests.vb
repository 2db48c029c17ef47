Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' Tests the scanner window by drawing small staff images with GDI+, saving them as BMP and opening
''' them through the scanner menus, then comparing the global note table (NotenBild read through
''' Sort, up to pNotenBildMax) with expected strings. xUnit builds one instance per test, so each
''' test gets its own temporary folder and a freshly started main form from the constructor. The
''' drawing helpers share the layout constants D and Y1. Blatt keeps its Graphics in the bitmap's
''' Tag so a test can keep drawing, and Öffnen disposes it before saving. Modal dialogs are answered
''' by timers, which must be started before the click that opens the dialog, because PerformClick
''' returns only after the dialog closes. Some tests skip images and fill the note tables directly
''' to test merging, printing and corrections.
''' </summary>
Public Class ScannerTests
    Implements IDisposable

    ''' <summary>
    ''' The 32-hex-digit GUID keeps each test's files apart from every other run.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherTest" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Field initializers run before the constructor calls Starten, which changes the current
    ''' directory, so this holds the directory to return to.
    ''' </summary>
    Private ReadOnly AltesVerzeichnis As String = CurDir()
    Private ReadOnly f As frmZither
    Private Const D As Integer = 12              'Linienabstand im Testbild
    Private Const Y1 As Integer = 100            'oberste Linie

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        f = Starten(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The scanner window is closed before the main form that opened it.
        If ScannerAktiv Then Formulare.ZitherScanner.Close()
        ' StimmeSpeichern sets this shared flag, so it is cleared before the main form closes and
        ' before the next test starts.
        DatenGeändert = False
        f.Close()
        NotenBlattAktiv = False
        ChDir(AltesVerzeichnis)
        ' Deleting recursively works only after the current directory has been moved out of the
        ' folder.
        Directory.Delete(Ordner, True)
    End Sub

    ' ---- Testbild zeichnen: ein Notensystem (Linie 1 oben bei Y1), Lage 10 = Mittellinie ----
    Private Shared Function Y(lage As Integer) As Integer
        ' Each Lage is half a line spacing (6 px) and Lage 10 is the middle line at Y1 + 2·D.
        ' Examples: Lage 10 gives 124, Lage 14 gives 124 − 24 = 100 (the top line), Lage 6 gives
        ' 148 (the bottom line), Lage 9 gives 130. (lage − 10)·D is always a multiple of 12, so
        ' the integer division never rounds.
        Return Y1 + 2 * D - (lage - 10) * D \ 2
    End Function

    ''' <summary>
    ''' The head is a 14×10 ellipse centred on x and the Lage's y. Hollow heads mark halves and
    ''' wholes; filled heads mark everything shorter.
    ''' </summary>
    Private Shared Sub Kopf(g As Graphics, x As Integer, lage As Integer, hohl As Boolean)
        If hohl Then
            g.DrawEllipse(New Pen(Color.Black, 2), x - 7, Y(lage) - 5, 14, 10)
        Else
            g.FillEllipse(Brushes.Black, x - 7, Y(lage) - 5, 14, 10)
        End If
    End Sub

    ' Note mit Hals (auf: rechts nach oben bis yEnde, ab: links nach unten); fähnchen am Halsende
    Private Shared Sub Note(g As Graphics, x As Integer, lage As Integer, hohl As Boolean, auf As Boolean, Optional fähnchen As Integer = 0, Optional yEnde As Integer = 0)
        Kopf(g, x, lage, hohl)
        ' The stem sits 6 px from the centre, at the right edge for stems up and at the left edge
        ' for stems down.
        Dim hx As Integer = If(auf, x + 6, x - 6)
        ' A yEnde of 0 gives a 42 px stem (3.5 spacings). Passing Y1 lets beamed notes end exactly
        ' at a beam drawn there.
        If yEnde = 0 Then yEnde = If(auf, Y(lage) - 42, Y(lage) + 42)
        g.DrawLine(New Pen(Color.Black, 2), hx, Y(lage), hx, yEnde)
        For k As Integer = 0 To fähnchen - 1
            ' Each further flag starts 8 px closer to the head and slants 10 px right and 14 px
            ' toward the head. For two flags on an up stem, they start at yEnde and yEnde + 8.
            Dim ys As Integer = yEnde + If(auf, 8, -8) * k
            g.DrawLine(New Pen(Color.Black, 4), hx, ys, hx + 10, ys + If(auf, 14, -14))
        Next
    End Sub

    Private Shared Sub Takt(g As Graphics, x As Integer)
        ' The bar line spans from the top line to the bottom line, Y1 to Y1 + 48.
        g.DrawLine(New Pen(Color.Black, 2), x, Y1, x, Y1 + 4 * D)
    End Sub

    ' Schlüssel, Kreuz auf Lage 14, Taktart oben/unten
    Private Shared Function Blatt(oben As String, unten As String) As Bitmap
        ' 800×260 gives room above and below the five lines, which run from x 20 to 780.
        Dim b As New Bitmap(800, 260)
        Dim g = Graphics.FromImage(b)
        g.Clear(Color.White)
        For k As Integer = 0 To 4
            g.DrawLine(Pens.Black, 20, Y1 + k * D, 780, Y1 + k * D)
        Next
        ' A vertical stroke plus an ellipse around the lower lines form the clef shape.
        g.DrawLine(New Pen(Color.Black, 3), 45, Y1 - 20, 45, Y1 + 65)
        g.DrawEllipse(New Pen(Color.Black, 3), 33, Y1 + 25, 24, 20)
        ' The sharp sits on Lage 14, the top line, which the tests read back as Tonart 1.
        Dim yk = Y(14)
        g.DrawLine(New Pen(Color.Black, 2), 75, yk - 16, 75, yk + 16)
        g.DrawLine(New Pen(Color.Black, 2), 81, yk - 16, 81, yk + 16)
        g.DrawLine(New Pen(Color.Black, 3), 72, yk - 3, 84, yk - 6)
        g.DrawLine(New Pen(Color.Black, 3), 72, yk + 6, 84, yk + 3)
        ' The digits are drawn 30 px high, the upper one in the top half of the staff and the
        ' lower one from the middle line down.
        Using schrift As New Font("DejaVu Sans", 30, FontStyle.Bold, GraphicsUnit.Pixel)
            g.DrawString(oben, schrift, Brushes.Black, 92, Y1 - 5)
            g.DrawString(unten, schrift, Brushes.Black, 92, Y1 + 2 * D - 5)
        End Using
        ' A 4 px line at x 778 closes the staff as the final bar.
        g.DrawLine(New Pen(Color.Black, 4), 778, Y1, 778, Y1 + 4 * D)
        ' The Graphics travels with the bitmap so callers can draw on it, and Öffnen disposes it.
        b.Tag = g
        Return b
    End Function

    ' Bild als BMP speichern, im Scanner öffnen (Dateidialog beantworten)
    Private Function Öffnen(b As Bitmap) As ZitherScanner
        ' The image is always saved as Lied.bmp in the test folder, overwriting any earlier one.
        CType(b.Tag, Graphics).Dispose()
        Dim datei = Path.Combine(Ordner, "Lied.bmp")
        b.Save(datei, ImageFormat.Bmp)
        f.mnuDateiÖffnenScanner.PerformClick()
        Dim s = Formulare.ZitherScanner
        ' The timer is armed here, but it fires only while the Neu click below shows the modal
        ' file dialog.
        Dateidialog(datei)
        s.mnuDateiÖffnenNeu.PerformClick()
        ' If loading fails, the test stops here instead of failing later on empty data.
        Assert.True(BildBereit)
        Return s
    End Function

    ' Mono-Dateidialog: Namen eintragen und mit OK schliessen (Nothing: Abbrechen)
    Private Shared Sub Dateidialog(datei As String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not d.Modal Then Continue For
                    ' The timer stops at the first modal form found, so each call answers exactly
                    ' one dialog.
                    t.Stop()
                    ' Exit Sub leaves the Tick lambda after cancelling, so nothing is typed into
                    ' the dialog.
                    If datei Is Nothing Then CType(d.CancelButton, Button).PerformClick() : Exit Sub
                    ' The type comparison excludes ComboBox subclasses, and the empty text selects
                    ' the file-name field still to be filled.
                    Dim feld = Controls(d).OfType(Of ComboBox)().First(Function(k) k.GetType() Is GetType(ComboBox) AndAlso k.Text = "")
                    feld.Text = datei
                    CType(d.AcceptButton, Button).PerformClick()
                Next
            End Sub
        t.Start()
    End Sub

    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        ' Flattens depth first: each control is followed by all of its descendants.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(Controls(k)))
    End Function

    ' Notenblatt des Hauptfensters in Leseordnung: Wert/Notenlage
    Private Shared Function Noten() As String
        ' Sort gives the reading order. Column 4 is the value and column 7 the Lage. When
        ' pNotenBildMax is 0, the range is empty and the result is "".
        Return String.Join(" ", Enumerable.Range(1, pNotenBildMax).Select(Function(i) NotenBild(Sort(i), 4) & "/" & NotenBild(Sort(i), 7)))
    End Function

    <Fact>
    Public Sub NotenblattWirdGelesen()
        Dim b = Blatt("3", "4")
        Dim g = CType(b.Tag, Graphics)
        Note(g, 150, 8, False, True)                                'Viertel g'
        g.DrawLines(New Pen(Color.Black, 3), {New Point(190, 110), New Point(197, 119), New Point(191, 126), New Point(198, 135), New Point(192, 140)})  'Viertelpause
        Note(g, 230, 9, False, True)
        Takt(g, 260)
        Note(g, 300, 6, False, True, 0, Y1) : Note(g, 340, 7, False, True, 0, Y1)     'zwei Achtel mit Balken
        g.FillRectangle(Brushes.Black, 306, Y1, 40, 6)
        Note(g, 390, 11, False, False)                              'Viertel, Hals ab
        Note(g, 425, 12, False, False)
        Takt(g, 450)
        Note(g, 520, 9, True, True)                                 'punktierte Halbe
        g.FillEllipse(Brushes.Black, 530, Y(9) - 3, 6, 6)
        Dim s = Öffnen(b)
        ' Called with no answers, so any message during the evaluation is only closed with OK.
        DialogeBeantworten()
        s.mnuAusgabNotenDatenZeilen123.PerformClick()

        Assert.Equal(1, SystemMax)
        ' With a quarter as 8, each bar sums to 24: 8+8+8, 4+4+8+8 and 24 for the dotted half (16
        ' + 8). The rest reads as 8 on Lage 10, and each bar line reads as 103 on Lage 10.
        Assert.Equal("8/8 8/10 8/9 103/10 4/6 4/7 8/11 8/12 103/10 24/9 103/10", Noten())
        Assert.Equal(34, Taktart(1))                                'aus dem Bild, die Taktsummen allein gäben 34 oder 68
        Assert.Equal(1, Tonart(1))
        ' Column 6 of the first note is compared with the table entry NotenMidi(8) for its Lage.
        Assert.Equal(NotenMidi(8), NotenBild(Sort(1), 6))
        Assert.Equal("ScannerDatei", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub WerteAusKopfFähnchenUndPunkt()
        Dim b = Blatt("4", "4")
        Dim g = CType(b.Tag, Graphics)
        ' A hollow head without a stem is read as value 32, and each flag halves the value: one
        ' flag gives 4, two give 2.
        Kopf(g, 150, 10, True)                                      'Ganze (ohne Hals)
        Takt(g, 200)
        Note(g, 240, 5, False, True, 1)                             'Achtel mit Fähnchen, unter dem System
        Note(g, 290, 4, False, True, 2)                             'Sechzehntel, c' mit Hilfslinie
        ' This ledger line lies one spacing below the bottom line, at Lage 4 (y 160).
        g.DrawLine(Pens.Black, 279, Y(4), 301, Y(4))
        Note(g, 340, 13, False, False)                              'punktierte Viertel
        ' The dot raises the quarter's 8 to 12.
        g.FillEllipse(Brushes.Black, 350, Y(13) - 3, 6, 6)
        g.FillEllipse(Brushes.Black, 403, Y(12) - 4, 7, 7)                'Sechzehntelpause
        g.FillEllipse(Brushes.Black, 399, Y(10) - 4, 7, 7)
        g.DrawLine(New Pen(Color.Black, 2), 411, Y(12) - 4, 399, Y(7) + 1)
        Dim s = Öffnen(b)
        DialogeBeantworten()
        s.mnuAusgabNotenDatenZeilen123.PerformClick()
        ' ein abgebrochener Dateidialog lässt das gelesene Bild mit seinen Daten
        Dateidialog(Nothing)
        ' With the dialog cancelled, the Neu click must keep the image and data read before.
        s.mnuDateiÖffnenNeu.PerformClick()
        Assert.Equal(1, SystemMax)

        ' Lage maps y back to a position: Y1 + 2·D = 124 is the middle line (10), and Y1 + 5·D =
        ' 160 lies two Lagen below the bottom line (4).
        Assert.Equal(D, CInt(BildUntersuchen.Abstand(1)))
        Assert.Equal(10, BildUntersuchen.Lage(1, Y1 + 2 * D))
        Assert.Equal(4, BildUntersuchen.Lage(1, Y1 + 5 * D))
        Assert.Equal("32/10 103/10 4/5 2/4 12/13 2/10", String.Join(" ", Noten().Split(" "c).Take(6)))
    End Sub

    <Fact>
    Public Sub BildOhneNotenlinien()
        Dim b As New Bitmap(400, 200)
        Dim g = Graphics.FromImage(b)
        g.Clear(Color.White)
        g.DrawString("Kein Notenblatt", New Font("DejaVu Sans", 20), Brushes.Black, 50, 80)
        b.Tag = g
        Dim s = Öffnen(b)
        ' The title list fills later, while the Zeilen123 click below shows its message.
        Dim titel = DialogeBeantworten()
        s.mnuAusgabNotenDatenZeilen123.PerformClick()

        Assert.True(Abbruch)
        Assert.Equal(0, SystemMax)
        ' Without staff lines, evaluation is aborted and no system or note is produced.
        Assert.Equal(0, pNotenBildMax)
        Assert.Contains("Zither-Scanner", titel)
    End Sub

    ' Stimme als Zither-Datei speichern: je Eintrag X, Wert, Notenlage (0 = Taktstrich)
    Private Function StimmeSpeichern(name As String, ParamArray e() As Integer) As String
        ' The whole table is cleared so entries from an earlier voice cannot survive past
        ' pNotenBildMax.
        Array.Clear(NotenBild, 0, NotenBild.Length)
        ' Input comes in triples (x, value, Lage). Integer division drops an incomplete tail.
        pNotenBildMax = e.Length \ 3
        For i As Integer = 1 To pNotenBildMax
            Dim lage = e(3 * i - 1)
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = e(3 * i - 3) : NotenBild(i, 4) = e(3 * i - 2)
            ' Bar lines (Lage 0) are stored on Lage 10. Only real notes get columns 5, 9 and 3,
            ' all inside the single-line If.
            NotenBild(i, 7) = If(lage = 0, 10, lage)
            If lage > 0 Then NotenBild(i, 5) = 1 : NotenBild(i, 9) = 1 : NotenBild(i, 3) = NotenPosY(lage) + 1
            Sort(i) = i
        Next
        ' Tonart −1 and Taktart 24 are written into the file. The merge test later edits exactly
        ' that "-1,24" line.
        Tonart(1) = -1 : Taktart(1) = 24
        PfadUndDateiName = Path.Combine(Ordner, name)
        DatenGeändert = True
        ' The click handler is called directly, and with DatenGeändert set.
        f.mnuDateiSpeichern_Click(f.mnuDateiSpeichern, EventArgs.Empty)
        Return PfadUndDateiName
    End Function

    <Fact>
    Public Sub ZweiStimmenZusammenfügen()
        ' In 2/4 (16 units) the upper voice holds 8+8 and then 16. The lower voice holds 16 and
        ' then 8+8.
        Dim datei1 = StimmeSpeichern("Oben.zit", 120, 8, 8, 160, 8, 9, 200, 103, 0, 240, 16, 10, 300, 103, 0)
        Dim datei2 = StimmeSpeichern("Unten.zit", 130, 16, 4, 210, 103, 0, 250, 8, 3, 280, 8, 2, 320, 103, 0)
        f.mnuDateiÖffnenScanner.PerformClick()
        Dim s = Formulare.ZitherScanner
        ScannerPfadUndDateiName = datei1 : BildStimme = 1 : BildUntersuchen.BildZitherDateiLesen()
        ScannerPfadUndDateiName = datei2 : BildStimme = 2 : BildUntersuchen.BildZitherDateiLesen()
        Warten(300)
        s.mnuBearbeitenZusammenfügen.PerformClick()

        ' The second voice comes out 10 px left of its saved positions (130, 250, 280 become 120,
        ' 240, 270), with its Lagen 4, 3, 2 kept.
        Dim zweite = Enumerable.Range(1, pNotenBildMax).Select(Function(i) Sort(i)).Where(Function(k) NotenBild(k, 9) = 2)
        Assert.Equal("120/4 240/3 270/2", String.Join(" ", zweite.Select(Function(k) NotenBild(k, 2) & "/" & NotenBild(k, 7))))
        ' Each file held two bar lines, but the merged sheet keeps two, not four.
        Assert.Equal(2, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 4) = 103))
        Assert.Equal(-1, Tonart(1))
        Assert.Equal("ScannerZusammen", StatusSpeichernUnter)

        ' eine Tonart ausserhalb -4 bis 4 wird C, wie die Meldung sagt
        File.WriteAllText(datei1, File.ReadAllText(datei1).Replace(vbLf & "-1,24", vbLf & "5,24"))
        ScannerPfadUndDateiName = datei1 : BildStimme = 1 : BildUntersuchen.BildZitherDateiLesen()
        Dim titel = DialogeBeantworten()
        s.mnuBearbeitenZusammenfügen.PerformClick()
        Assert.Equal(0, Tonart(1))
        Assert.Contains("Zither-Scanner", titel)
    End Sub

    ' Eintrag im Notenblatt: Note (art = Spalte 5: Stimme, Ganze negativ) auf der Lage, sonst Zeichen mit Spalte 3 = y
    Private Shared Sub Eintrag(zeile As Integer, x As Integer, wert As Integer, lage As Integer, art As Integer, Optional y As Integer = 0)
        pNotenBildMax += 1
        Dim i = pNotenBildMax
        NotenBild(i, 1) = zeile : NotenBild(i, 2) = x : NotenBild(i, 3) = y : NotenBild(i, 4) = wert : NotenBild(i, 5) = art : NotenBild(i, 7) = lage
        If art <> 0 Then NotenBild(i, 3) = NotenPosY(lage) + 1 : NotenBild(i, 6) = NotenMidi(lage) : NotenBild(i, 9) = Math.Abs(art)
        If art = 0 And wert <= 32 Then NotenBild(i, 9) = 1                     'Pause
        Sort(i) = i
    End Sub

    ' Notenblatt des Hauptfensters Eintrag für Eintrag: Zeile/x/Wert/Spalte 5/Lage/Stimme, Akkorde Zeile/x/Wert/y (auf 10 gerundet)
    Private Shared Function Einträge() As String
        Return String.Join(" ", Enumerable.Range(1, pNotenBildMax).Select(
            Function(i) NotenBild(i, 1) & "/" & If(NotenBild(i, 4) >= 65 And NotenBild(i, 4) <> 103,
                Math.Round(NotenBild(i, 2) / 10) * 10 & "/" & NotenBild(i, 4) & "/" & Math.Round(NotenBild(i, 3) / 10) * 10,
                Math.Round(NotenBild(i, 2) / 10) * 10 & "/" & NotenBild(i, 4) & "/" & NotenBild(i, 5) & "/" & NotenBild(i, 7) & "/" & NotenBild(i, 9))).OrderBy(Function(t) t))
    End Function

    <Fact>
    Public Sub EigenesNotenblattMitAkkordenWirdGelesen()
        ' The chord entries below keep column 9 as NotenBlattInit left it, since Eintrag sets it
        ' only for notes and rests.
        SubRoutinen.NotenBlattInit()
        Eintrag(1, 110, 8, 8, 1) : Eintrag(1, 150, 8, 9, 1) : Eintrag(1, 190, 16, 10, 1)          'g' a' h' und g, d' (2. Stimme)
        Eintrag(1, 110, 16, 1, 2) : Eintrag(1, 190, 16, 5, 2)
        Eintrag(1, 110, 71, 0, 0, -40) : Eintrag(1, 190, 68, 0, 0, -40) : Eintrag(1, 270, 103, 10, 0)
        ' The second bar also sums to 32: 4+4+8+16.
        Eintrag(1, 290, 4, 12, 1) : Eintrag(1, 310, 4, 12, 1) : Eintrag(1, 330, 8, 10, 0) : Eintrag(1, 370, 16, 11, 1)   'zwei Achtel, Pause, Halbe
        Eintrag(1, 290, 32, 5, -2) : Eintrag(1, 290, 67, 0, 0, -40) : Eintrag(1, 370, 69, 0, 0, -40) : Eintrag(1, 382, 109, 0, 0, -40)
        Eintrag(1, 450, 103, 10, 0)
        Eintrag(2, 110, 24, 9, 1) : Eintrag(2, 230, 8, 8, 1) : Eintrag(2, 110, 32, 3, -2) : Eintrag(2, 110, 65, 0, 0, -40) : Eintrag(2, 270, 103, 10, 0)
        ZeilenZahl = 2 : Tonart(1) = 1 : Tonart(2) = 1 : Taktart(1) = 44 : Taktart(2) = 44
        ' The snapshot is taken before printing and re-reading, so the round trip must reproduce
        ' it exactly.
        Dim original = Einträge()
        ' die Seite, wie der Schwarz-weiss-Druck sie zeichnet (100 dpi)
        SubroutinenDrucken.DruckerInitNotenblatt()
        SubroutinenDrucken.NotenblattDruckBeginn()
        ' 827×1169 pixels at 100 dpi is an A4 page (8.27 × 11.69 inches).
        Dim b As New Bitmap(827, 1169)
        b.SetResolution(100, 100)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
            ' The private print handler is invoked by reflection with no sender, drawing straight
            ' onto the bitmap.
            GetType(frmZither).GetMethod("PrintNotenblatt_PrintPage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, New PrintPageEventArgs(g, New Rectangle(0, 0, 827, 1169), New Rectangle(0, 0, 827, 1169), Nothing)})
        End Using
        SubroutinenDrucken.NotenblattDruckEnde()
        ' The Using block already disposed the first Graphics, and Öffnen disposes whatever the
        ' Tag holds, so a new one is stored.
        b.Tag = Graphics.FromImage(b)
        Dim s = Öffnen(b)
        ' The chord placement is set before the evaluation that reads them.
        s.mnuAusgabeAkkordLageOben.PerformClick()
        DialogeBeantworten()
        s.mnuAusgabNotenDatenZeilen123.PerformClick()

        Assert.Equal(original, Einträge())
        Assert.Equal(44, Taktart(1))
        Assert.Equal(1, Tonart(2))
        ' Six chord entries were placed: 71, 68, 67, 69, 109 and 65.
        Assert.Equal(6, AkkordeMax)
        ' The wait lets pending window messages run before the delete menu.
        Warten(300)
        s.mnuBearbeitenAkkordeLöschen.PerformClick()
        Assert.DoesNotContain(Enumerable.Range(1, pNotenBildMax), Function(i) NotenBild(Sort(i), 4) >= 65 And NotenBild(Sort(i), 4) <> 103)
    End Sub

    ' Eintrag im Bild-Notenblatt: Zeile, x, Wert, Spalte 5 (0 = Pause), Stimme
    Private Shared Sub BildEintrag(zeile As Integer, x As Integer, wert As Integer, art As Integer, stimme As Integer)
        BildNotenBildMax += 1
        BildNotenBild(BildNotenBildMax, 1) = zeile : BildNotenBild(BildNotenBildMax, 2) = x : BildNotenBild(BildNotenBildMax, 4) = wert
        BildNotenBild(BildNotenBildMax, 5) = art : BildNotenBild(BildNotenBildMax, 9) = stimme
        BildSort(BildNotenBildMax) = BildNotenBildMax
    End Sub

    <Fact>
    Public Sub TaktstrichAmZeilenEndeOhneGelöschtePausen()
        BildUntersuchen.ArrayLöschen() : BildNotenBildMax = 0
        ' The rests at x 200 and 201 form a duplicate pair.
        BildEintrag(1, 100, 8, 1, 1) : BildEintrag(1, 200, 8, 0, 0) : BildEintrag(1, 201, 8, 0, 0)   'doppelte Pause
        BildEintrag(2, 100, 16, 1, 1) : BildEintrag(2, 300, 103, 0, 0)
        BildTaktart(1) = 24 : BildTaktart(2) = 24
        ScanKorrekturen.SortierenBildNotenBild()
        ScanKorrekturen.PausenKorrigieren()
        ScanKorrekturen.TaktstricheAmZeilenEndeEinfügen()

        Assert.Equal(0, BildNotenBild(3, 1))
        Assert.Equal(6, BildNotenBildMax)
        Assert.Equal("1/690/103", BildNotenBild(6, 1) & "/" & BildNotenBild(6, 2) & "/" & BildNotenBild(6, 4))
    End Sub

    <Fact>
    Public Sub ScannerÖffnetNachSchliessenWieder()
        f.mnuDateiÖffnenScanner.PerformClick()
        ' Closing must clear ScannerAktiv, so that the next menu click opens a visible window
        ' again.
        Formulare.ZitherScanner.Close()
        Assert.False(ScannerAktiv)
        f.mnuDateiÖffnenScanner.PerformClick()
        Assert.True(Formulare.ZitherScanner.Visible)
    End Sub
End Class
