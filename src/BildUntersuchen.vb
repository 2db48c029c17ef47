Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Scanner: Bild-Daten lesen, Notenlinien suchen und entfernen, Noten erkennen und
''' das Notenbild BildNotenBild aufbauen.
''' Die Erkennung arbeitet auf dem Schwarz/Weiss-Bild BildSchwarz: je Notensystem (5 Linien,
''' Abstand d) werden die zusammenhängenden Teile (Komponenten) nach Grösse und Form eingeteilt.
''' Notenlage p: 10 = mittlere Linie, je halber Linienabstand eins mehr nach oben.
''' </summary>
Module BildUntersuchen

    Private BmpOffset As Integer            'Anfang der Bildpunkte in Bild()
    ''' <summary>
    ''' Row stride in bytes, padded up to a multiple of four as BMP requires; for example a width of
    ''' 101 at 24 bits gives ((2424 + 31) \ 32) * 4 = 304 bytes, one byte more than the 303 the
    ''' pixels need.
    ''' </summary>
    Private BmpZeile As Integer             'Bytes je Bildzeile
    Private BmpBits As Integer              'Bits je Bildpunkt
    ''' <summary>
    ''' Set from a negative header height; GrauBildMachen then reads image row y from stored row y
    ''' instead of counting from the bottom.
    ''' </summary>
    Private BmpObenNachUnten As Boolean     'Zeilen von oben nach unten gespeichert
    ''' <summary>
    ''' Holds the Lupe/offset key of the last lens drawing, so repeated Paint calls with an
    ''' unchanged view skip redrawing; emptied whenever the lens is off, so the next activation
    ''' always draws.
    ''' </summary>
    Private ZoomSchlüssel As String = ""    'zuletzt gezeichnete Lupen-Ansicht
    ''' <summary>
    ''' Component label per pixel, 0 meaning not yet labelled; labels come from KennungNr, which
    ''' Füllen increments. The array is reallocated for every recognition pass, and most shape tests
    ''' compare Kennung(x, y) with c.Nr to look at one component only.
    ''' </summary>
    Private Kennung(,) As Integer           'Nummer der Komponente je Bildpunkt
    Private KennungNr As Integer
    ''' <summary>
    ''' Indexed by voice (1 or 2), entry number and the 13 entry columns; BildZitherDateiLesen fills
    ''' the voice in BildStimme, and BildStimmenZusammenFügen merges both voices.
    ''' </summary>
    Private StimmenNoten(2, SpeicherVoll, 13) As Integer    'gelesene Zither-Dateien Stimme 1 und 2
    Private StimmenTonart(2, ZeilenMax + 1) As Short
    Private StimmenTaktart(2, ZeilenMax + 1) As Short
    ''' <summary>
    ''' Filled by AkkordeSuchen in the first pass; in the second pass Striche ignores pixels inside
    ''' these boxes, so letter strokes next to a stem are not counted as flags.
    ''' </summary>
    Private Buchstaben As New List(Of Rectangle)   'Kästen der gefundenen Akkord-Buchstaben

    ' Komponente: Nummer, x0, x1, y0, y1, Anzahl Punkte
    Private Structure Komponente
        ''' <summary>
        ''' Nr is the Kennung label, x0..x1 and y0..y1 the inclusive bounding box, n the pixel
        ''' count.
        ''' </summary>
        Dim Nr, x0, x1, y0, y1, n As Integer
        ''' <summary>
        ''' Inclusive width; a Zuschneiden result without pixels has x0 &gt; x1, so its width is
        ''' zero or less.
        ''' </summary>
        ReadOnly Property Breite As Integer
            Get
                Return x1 - x0 + 1
            End Get
        End Property
        ReadOnly Property Höhe As Integer
            Get
                ' Inclusive height; an empty Zuschneiden result has y0 = y1 + 1 and so a height of
                ' 0.
                Return y1 - y0 + 1
            End Get
        End Property
    End Structure

#Region "Bild"
    ' BMP-Kopf in Bild() lesen: BildBreite, BildHöhe ...
    Public Sub BildDatenSetzen()
        ' 54 bytes is the 14-byte file header plus the 40-byte info header that the offsets below
        ' read; the first two bytes must be the BMP signature.
        If Bild.Length < 54 OrElse Bild(0) <> 66 OrElse Bild(1) <> 77 Then Throw New FormatException("BMP ?")
        ' Offset of the pixel data from the start of the file; all pixel and palette reads use
        ' absolute positions in Bild().
        BmpOffset = BitConverter.ToInt32(Bild, 10)
        BildBreite = BitConverter.ToInt32(Bild, 18)
        BildHöhe = BitConverter.ToInt32(Bild, 22)
        ' A negative height in the header marks rows stored top to bottom; only its magnitude is
        ' kept as BildHöhe.
        BmpObenNachUnten = BildHöhe < 0
        BildHöhe = Math.Abs(BildHöhe)
        BmpBits = BitConverter.ToInt16(Bild, 28)
        ' Compression 0 and 3 are both read with the plain row layout computed below; any value
        ' other than 0, 1 or 3 is rejected.
        Select Case BitConverter.ToInt32(Bild, 30)      'Kompression: keine oder Bitfelder
            Case 0, 3
            Case 1                                      'RLE8: entpacken, auch für die Anzeige
                If BitConverter.ToInt16(Bild, 28) <> 8 Then Throw New FormatException("BMP-Kompression")
                ' After unpacking, Bild() holds an uncompressed 8-bit image, so the header-based
                ' reads that follow and GrauBildMachen work unchanged.
                Bild = Rle8Entpacken()
                ' The bitmap loaded from the stream is copied into BildNeu before the stream and
                ' temporary bitmap are disposed, so the displayed image matches the unpacked data.
                Using ms As New IO.MemoryStream(Bild), b As New Bitmap(ms)
                    BildNeu = New Bitmap(b)
                End Using
                ZitherScanner.PictureBox1.Image = BildNeu
            Case Else
                Throw New FormatException("BMP-Kompression")
        End Select
        ' Only 1, 4, 8, 24 and 32 bits per pixel are handled; for example 16-bit images fail here
        ' with the bit count in the message.
        If Array.IndexOf({1, 4, 8, 24, 32}, BmpBits) < 0 Then Throw New FormatException("BMP " & BmpBits & " Bit")
        ' Uses the same padding rule as BmpZeile's example: bits per row rounded up to 32,
        ' expressed in bytes.
        BmpZeile = ((BildBreite * BmpBits + 31) \ 32) * 4
        ZitherScanner.lblBildInfoNeu.Text = BildBreite & " x " & BildHöhe & " Pixel, " & BmpBits & " Bit"
        ZitherScanner.lblDekoderInfo.Text = ""
    End Sub

    ' RLE8-Bildpunkte aus Bild() als Bild ohne Kompression (Kopf und Farbtabelle wie gelesen)
    Private Function Rle8Entpacken() As Byte()
        ' Stride of the unpacked 8-bit rows; width 101 gives ((808 + 31) \ 32) * 4 = 104 bytes.
        Dim zeile As Integer = ((BildBreite * 8 + 31) \ 32) * 4
        ' Header and palette keep their size, followed by BildHöhe padded rows; rows are written
        ' in stored order, so the bottom-up handling in GrauBildMachen still applies.
        Dim neu(BmpOffset + zeile * BildHöhe - 1) As Byte
        Dim p, x, y, k As Integer
        Array.Copy(Bild, neu, BmpOffset)
        ' Zeroes the compression field (bytes 30..33) and the image size field (34..37), so the
        ' copied header describes an uncompressed image.
        Array.Clear(neu, 30, 4) : Array.Clear(neu, 34, 4)
        p = BmpOffset
        ' Decoding stops when fewer than two bytes remain, when all rows are filled or at the
        ' end-of-bitmap escape.
        Do While p + 1 < Bild.Length And y < BildHöhe
            ' Encoded mode: a nonzero count byte repeats the following colour index; pixels beyond
            ' the width are dropped but x still advances.
            If Bild(p) > 0 Then                                         'Folge gleicher Punkte
                For k = 1 To Bild(p)
                    If x < BildBreite Then neu(BmpOffset + y * zeile + x) = Bild(p + 1)
                    x += 1
                Next
                p += 2
            ElseIf Bild(p + 1) = 0 Then                                 'Zeilenende
                x = 0 : y += 1 : p += 2
            ElseIf Bild(p + 1) = 1 Then                                 'Bildende
                Exit Do
            ElseIf Bild(p + 1) = 2 Then                                 'Sprung
                x += Bild(p + 2) : y += Bild(p + 3) : p += 4
            Else                                                        'Punkte einzeln, auf 2 Bytes aufgefüllt
                For k = 0 To Bild(p + 1) - 1
                    If x < BildBreite Then neu(BmpOffset + y * zeile + x) = Bild(p + 2 + k)
                    x += 1
                Next
                p += 2 + Bild(p + 1) + (Bild(p + 1) And 1)
            End If
        Loop
        Return neu
    End Function

    ' Bild in Graustufen umwandeln
    Public Sub GrauBildMachen()
        Dim x, y, zeile, pos, i As Integer
        ' The palette follows the 14-byte file header and the info header, whose own size is
        ' stored at offset 14.
        Dim palette As Integer = 14 + BitConverter.ToInt32(Bild, 14)
        ReDim BildGrauWert(BildBreite, BildHöhe)
        For y = 0 To BildHöhe - 1
            ' For bottom-up files image row 0 is the last stored row, so y is mirrored before the
            ' stride is applied.
            zeile = BmpOffset + If(BmpObenNachUnten, y, BildHöhe - 1 - y) * BmpZeile
            For x = 0 To BildBreite - 1
                If BmpBits >= 24 Then
                    ' 24 and 32 bit pixels are read directly, with blue, green and red at pos, pos
                    ' + 1 and pos + 2.
                    pos = zeile + x * (BmpBits \ 8)
                Else                                    'Farbtabelle
                    i = x * BmpBits
                    ' Palette images: i is the bit offset of the pixel in its row; shifting by 8 -
                    ' bits - i Mod 8 moves its bits to the bottom before masking. With 4 bits, x =
                    ' 2 gives i = 8, shift 4 (high nibble of byte 1), and x = 3 gives shift 0 (low
                    ' nibble). Each palette entry is 4 bytes.
                    pos = palette + 4 * ((CInt(Bild(zeile + i \ 8)) >> (8 - BmpBits - i Mod 8)) And ((1 << BmpBits) - 1))
                End If
                ' Integer luminance with the usual 0.299/0.587/0.114 weights, giving 0..255 from
                ' the blue-green-red byte order.
                BildGrauWert(x, y) = (CInt(Bild(pos + 2)) * 299 + CInt(Bild(pos + 1)) * 587 + CInt(Bild(pos)) * 114) \ 1000
            Next
        Next
        ' The 3x3 weights 4 (centre), 2 (edges) and 1 (corners) sum to 16, so the first part is a
        ' weighted mean; scaling by SchwelleSchwarzWeiss / 153 puts a mean of exactly 153 on the
        ' threshold, so a pixel counts as black when less than 60 % of its weighted neighbourhood
        ' is white. Border pixels keep their raw values.
        If BmpBits = 1 Then                             'gerastertes Grau (1 Bit): mit den Nachbarn mitteln (1-2-1)
            ' The clone keeps every read on the unsmoothed values while BildGrauWert is
            ' overwritten.
            Dim grau(,) As Integer = CType(BildGrauWert.Clone(), Integer(,))
            For y = 1 To BildHöhe - 2
                For x = 1 To BildBreite - 2
                    BildGrauWert(x, y) = Math.Min(255, CInt((4 * grau(x, y) + 2 * (grau(x - 1, y) + grau(x + 1, y) + grau(x, y - 1) + grau(x, y + 1)) +
                        grau(x - 1, y - 1) + grau(x + 1, y - 1) + grau(x - 1, y + 1) + grau(x + 1, y + 1)) / 16 * SchwelleSchwarzWeiss / 153))
                Next
            Next
        End If
        BildGrauWertZuSchwarzWeiss()
    End Sub

    ' Alle Bereiche für ein neues Bild zurücksetzen
    Public Sub ArrayLöschen()
        ' Clears the contents only; the arrays keep their sizes, and all counters go back to zero,
        ' so a new image starts without systems, patterns, chords or output lines.
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        Array.Clear(BildSort, 0, BildSort.Length)
        Array.Clear(BildNotenBildSortX, 0, BildNotenBildSortX.Length)
        Array.Clear(BildTaktart, 0, BildTaktart.Length)
        Array.Clear(BildTonart, 0, BildTonart.Length)
        Array.Clear(MusterGefunden, 0, MusterGefunden.Length)
        MusterGefundenMax = 0 : LinienPixelPosMax = 0 : SystemMax = 0 : AkkordeMax = 0
        BildAnzahlStimme1 = 0 : BildAnzahlStimme2 = 0 : BildAnzahlStimme3Plus = 0
        ZeilenAusgabeVon = 0 : ZeilenAusgabeBis = 0 : BildStimme = 0
    End Sub

    ' Vergrösserte Ansicht (Lupe) neu zeichnen
    Public Sub BildNeuZeichnen()
        Dim f As ZitherScanner = ZitherScanner
        ' With no image, no BildNeu or the original view chosen, nothing is drawn and the key is
        ' emptied so the lens view is drawn again once it returns.
        If Not BildBereit Or BildNeu Is Nothing Or f.optLupeOriginal.Checked Then ZoomSchlüssel = "" : Exit Sub
        Dim schlüssel As String = Lupe & "/" & BildOffsetX & "/" & BildOffsetY
        If schlüssel = ZoomSchlüssel Then Exit Sub              'aus Paint: schon gezeichnet
        ZoomSchlüssel = schlüssel
        Dim b As New Bitmap(f.Panel1.ClientSize.Width, f.Panel1.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            ' The source rectangle is the panel size divided by Lupe, so a 800-pixel-wide panel at
            ' Lupe 4 shows 200 image pixels; nearest-neighbour with half-pixel offset keeps each
            ' pixel a sharp, aligned block.
            g.DrawImage(BildNeu, New Rectangle(0, 0, b.Width, b.Height), New Rectangle(BildOffsetX, BildOffsetY, b.Width \ Lupe, b.Height \ Lupe), GraphicsUnit.Pixel)
        End Using
        ' The new image is exactly panel-sized, so the picture box goes back to the origin instead
        ' of keeping a scroll position.
        f.PictureBox1.Location = New Point(0, 0)
        f.PictureBox1.Image = b
    End Sub

    ' Zither-Datei ScannerPfadUndDateiName für Stimme BildStimme lesen
    Public Sub BildZitherDateiLesen()
        Dim nummer, i, j As Integer
        Dim name As String = "", komponist As String = "", wert As Single
        Dim tonart(ZeilenMax + 1) As Short, taktart(ZeilenMax + 1) As Short
        Dim noten(SpeicherVoll, 13) As Integer, notenMax As Integer
        nummer = FreeFile()
        Try
            FileOpen(nummer, ScannerPfadUndDateiName, OpenMode.Input)
            ' The header's two texts are kept; the next 15 values are read only to skip them.
            Input(nummer, name)                         'Kopf: 2 Texte, 14 Zahlen, DiverseFunktionen
            Input(nummer, komponist)
            For i = 1 To 15
                Input(nummer, wert)
            Next
            ' On any exception the file is closed, a message shown, and nothing in StimmenNoten or
            ' the displayed notes is changed.
            NotenDatenLesen(nummer, tonart, taktart, noten, notenMax)
            FileClose(nummer)
        Catch ex As Exception
            FileClose(nummer)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & ScannerPfadUndDateiName, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            Exit Sub
        End Try
        ' Only entries 1..notenMax of this voice are written; the Sti1Max / Sti2Max count set
        ' below tells later code how many are valid.
        For i = 1 To notenMax
            For j = 1 To 13
                StimmenNoten(BildStimme, i, j) = noten(i, j)
            Next
        Next
        For i = 1 To ZeilenMax
            StimmenTonart(BildStimme, i) = tonart(i) : StimmenTaktart(BildStimme, i) = taktart(i)
        Next
        ' Any BildStimme other than 1 records its count as voice 2.
        If BildStimme = 1 Then BildNotenBildSti1Max = notenMax Else BildNotenBildSti2Max = notenMax
        ZitherScanner.ScannerPfadDateiNameTrennen()
        ' Only voice 1 supplies the file name; title and composer come from whichever file was
        ' read last.
        If BildStimme = 1 Then BildDateiName1 = ScannerDateiNameOhneExt
        BildStückName = name.Replace(Chr(171), Chr(34)) : BildKomponist = komponist.Replace(Chr(171), Chr(34))
        ' zum Zeigen: die gelesene Stimme allein
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        For i = 1 To notenMax
            For j = 1 To 13
                BildNotenBild(i, j) = noten(i, j)
            Next
            BildSort(i) = i
        Next
        BildNotenBildMax = notenMax
        For i = 1 To ZeilenMax
            BildTonart(i) = tonart(i) : BildTaktart(i) = taktart(i)
        Next
        SortierenBildNotenBild()
    End Sub
#End Region

#Region "Erkennung"
    ' Fortschritt anzeigen (Anteil 0..100 vom Bereich), Abbruch ermöglichen
    Private Sub Fortschritt(ByVal anteil As Integer)
        ' Maps 0..100 into this step's share of the bar: with ProgressBarAnfang 20 and
        ' ProgressBarBereich 50, anteil 40 gives 20 + 2000 \ 100 = 40. DoEvents lets the form
        ' process input, and callers check Abbruch afterwards.
        ProgressBarWert = ProgressBarAnfang + anteil * ProgressBarBereich \ 100
        If ZitherScanner.ProgressBar1.Visible Then ZitherScanner.ProgressBar1.Value = Math.Min(100, Math.Max(0, ProgressBarWert))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Finds staff lines row by row: a pixel row whose longest black run reaches 40 % of the width
    ''' and exceeds 50 pixels is a line row, adjacent line rows merge into one line with top, bottom
    ''' and x extent, and then each run of five evenly spaced lines becomes a system. Results go to
    ''' SystemLinie*, SystemXAnfang/Ende and LinienPixelPos, and this step fills the first tenth of
    ''' the progress bar.
    ''' </summary>
    Public Sub NotenLinienSuchen()
        Dim x, y, lauf, längster, ende, i, k, n As Integer
        ' Indexed by line number n from 1; la and le are the start and end x of the longest run
        ' over the line's rows.
        Dim lo(BildHöhe), lu(BildHöhe), la(BildHöhe), le(BildHöhe) As Integer   'Linien: oben, unten, Anfang, Ende
        Dim abst(4) As Single
        SuchStartZeit = VB.Timer
        BildGrauWertZuSchwarzWeiss()
        ReDim LinienPixelPos(BildHöhe)
        LinienPixelPosMax = 0 : SystemMax = 0 : n = 0
        For y = 0 To BildHöhe - 1
            lauf = 0 : längster = 0 : ende = 0
            For x = 0 To BildBreite - 1
                ' A white pixel continues an already started run when one of the next two pixels
                ' is black, so gaps of up to two pixels are bridged and counted into the length.
                If BildSchwarz(x, y) Or (lauf > 0 And (Punkt(x + 1, y) Or Punkt(x + 2, y))) Then      'Lücken bis 2 Punkte (gerastert) überbrücken
                    lauf += 1
                    ' ende is the last x of the longest run; its first x is ende - längster + 1.
                    If lauf > längster Then längster = lauf : ende = x
                Else
                    lauf = 0
                End If
            Next
            ' For a width of 2000 a row needs a run of at least 800 pixels; the 50-pixel floor
            ' matters only for narrow images.
            If längster >= BildBreite * 0.4 And längster > 50 Then         'Pixelzeile einer Notenlinie
                LinienPixelPosMax += 1 : LinienPixelPos(LinienPixelPosMax) = y
                ' A line row directly below the previous line's bottom row extends that line, so a
                ' three-pixel-thick line becomes one entry with lo..lu covering all three rows.
                If n > 0 AndAlso lu(n) = y - 1 Then             'gehört zur Linie darüber
                    lu(n) = y : la(n) = Math.Min(la(n), ende - längster + 1) : le(n) = Math.Max(le(n), ende)
                Else
                    n += 1 : lo(n) = y : lu(n) = y : la(n) = ende - längster + 1 : le(n) = ende
                End If
            End If
            If y Mod 50 = 0 Then Fortschritt(y * 10 \ BildHöhe)
        Next
        ' je 5 Linien mit gleichem Abstand sind ein Notensystem
        i = 1
        Do While i + 4 <= n And SystemMax < 100
            For k = 1 To 4
                ' Distance between the centres of successive lines; abst(0) stays unused and is
                ' skipped below.
                abst(k) = (lo(i + k) + lu(i + k) - lo(i + k - 1) - lu(i + k - 1)) / 2
            Next
            ' The four spacings may differ by at most max(2, 20 % of the first), and the first
            ' must be at least 4; spacings 20, 21, 19, 20 differ by 2 ≤ 4 and form a system.
            If abst.Skip(1).Max() - abst.Skip(1).Min() <= Math.Max(2, abst(1) * 0.2) And abst(1) >= 4 Then
                SystemMax += 1
                ' Starting from the opposite extremes lets the five Min/Max steps yield the widest
                ' extent of any of the five lines.
                SystemXAnfang(SystemMax) = BildBreite : SystemXEnde(SystemMax) = 0          'Anfang und Ende der längsten Linie (gerastert: Lücken)
                For k = 1 To 5
                    SystemLinieOben(SystemMax, k) = lo(i + k - 1) : SystemLinieUnten(SystemMax, k) = lu(i + k - 1)
                    SystemLinieY(SystemMax, k) = (lo(i + k - 1) + lu(i + k - 1)) / 2
                    SystemXAnfang(SystemMax) = Math.Min(SystemXAnfang(SystemMax), la(i + k - 1))
                    SystemXEnde(SystemMax) = Math.Max(SystemXEnde(SystemMax), le(i + k - 1))
                Next
                ' A match consumes five lines; a mismatch moves on by one, so a stray line before
                ' a system does not hide it. At most 100 systems are kept.
                i += 5
            Else
                i += 1
            End If
        Loop
        If SystemMax = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Keine Notenlinien gefunden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            ' Abbruch stops the following recognition steps when no system was found.
            Abbruch = True
        End If
    End Sub

    ''' <summary>
    ''' Per system: on 1-bit images first closes one-pixel gaps in long vertical strokes, then
    ''' erases the five staff lines wherever nothing touches them from above and below, then erases
    ''' ledger-line pieces at one to four spacings outside the staff. Only BildSchwarz changes;
    ''' BildGrauWert keeps the lines for BuchstabenStrich and HilfslinieDa.
    ''' </summary>
    Public Sub NotenLinienEntfernen()
        Dim s, k, x, y, dicke, yH, oben, unten As Integer
        Dim d As Single
        For s = 1 To SystemMax
            d = Abstand(s)
            If BmpBits = 1 Then         'gerastert: Lücke von einem Punkt in einem langen senkrechten Strich (Taktstrich) schliessen
                For x = SystemXAnfang(s) To SystemXEnde(s)
                    ' Covers four spacings above the top line to four below the bottom line.
                    For y = CInt(SystemLinieY(s, 1) - 4 * d) To CInt(SystemLinieY(s, 5) + 4 * d)
                        ' A white pixel turns black when d/2 pixels straight above and below are
                        ' all black; with d = 20 that means ten on each side.
                        If Not Punkt(x, y) AndAlso Enumerable.Range(1, CInt(d / 2)).All(Function(j) Punkt(x, y - j) And Punkt(x, y + j)) Then BildSchwarz(x, y) = True
                    Next
                Next
            End If
            For k = 1 To 5              'Linie weg, wo nichts darüber und darunter liegt
                Dim lo As Integer = SystemLinieOben(s, k), lu As Integer = SystemLinieUnten(s, k), breite As Integer = SystemXEnde(s) - SystemXAnfang(s)
                ' On 1-bit images a border row that is more than half black is counted as part of
                ' the line; the Range covers SystemXAnfang up to SystemXEnde - 1.
                If BmpBits = 1 AndAlso Enumerable.Range(SystemXAnfang(s), breite).Count(Function(xx) Punkt(xx, lo - 1)) > breite / 2 Then lo -= 1     'gerastert: halb volle Randzeile gehört zur Linie
                If BmpBits = 1 AndAlso Enumerable.Range(SystemXAnfang(s), breite).Count(Function(xx) Punkt(xx, lu + 1)) > breite / 2 Then lu += 1
                For x = SystemXAnfang(s) To SystemXEnde(s)
                    oben = lo : unten = lu
                    ' A rough edge pixel (see Rauh) widens the strip for this column only.
                    If Rauh(x, oben - 1, -1) Then oben -= 1          'rauher Rand (gerastertes Bild)
                    If Rauh(x, unten + 1, 1) Then unten += 1
                    ' The column is cleared only when the pixels just outside the strip are both
                    ' white, so a head, stem or symbol crossing the line keeps its pixels there.
                    If Not Punkt(x, oben - 1) And Not Punkt(x, unten + 1) Then
                        For y = oben To unten
                            BildSchwarz(x, y) = False
                        Next
                    End If
                Next
            Next
            ' Hilfslinien: dünne waagrechte Striche auf Linienhöhe ober- und unterhalb
            dicke = SystemLinieUnten(s, 1) - SystemLinieOben(s, 1) + 1
            For k = -4 To 4
                If k = 0 Then Continue For
                yH = CInt(If(k < 0, SystemLinieY(s, 1) + k * d, SystemLinieY(s, 5) + k * d))
                For x = SystemXAnfang(s) To SystemXEnde(s)
                    Dim y0 As Integer = -1, y1 As Integer = -1
                    ' Finds the first and last black pixel of the column within dicke + 1 rows
                    ' around the expected ledger line.
                    For y = yH - dicke - 1 To yH + dicke + 1
                        If Punkt(x, y) Then
                            If y0 < 0 Then y0 = y
                            y1 = y
                        End If
                    Next
                    ' nicht, wo ein hohler Kopf nur darunter oder nur darüber anstösst (sonst wäre sein Loch offen), und nicht
                    ' der kurze Strich eines Buchstabens (Hilfslinien sind lang, Rasterpunkte kurz)
                    If y0 > yH - dicke - 1 And y1 < yH + dicke + 1 And y0 >= 0 AndAlso y1 - y0 < dicke + 1 AndAlso
                        Belegt(x, y1 + 2, CInt(y1 + 0.8 * d)) = Belegt(x, CInt(y0 - 0.8 * d), y0 - 2) AndAlso Not BuchstabenStrich(x, y0, y1, d) Then
                        ' Reached only when the black pixels stay strictly inside the window, span
                        ' at most dicke rows, the 0.8 d above and below are either both occupied
                        ' or both empty, and BuchstabenStrich does not mark a letter stroke.
                        For y = y0 To y1
                            BildSchwarz(x, y) = False
                        Next
                    End If
                Next
            Next
        Next
    End Sub

    ' Der längste waagrechte schwarze Lauf durch x in den Zeilen y0 bis y1 (im Bild vor dem Entfernen der Linien) ist
    ' länger als ein Rasterpunkt und kürzer als eine Hilfslinie: der Strich eines Buchstabens
    Private Function BuchstabenStrich(ByVal x As Integer, ByVal y0 As Integer, ByVal y1 As Integer, ByVal d As Single) As Boolean
        ' Works on BildGrauWert, the image before line removal; for each row from y0 to y1 the
        ' dark run through x is extended left and right, and the longest one decides.
        Dim a, b, lauf As Integer
        For y As Integer = y0 To y1
            a = x : b = x
            Do While a > 0 AndAlso BildGrauWert(a - 1, y) < SchwelleSchwarzWeiss
                a -= 1
            Loop
            Do While b < BildBreite - 1 AndAlso BildGrauWert(b + 1, y) < SchwelleSchwarzWeiss
                b += 1
            Loop
            lauf = Math.Max(lauf, b - a + 1)
        Next
        ' With d = 20, runs of 8 up to 29 pixels count as a letter stroke; a 2-pixel raster dot or
        ' a 40-pixel ledger line does not.
        Return lauf >= 0.4 * d And lauf < 1.5 * d
    End Function

    ''' <summary>
    ''' Runs after NotenLinienSuchen and NotenLinienEntfernen; without systems it does nothing.
    ''' </summary>
    Public Sub NotenBlattUntersuchen()
        Dim s, i, falsch, mitHals As Integer
        Dim akkorde As New List(Of Integer())
        If SystemMax = 0 Then Exit Sub
        Buchstaben.Clear()
        ' First pass: every system is labelled and classified; with AkkordBereichVorgabe 1 or 2,
        ' AkkordeSuchen then appends letters, they are saved in akkorde, and the pass repeats from
        ' scratch with Kennung and MusterGefundenMax reset, now knowing Buchstaben. The second
        ' pass ends at the Exit Do because akkorde is filled; finding no letters ends the loop at
        ' Loop While.
        Do                                          'mit gefundenen Akkord-Buchstaben ein zweites Mal: ihre Striche sind keine Fähnchen
            ReDim Kennung(BildBreite, BildHöhe)
            KennungNr = 0 : MusterGefundenMax = 0
            For s = 1 To SystemMax
                SystemUntersuchen(s)
                Fortschritt(10 + s * 80 \ SystemMax)
                ' A cancellation seen during the progress update leaves the rest of the analysis
                ' undone.
                If Abbruch Then Exit Sub
            Next
            If akkorde.Count > 0 Or Not (AkkordBereichVorgabe = 1 Or AkkordBereichVorgabe = 2) Then Exit Do
            i = MusterGefundenMax
            AkkordeSuchen()
            ' Copies columns 1..7 of the entries AkkordeSuchen appended (i + 1 ..
            ' MusterGefundenMax) into arrays indexed 0..6, because the next pass resets
            ' MusterGefundenMax.
            akkorde = Enumerable.Range(i + 1, MusterGefundenMax - i).Select(Function(n) Enumerable.Range(1, 7).Select(Function(j) MusterGefunden(n, j)).ToArray()).ToList()
        Loop While akkorde.Count > 0
        For Each a As Integer() In akkorde
            ' The saved letters are entered again after the second pass, so they follow all notes
            ' of all systems.
            MusterEintragen(a(0), a(1), a(2), a(3), a(4), a(5), a(6))
        Next
        ' Hälse gegen die Regel (auf über der Mitte, ab darunter): viele = Chornoten
        For i = 1 To MusterGefundenMax
            ' Counts notes with a stem (column 7: 1 up, 2 down) that are not on the middle line; a
            ' stem is against the rule when it points up above the middle (position > 10) or down
            ' below it.
            If MusterGefunden(i, 5) = 1 And MusterGefunden(i, 7) > 0 And MusterGefunden(i, 6) <> 10 Then
                mitHals += 1
                If (MusterGefunden(i, 7) = 1) = (MusterGefunden(i, 6) > 10) Then falsch += 1
            End If
        Next
        ' With 10 stemmed notes, 6 against the rule give 60 %, which selects note type 2 unless
        ' ScannerNotenTypVorgabe fixes the type.
        FalscheHalsProzent = If(mitHals > 0, falsch * 100 \ mitHals, 0)
        If ScannerNotenTypVorgabe > 0 Then
            ScannerNotenTyp = ScannerNotenTypVorgabe
        Else
            ScannerNotenTyp = If(FalscheHalsProzent > 50, 2, 1)
        End If
        ZitherScanner.mnuUntersuchenAusgabeOhneDekodierung.Enabled = True
        Dim anzahl(4) As Integer                    'Noten, Pausen, Taktstriche, Vorzeichen, Akkorde
        For i = 1 To MusterGefundenMax
            ' Buckets: 0 notes, 2 bar lines (103), 4 values above 32 (chord letters), 1 values
            ' 2..32 (rests), 3 everything else, i.e. the accidentals 1, -1 and -2.
            anzahl(If(MusterGefunden(i, 5) = 1, 0, If(MusterGefunden(i, 4) = 103, 2, If(MusterGefunden(i, 4) > 32, 4, If(MusterGefunden(i, 4) >= 2, 1, 3))))) += 1
        Next
        With frmZitherSprache
            ' The summary shows spacing, key and time of the first system only.
            ZitherScanner.lblDekoderInfo.Text = .UebersetzenWort("Notensysteme") & ": " & SystemMax & vbCrLf & .UebersetzenWort("Linienabstand") & ": " & FormatNumber(Abstand(1), 1) & " Pixel" & vbCrLf &
                .UebersetzenWort("Tonart") & ": " & SystemTonart(1) & "   " & .UebersetzenWort("Taktart") & ": " & SystemTaktart(1) & vbCrLf &
                .UebersetzenWort("Noten") & ": " & anzahl(0) & "   " & .UebersetzenWort("Pausen") & ": " & anzahl(1) & vbCrLf &
                .UebersetzenWort("Taktstriche") & ": " & anzahl(2) & "   " & .UebersetzenWort("Vorzeichen") & ": " & anzahl(3) & vbCrLf &
                .UebersetzenWort("Akkorde") & ": " & anzahl(4)
        End With
        If NotenAusgabeAktiv Then
            ' The order matters: NotenBlattKonstruieren writes columns 8 to 10, which
            ' BildNotenBildGenerieren reads.
            NotenBlattKonstruieren()
            BildNotenBildGenerieren()
            NotenBlattKorrigieren()
        End If
    End Sub

    ' Zeile und Stimme je Notensystem nach ZeilenAusgabe, x ins Zither-Mass: die Notenlinien so lang wie die des Notenblatts,
    ' der Inhalt nicht vor NotenAnfangX - NotenLinienAbstand
    Public Sub NotenBlattKonstruieren()
        Dim s, i, j, zeile, stimme, grösse As Integer
        Dim antwort As String
        Dim faktor As Single
        ' The line range is asked for once and the flag reset; a non-numeric answer gives 0 and so
        ' disables the range filter below.
        If ZeilenBereichAktiv Then
            antwort = InputBox(frmZitherSprache.UebersetzenSatz("Zeilenbereich von"), frmZitherSprache.UebersetzenWort("Zither-Scanner"), "1")
            ZeilenAusgabeVon = CInt(Val(antwort))
            antwort = InputBox(frmZitherSprache.UebersetzenSatz("Zeilenbereich bis"), frmZitherSprache.UebersetzenWort("Zither-Scanner"), CStr(SystemMax))
            ZeilenAusgabeBis = CInt(Val(antwort))
            ZeilenBereichAktiv = False
        End If
        For i = 1 To MusterGefundenMax
            ' MusterGefunden columns: 1 system, 2 x, 3 y, 4 value, 5 note flag, 6 position, 7
            ' stem; this loop adds 8 output line, 9 voice and 10 zither x.
            s = MusterGefunden(i, 1) : stimme = 0 : zeile = 0
            Select Case ZeilenAusgabe
                Case 135, 246
                    If s Mod 2 = If(ZeilenAusgabe = 135, 1, 0) Then zeile = (s + 1) \ 2
                Case 147, 258
                    If s Mod 3 = If(ZeilenAusgabe = 147, 1, 2) Then zeile = (s + 2) \ 3
                Case 1234
                    zeile = (s + 1) \ 2 : stimme = If(s Mod 2 = 1, 1, 2)
                Case 1245
                    If s Mod 3 <> 0 Then zeile = (s + 2) \ 3 : stimme = If(s Mod 3 = 1, 1, 2)
                Case Else
                    zeile = s
            End Select
            ' grösse is the group size of the layouts whose last system of each group is dropped:
            ' 2 for 135, 3 for 147, 258 and 1245.
            grösse = If(ZeilenAusgabe = 135, 2, If(ZeilenAusgabe = 147 Or ZeilenAusgabe = 258 Or ZeilenAusgabe = 1245, 3, 0))
            If AkkordBereichVorgabe = 4 And grösse > 0 AndAlso s Mod grösse = 0 And MusterGefunden(i, 5) = 1 Then
                zeile = If(BassAkkord(i, s), s \ grösse, 0)                       'Bassnote: Akkord der Zeile darüber
            End If
            If ZeilenAusgabeVon > 0 And ZeilenAusgabeBis > 0 And zeile > 0 Then
                If zeile < ZeilenAusgabeVon Or zeile > ZeilenAusgabeBis Then zeile = 0 Else zeile = zeile - ZeilenAusgabeVon + 1
            End If
            If stimme = 2 And MusterGefunden(i, 4) = 103 Then zeile = 0          'Taktstriche nur von der oberen Zeile
            If stimme = 0 And MusterGefunden(i, 5) = 1 Then                      'Stimme der Note
                ' With note type 2 a downward stem makes voice 2, everything else voice 1.
                stimme = If(ScannerNotenTyp = 2 And MusterGefunden(i, 7) = 2, 2, 1)
                Dim k As Integer = i                                             'Ganze (ohne Hals) unter einer Note: 2. Stimme
                ' A stemless note of type 2 also becomes voice 2 when another note of the same
                ' system within one spacing in x sits higher; k copies i for use in the lambda.
                If ScannerNotenTyp = 2 And MusterGefunden(i, 7) = 0 AndAlso Enumerable.Range(1, MusterGefundenMax).Any(Function(n) MusterGefunden(n, 1) = s And MusterGefunden(n, 5) = 1 And
                        Math.Abs(MusterGefunden(n, 2) - MusterGefunden(k, 2)) <= Abstand(s) And MusterGefunden(n, 6) > MusterGefunden(k, 6)) Then stimme = 2
            End If
            ' Rests take voice 1; bar lines, accidentals and chords keep the voice chosen so far,
            ' which is 0 unless 1234 or 1245 set it.
            If stimme = 0 And MusterGefunden(i, 5) = 0 And MusterGefunden(i, 4) >= 2 And MusterGefunden(i, 4) <= 32 Then stimme = 1     'Pause
            MusterGefunden(i, 8) = zeile
            MusterGefunden(i, 9) = stimme
            ' Scales the system width onto NotenLinienLänge - NotenBlattLinkerRand; a system from
            ' x 200 to 1800 onto a length of 1200 gives 0.75.
            faktor = (NotenLinienLänge - NotenBlattLinkerRand) / Math.Max(1, SystemXEnde(s) - SystemXAnfang(s))
            ' The offset pushes content right until its start (SystemInhaltX) lands no earlier
            ' than NotenAnfangX - NotenLinienAbstand: content 100 pixels in at faktor 0.75 maps to
            ' 75, so a target of 120 adds 45.
            MusterGefunden(i, 10) = CInt((MusterGefunden(i, 2) - SystemXAnfang(s)) * faktor + Math.Max(0, NotenAnfangX - NotenLinienAbstand - (SystemInhaltX(s) - SystemXAnfang(s)) * faktor))
            MusterGefunden(i, 10) = Math.Max(BildXAnfang, Math.Min(NotenLinienLänge - NotenBlattLinkerRand, MusterGefunden(i, 10)))
            ' Rounds to tens: 123 → 120, 125 → 130; m keeps its exact x so the loop below can
            ' place it beside its letter.
            If MusterGefunden(i, 4) <> 109 Then MusterGefunden(i, 10) = ((MusterGefunden(i, 10) + 5) \ 10) * 10     'wie die Noten gerastert (m bleibt neben seinem Buchstaben)
        Next
        For i = 1 To MusterGefundenMax                  'm: im selben Abstand neben seinem Buchstaben, auf dessen Höhe
            s = MusterGefunden(i, 1)
            For j = 1 To MusterGefundenMax
                ' For each m, the last entry in order that is a letter A..H of the same system
                ' lying less than two spacings to its left decides its x (letter's x plus the
                ' scaled distance) and y.
                If MusterGefunden(i, 4) = 109 And MusterGefunden(j, 1) = s And MusterGefunden(j, 4) >= 65 And MusterGefunden(j, 4) <= 72 And MusterGefunden(j, 5) = 0 AndAlso
                        MusterGefunden(i, 2) > MusterGefunden(j, 2) And MusterGefunden(i, 2) - MusterGefunden(j, 2) < 2 * Abstand(s) Then
                    faktor = (NotenLinienLänge - NotenBlattLinkerRand) / Math.Max(1, SystemXEnde(s) - SystemXAnfang(s))
                    MusterGefunden(i, 10) = MusterGefunden(j, 10) + CInt((MusterGefunden(i, 2) - MusterGefunden(j, 2)) * faktor) : MusterGefunden(i, 3) = MusterGefunden(j, 3)
                End If
            Next
        Next
    End Sub

    ' Bassnote (Bass-Schlüssel) i des Systems s als Akkord unter der Zeile darüber: Buchstabe der Note, mit
    ' den Vorzeichen der Tonart einen Halbton versetzt (K..R); eine Bassnote am selben x gibt keinen zweiten
    Private Function BassAkkord(ByVal i As Integer, ByVal s As Integer) As Boolean
        ' Position to letter with p = 10 on D: (15 Mod 7 + 7) Mod 7 = 1 → "D", p = 9 → "C"; the
        ' double Mod keeps negative positions in range, p = -6 → 6 → "H".
        Dim buchstabe As Char = "CDEFGAH"(((MusterGefunden(i, 6) + 5) Mod 7 + 7) Mod 7)
        ' Letter code from A = 65, so C gives 67 and H gives 72.
        Dim code As Integer = 65 + "ABCDEFGH".IndexOf(buchstabe)
        ' With k sharps the first k letters of F C G D A E H move up by 10, with k flats the first
        ' k of H E A D G C F; two sharps turn F (70) into 80. For key 0 both tests are False.
        If (SystemTonart(s) > 0 And "FCGDAEH".IndexOf(buchstabe) < SystemTonart(s)) Or "HEADGCF".IndexOf(buchstabe) < -SystemTonart(s) Then code += 10
        ' An earlier entry that is already a chord letter of this system within half a spacing in
        ' x, including a bass chord converted before, makes this note disappear.
        If Enumerable.Range(1, i - 1).Any(Function(j) MusterGefunden(j, 1) = s And MusterGefunden(j, 5) = 0 And MusterGefunden(j, 4) >= 65 And Math.Abs(MusterGefunden(j, 2) - MusterGefunden(i, 2)) <= Abstand(s) / 2) Then Return False
        ' Converts the note entry in place into a chord: six spacings below the middle line, the
        ' letter code, and note flag 0.
        MusterGefunden(i, 3) = CInt(SystemLinieY(s, 3) + 6 * Abstand(s)) : MusterGefunden(i, 4) = code : MusterGefunden(i, 5) = 0
        Return True
    End Function

    ' BildNotenBild, BildSort, BildNotenBildMax aus den erkannten Mustern schreiben
    Public Sub BildNotenBildGenerieren()
        Dim i, n, p, zeile, s As Integer
        Dim gesetzt(40) As Boolean
        ' Copies the position and MIDI tables, so the generated entries and later edits use the
        ' scanner's own copies.
        For i = 0 To NotenPosMax
            BildNotenPosY(i) = NotenPosY(i) : BildNotenMidi(i) = NotenMidi(i) : ScannerNotenPosY(i) = NotenPosY(i)
        Next
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        Array.Clear(BildSort, 0, BildSort.Length)
        Array.Clear(BildTaktart, 0, BildTaktart.Length)
        Array.Clear(BildTonart, 0, BildTonart.Length)
        AkkordeMax = 0
        For i = 1 To MusterGefundenMax
            zeile = MusterGefunden(i, 8)
            ' Entries without an output line are skipped; at most 2000 rows are written.
            If zeile = 0 Or n >= 2000 Then Continue For
            s = MusterGefunden(i, 1)
            ' The first entry of voice 0 or 1 on each output line sets that line's key and time
            ' from its system; lines above 40 are outside gesetzt.
            If MusterGefunden(i, 9) < 2 And Not gesetzt(zeile) Then
                BildTaktart(zeile) = SystemTaktart(s) : BildTonart(zeile) = SystemTonart(s) : gesetzt(zeile) = True
            End If
            n += 1
            BildNotenBild(n, 1) = zeile
            BildNotenBild(n, 2) = MusterGefunden(i, 10)
            BildNotenBild(n, 4) = MusterGefunden(i, 4)
            If MusterGefunden(i, 4) >= 65 And MusterGefunden(i, 5) = 0 And MusterGefunden(i, 4) <> 103 Then     'Akkord: y zur Mittellinie
                ' Chord y is stored relative to the middle line, rescaled from image spacing to
                ' NotenLinienAbstand: 60 pixels below with d = 20 and NotenLinienAbstand 30 gives
                ' 90.
                BildNotenBild(n, 3) = CInt((MusterGefunden(i, 3) - SystemLinieY(s, 3)) * NotenLinienAbstand / Abstand(s))
                AkkordeMax += 1
            ElseIf MusterGefunden(i, 4) = 103 Or (MusterGefunden(i, 4) >= 2 And MusterGefunden(i, 5) = 0) Then    'Taktstrich, Pause
                ' Bar lines and rests sit on the middle line (position 10); rests keep their voice
                ' in column 9.
                BildNotenBild(n, 3) = ScannerNotenPosY(10)
                BildNotenBild(n, 7) = 10
                If MusterGefunden(i, 4) <> 103 Then BildNotenBild(n, 9) = MusterGefunden(i, 9)
            Else                                                        'Note, Vorzeichen
                p = MusterGefunden(i, 6)
                ' A position below 1 is raised one octave and marked -7 in column 13; p = -2
                ' becomes 5.
                If p < 1 Then p += 7 : BildNotenBild(n, 13) = -7      'eine Oktave tiefer geschrieben
                If p < 1 Or p > NotenPosMax Then                       'ausser dem Bereich
                    ' Still out of range after that, the position is clamped and column 12 records
                    ' the line to mark the entry.
                    p = Math.Max(1, Math.Min(NotenPosMax, p)) : BildNotenBild(n, 12) = zeile
                End If
                BildNotenBild(n, 7) = p
                BildNotenBild(n, 3) = CInt(BildNotenPosY(p))
                If MusterGefunden(i, 5) = 1 Then
                    ' Notes get one pixel more y, their MIDI value and voice, and in column 5 the
                    ' voice signed negative for value 32 and positive otherwise.
                    BildNotenBild(n, 3) += 1
                    BildNotenBild(n, 6) = BildNotenMidi(p)
                    BildNotenBild(n, 9) = MusterGefunden(i, 9)
                    BildNotenBild(n, 5) = If(MusterGefunden(i, 4) = 32, -1, 1) * MusterGefunden(i, 9)
                End If
            End If
            BildSort(n) = n
        Next
        BildNotenBildMax = n
        For zeile = 2 To 40                     'Zeilen ohne eigene Taktart: wie die vorige
            If BildTaktart(zeile) = 0 Then BildTaktart(zeile) = BildTaktart(zeile - 1)
        Next
        BildStimme = 0
    End Sub

    ' ein Notensystem: Komponenten suchen, einteilen, Muster eintragen
    Private Sub SystemUntersuchen(ByVal s As Integer)
        ' All thresholds of this system scale with its spacing d.
        Dim d As Single = Abstand(s)
        Dim y1 As Single = SystemLinieY(s, 1), y3 As Single = SystemLinieY(s, 3), y5 As Single = SystemLinieY(s, 5)
        Dim yOben As Integer = CInt(Math.Max(0, y1 - 4.5 * d)), yUnten As Integer = CInt(Math.Min(BildHöhe - 1, y5 + 4.5 * d))
        If s > 1 Then yOben = Math.Max(yOben, CInt((SystemLinieY(s - 1, 5) + y1) / 2))
        If s < SystemMax Then yUnten = Math.Min(yUnten, CInt((SystemLinieY(s + 1, 1) + y5) / 2))
        Dim yHals As Integer = CInt(Math.Min(BildHöhe - 1, y5 + 6 * d))        'Hälse nach unten reichen über die Mitte zum nächsten System
        Dim xLinks As Integer = Math.Max(0, SystemXAnfang(s) - 2), xRechts As Integer = Math.Min(BildBreite - 1, SystemXEnde(s) + 2)
        Dim teile As New List(Of Komponente)
        Dim x, y, i, art, wert, ziffer, oben, unten, tonart, ersterMuster As Integer
        Dim schlüsselEnde As Integer = -1, kopf As Boolean = True, inhalt As Boolean = False, letzterTakt As Integer = -1000
        Dim punkte As New List(Of Komponente)

        ' Every unlabelled black pixel in the band starts a new component; Füllen labels the whole
        ' component, so each is found once.
        For x = xLinks To xRechts
            For y = yOben To yUnten
                If BildSchwarz(x, y) And Kennung(x, y) = 0 Then teile.Add(Füllen(x, y, xLinks, xRechts, yOben, yHals))
            Next
        Next
        ' Left-to-right order lets clef, key and time signature be handled before the music.
        teile.Sort(Function(a, b) a.x0.CompareTo(b.x0))
        SystemInhaltX(s) = SystemXAnfang(s) : SystemTonart(s) = 0 : SystemTaktart(s) = 0
        ' First MusterGefunden index of this system, used to match dots only against its own
        ' heads.
        ersterMuster = MusterGefundenMax + 1

        For Each c As Komponente In teile
            ' Components entirely more than four spacings away from the staff, or with fewer than
            ' three pixels, are ignored.
            If c.y1 < y1 - 4 * d Or c.y0 > y5 + 4 * d Or c.n < 3 Then Continue For
            If kopf Then
                ' The clef is the first component taller than 4.5 spacings that starts within 6
                ' spacings of the line start.
                If schlüsselEnde < 0 And c.Höhe > 4.5 * d And c.x0 < SystemXAnfang(s) + 6 * d Then      'Schlüssel
                    schlüsselEnde = c.x1 : SystemInhaltX(s) = c.x1 : Continue For
                End If
                ' Pieces whose centre lies within the clef's x extent belong to the clef.
                If (c.x0 + c.x1) \ 2 <= schlüsselEnde Then Continue For                                 'Teil vom Schlüssel
                If c.Breite <= 0.5 * d And c.Höhe >= 3.5 * d Then Continue For                         'Anfangsstrich
                art = VorzeichenArt(c, d)
                ' Sharps and flats count into the key only until a time digit was found, so three
                ' sharps give tonart 3.
                If (art = 1 Or art = -1) And oben = 0 And unten = 0 Then                                 'Tonart
                    tonart += art : SystemInhaltX(s) = c.x1 : Continue For
                End If
                ' Digits joined through the middle line are split at that line's pixel rows and
                ' recognised separately; both must be digits.
                If c.Höhe >= 3.4 * d And c.Höhe <= 4.6 * d And c.Breite >= 0.6 * d And c.Breite <= 2 * d Then   'Ziffern an der Mittellinie verbunden
                    Dim teil1 As Komponente = Zuschneiden(c, c.y0, SystemLinieOben(s, 3) - 1), teil2 As Komponente = Zuschneiden(c, SystemLinieUnten(s, 3) + 1, c.y1)
                    If ZifferErkennen(teil1, d) > 0 And ZifferErkennen(teil2, d) > 0 Then
                        oben = ZifferErkennen(teil1, d) : unten = ZifferErkennen(teil2, d)
                        SystemInhaltX(s) = Math.Max(SystemInhaltX(s), c.x1) : Continue For
                    End If
                End If
                ziffer = ZifferErkennen(c, d)
                If ziffer > 0 And c.y1 <= y3 + 0.4 * d And c.y0 >= y1 - 0.5 * d Then oben = ziffer : SystemInhaltX(s) = Math.Max(SystemInhaltX(s), c.x1) : Continue For
                If ziffer > 0 And c.y0 >= y3 - 0.4 * d And c.y1 <= y5 + 0.5 * d Then unten = ziffer : SystemInhaltX(s) = Math.Max(SystemInhaltX(s), c.x1) : Continue For
                ' The first component that is none of these ends the header; content is taken to
                ' start one spacing right of it.
                kopf = False
                SystemInhaltX(s) = CInt(SystemInhaltX(s) + d)
            End If

            ' Punkt (Verlängerung)
            If c.Breite <= 0.7 * d And c.Höhe <= 0.7 * d And c.Breite >= 0.2 * d And c.Höhe >= 0.2 * d Then punkte.Add(c) : Continue For
            ' Taktstrich
            If Enumerable.Range(1, 4).All(Function(k) Zuschneiden(c, CInt(SystemLinieY(s, k) + 0.3 * d), CInt(SystemLinieY(s, k) + 0.7 * d)).Breite <= 0.5 * d) And
                Math.Abs(c.y0 - y1) <= 0.6 * d And Math.Abs(c.y1 - y5) <= 0.6 * d Then                   'schmal zwischen den Linien (gerastert hängen Punkte der Linien daran)
                If inhalt And c.x0 - letzterTakt > 1.5 * d Then MusterEintragen(s, (c.x0 + c.x1) \ 2, CInt(y3), 103, 0, 10, 0)
                letzterTakt = c.x1 : Continue For
            End If
            ' Vorzeichen
            art = VorzeichenArt(c, d)
            If art <> 0 Then
                ' A flat is placed half a spacing above its bottom, others at their vertical
                ' centre; position and x0 are stored.
                y = If(art = -1, CInt(c.y1 - 0.5 * d), (c.y0 + c.y1) \ 2)                              'b: Bauch unten
                MusterEintragen(s, c.x0, y, art, 0, Lage(s, y), 0) : Continue For
            End If
            ' NotenKöpfe enters heads itself; found heads mark content for the next bar line.
            If NotenKöpfe(s, c, d) Then inhalt = True : Continue For
            ' Pausen (ohne Loch)
            wert = 0
            If c.Breite >= 0.8 * d And c.Breite <= 1.7 * d And c.Höhe >= 0.3 * d And c.Höhe <= 0.8 * d And c.n >= 0.7 * c.Breite * c.Höhe Then
                If Math.Abs(c.y0 - SystemLinieY(s, 2)) <= 0.35 * d Then wert = 32
                If Math.Abs(c.y1 - y3) <= 0.35 * d Then wert = 16
            ElseIf c.Breite >= 0.4 * d And c.Breite <= 1.4 * d And c.y0 >= y1 - d And c.y1 <= y5 + d And Löcher(c, d).Count = 0 Then
                If c.Höhe >= 2.2 * d And c.Höhe <= 3.4 * d Then wert = If(Schräg(c), 2, 8)    'Sechzehntel: gerader Schrägstrich
                If c.Höhe >= 1.2 * d And c.Höhe < 2.2 * d Then wert = 4
            End If
            If wert > 0 Then MusterEintragen(s, (c.x0 + c.x1) \ 2, CInt(y3), wert, 0, 10, 0) : inhalt = True
        Next

        ' Punkte rechts neben einem Notenkopf verlängern die Note um die Hälfte
        For Each c As Komponente In punkte
            ' Among heads of this system 0.5..2 spacings left of the dot and within 0.75 spacings
            ' vertically, the rightmost wins.
            Dim px As Integer = (c.x0 + c.x1) \ 2, py As Integer = (c.y0 + c.y1) \ 2, best As Integer = 0
            For i = ersterMuster To MusterGefundenMax
                If MusterGefunden(i, 5) = 1 AndAlso px - MusterGefunden(i, 2) > 0.5 * d AndAlso px - MusterGefunden(i, 2) < 2 * d AndAlso Math.Abs(py - MusterGefunden(i, 3)) <= 0.75 * d Then
                    If best = 0 OrElse MusterGefunden(i, 2) > MusterGefunden(best, 2) Then best = i
                End If
            Next
            ' Only even values up to 16 that are not multiples of 3 are dotted, so 16 → 24, 8 →
            ' 12, 4 → 6, 2 → 3; a second dot finds the value already multiplied and leaves it.
            If best > 0 AndAlso MusterGefunden(best, 4) <= 16 AndAlso MusterGefunden(best, 4) Mod 2 = 0 AndAlso MusterGefunden(best, 4) Mod 3 <> 0 Then
                MusterGefunden(best, 4) = MusterGefunden(best, 4) * 3 \ 2
            End If
        Next

        ' The key is limited to seven sharps or flats.
        tonart = Math.Max(-7, Math.Min(7, tonart))
        SystemTonart(s) = tonart
        ' Only the listed numerator/denominator pairs are kept; 6 over 8 becomes 68, any other
        ' pair leaves the time at 0.
        Select Case oben * 10 + unten
            Case 24, 34, 44, 38, 68, 98, 32, 64
                SystemTaktart(s) = oben * 10 + unten
        End Select
    End Sub

    ' Akkord-Buchstaben A..H und m über (AkkordBereichVorgabe 1) oder unter (2) den Systemen: Vergleich mit den
    ' Buchstaben, die das Programm selbst in seiner Akkord-Schrift zeichnet, in der gemessenen Höhe, kursiv mit AkkordSchräge
    Private Sub AkkordeSuchen()
        ' Templates 0..8 are these letters at full size, 9..17 the same letters at the smaller
        ' size.
        Const namen As String = "ABCDEFGHm"
        Dim d As Single
        Dim s, xa, xe, x, y, i, j, k, höhe, gesamt, anzahl, beide, schwarz As Integer
        Dim ya(SystemMax), ye(SystemMax) As Integer
        ' Höhe: Mitte der Teile in Buchstabengrösse in den Bändern aller Systeme
        ReDim Kennung(BildBreite, BildHöhe) : KennungNr = 0
        Dim höhen As New List(Of Integer)
        For s = 1 To SystemMax
            d = Abstand(s)
            If AkkordBereichVorgabe = 1 Then
                ya(s) = CInt(Math.Max(0, SystemLinieY(s, 1) - 5 * d)) : ye(s) = CInt(SystemLinieY(s, 1) - 0.5 * d)
            Else
                ya(s) = CInt(SystemLinieY(s, 5) + 0.5 * d) : ye(s) = CInt(Math.Min(BildHöhe - 1, SystemLinieY(s, 5) + 6 * d))
            End If
            For x = SystemXAnfang(s) To SystemXEnde(s)
                For y = ya(s) To ye(s)
                    If BildSchwarz(x, y) And Kennung(x, y) = 0 Then
                        Dim c As Komponente = Füllen(x, y, SystemXAnfang(s), SystemXEnde(s), ya(s), ye(s))
                        ' Letter-sized components lying strictly inside the band contribute their
                        ' core height.
                        If c.Höhe >= 0.7 * d And c.Höhe <= 2.2 * d And c.Breite >= 0.4 * d And c.Breite <= 2 * d And c.y0 > ya(s) And c.y1 < ye(s) Then höhen.Add(KernHöhe(c))
                    End If
                Next
            Next
        Next
        If höhen.Count = 0 Then Exit Sub
        höhen.Sort()
        ' The median core height over all systems sets the letter size.
        höhe = höhen(höhen.Count \ 2)
        Dim mx(17), my(17), gesamtK(17) As Integer
        Dim vorlagen(17)(,) As Boolean
        ' Font size that makes a rendered H exactly höhe rows tall: if an H at size 100 is 72
        ' rows, höhe 18 gives 25.
        Dim grösse As Single = 100 * höhe / TextBild("H", 100, 0, 0).GetLength(1)
        For k = 0 To 17                                     'auch einen Punkt kleiner: der Druck rundet die Höhe
            vorlagen(k) = TextBild(namen(k Mod 9), If(k < 9, grösse, grösse * (höhe - 1) / höhe), mx(k), my(k))
            For Each p As Boolean In vorlagen(k)
                If p Then gesamtK(k) += 1
            Next
        Next
        For s = 1 To SystemMax
            d = Abstand(s) : xa = SystemXAnfang(s) : xe = SystemXEnde(s)
            Dim treffer As New List(Of Single())            'Güte, x, y, Buchstabe
            For k = 0 To 17
                Dim v As Boolean(,) = vorlagen(k)
                Dim w As Integer = v.GetLength(0), h As Integer = v.GetLength(1)
                gesamt = gesamtK(k)
                ' Every template slides over every position of the band; columns where a stem
                ' reaches into the box from above or below are left out of all counts.
                For y = ya(s) To ye(s) - h + 1
                    For x = xa To xe - w + 1
                        beide = 0 : schwarz = 0 : anzahl = 0
                        For i = 0 To w - 1
                            If (Punkt(x + i, y - 1) And Punkt(x + i, y - 3)) Or (Punkt(x + i, y + h) And Punkt(x + i, y + h + 2)) Then Continue For   'Hals reicht hinein
                            For j = 0 To h - 1
                                If v(i, j) Then anzahl += 1
                                If BildSchwarz(x + i, y + j) Then
                                    schwarz += 1
                                    If v(i, j) Then beide += 1
                                End If
                            Next
                        Next
                        ' The score is matches over union (beide over anzahl + schwarz - beide);
                        ' at least 70 % of the template's pixels must lie in counted columns. With
                        ' beide 80, anzahl 95 and schwarz 100 the score is 80 / 115 ≈ 0.70 and
                        ' fails the full-size 0.7.
                        If anzahl >= 0.7 * gesamt And beide >= If(k < 9, 0.7, 0.75) * (anzahl + schwarz - beide) Then treffer.Add({beide / (anzahl + schwarz - beide), x, y, k})
                    Next
                Next
            Next
            Fortschritt(90 + s * 10 \ SystemMax)
            ' beste Treffer zuerst, ohne Überschneidung, auf der Zeile des besten
            treffer.Sort(Function(a, b) b(0).CompareTo(a(0)))
            Dim genommen As New List(Of Single())
            For Each t As Single() In treffer
                k = CInt(t(3))
                ' A candidate overlapping an already taken one (x closer than 0.8 of the narrower
                ' width and y closer than the height) is skipped.
                If genommen.Any(Function(g) Math.Abs(g(1) - t(1)) < 0.8 * Math.Min(vorlagen(k).GetLength(0), vorlagen(CInt(g(3))).GetLength(0)) And Math.Abs(g(2) - t(2)) < vorlagen(k).GetLength(1)) Then Continue For
                ' A box containing a note head is rejected.
                If Enumerable.Range(1, MusterGefundenMax).Any(Function(n) MusterGefunden(n, 5) = 1 AndAlso MusterGefunden(n, 2) >= t(1) And MusterGefunden(n, 2) < t(1) + vorlagen(k).GetLength(0) And
                    MusterGefunden(n, 3) >= t(2) And MusterGefunden(n, 3) < t(2) + vorlagen(k).GetLength(1)) Then Continue For     'ein Notenkopf (mit Hilfslinie) ist kein Buchstabe
                ' Every later letter must have its centre within half a height of the first (best)
                ' letter's centre, keeping one row of letters per system.
                If genommen.Count > 0 AndAlso Math.Abs(t(2) + my(k) - genommen(0)(2) - my(CInt(genommen(0)(3)))) > vorlagen(k).GetLength(1) / 2 Then Continue For
                genommen.Add(t)
                Buchstaben.Add(New Rectangle(CInt(t(1)), CInt(t(2)), vorlagen(k).GetLength(0), vorlagen(k).GetLength(1)))
                x = CInt(t(1)) + mx(k) : y = CInt(t(2)) + my(k)
                ' Letters A..H snap to the x of a note within 0.6 spacings; m keeps its own x.
                If k Mod 9 < 8 Then                             'Buchstabe an das x seiner Note
                    For i = 1 To MusterGefundenMax
                        If MusterGefunden(i, 1) = s And MusterGefunden(i, 5) = 1 AndAlso Math.Abs(MusterGefunden(i, 2) - x) <= 0.6 * d Then x = MusterGefunden(i, 2) : Exit For
                    Next
                End If
                ' A..H are entered as 65 + index, m as 109, with note flag and position 0.
                MusterEintragen(s, x, y, If(k Mod 9 = 8, 109, 65 + k Mod 9), 0, 0, 0)
            Next
        Next
    End Sub

    ' Höhe einer Komponente ohne die Zeilen oben und unten aus einzelnen Punkten (gerasterte helle Hilfslinie am Buchstaben)
    Private Function KernHöhe(ByVal c As Komponente) As Integer
        ' Keeps only rows containing two horizontally adjacent pixels of the component, so rows
        ' made of single raster dots at the top or bottom do not count.
        Dim zeilen As List(Of Integer) = Enumerable.Range(c.y0, c.Höhe).Where(Function(y) Enumerable.Range(c.x0, c.Breite).Any(Function(x) Kennung(x, y) = c.Nr And Kennung(x + 1, y) = c.Nr)).ToList()
        Return If(zeilen.Count = 0, 0, zeilen.Last() - zeilen.First() + 1)
    End Function

    ' Text, wie das Programm ihn zeichnet (TextMittigZeichnen, fett), als Schwarz/Weiss-Punkte bis an den Rand;
    ' mitteX/mitteY: wo darin die Mitte liegt, um die gezeichnet wurde
    Private Function TextBild(ByVal text As String, ByVal grösse As Single, ByRef mitteX As Integer, ByRef mitteY As Integer) As Boolean(,)
        ' A square of three times the font size leaves room for the sheared glyph.
        Dim n As Integer = CInt(grösse * 3)
        Dim x, y, x0, x1, y0, y1 As Integer
        Using b As New Bitmap(n, n), g As Graphics = Graphics.FromImage(b), schrift As New Font("Arial", grösse, FontStyle.Bold, GraphicsUnit.Pixel)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' The shear maps x to x - AkkordSchräge * y + AkkordSchräge * n / 2, so the centre row
            ' stays in place and the letter leans like the printed one.
            g.Transform = New Drawing2D.Matrix(1, 0, -AkkordSchräge, 1, AkkordSchräge * n / 2, 0)
            TextMittigZeichnen(g, text, schrift, Brushes.Black, n / 2, n / 2)
            x0 = n : y0 = n : x1 = -1 : y1 = -1
            For x = 0 To n - 1
                For y = 0 To n - 1
                    ' Pixels whose red value is below the threshold count as black; their bounding
                    ' box crops the template to the glyph.
                    If b.GetPixel(x, y).R < SchwelleSchwarzWeiss Then x0 = Math.Min(x0, x) : x1 = Math.Max(x1, x) : y0 = Math.Min(y0, y) : y1 = Math.Max(y1, y)
                Next
            Next
            Dim bild(x1 - x0, y1 - y0) As Boolean
            For x = x0 To x1
                For y = y0 To y1
                    bild(x - x0, y - y0) = b.GetPixel(x, y).R < SchwelleSchwarzWeiss
                Next
            Next
            ' The drawing centre (n / 2, n / 2) expressed in cropped coordinates, used to turn a
            ' match position into the letter's centre.
            mitteX = n \ 2 - x0 : mitteY = n \ 2 - y0
            Return bild
        End Using
    End Function

    ' Notenköpfe einer Komponente: ausgefüllt (Ellipse voll) oder hohl (Loch in Kopfgrösse);
    ' dazu Hals, Fähnchen/Balken und Wert. True, wenn Köpfe gefunden wurden.
    Private Function NotenKöpfe(ByVal s As Integer, ByVal c As Komponente, ByVal d As Single) As Boolean
        ' Solid heads are found by an ellipse test at each staff position, hollow heads from
        ' head-sized holes; heads outside the staff need a ledger line, and each remaining head
        ' gets stem direction, flag or beam count and a value before it is entered.
        Dim köpfe As New List(Of Integer())       'x, y, hohl
        Dim p, x, y, lauf, anfang, i As Integer
        ' The head ellipse is one spacing wide and two thirds of a spacing tall; with d = 18, 9 by
        ' about 6 pixels.
        Dim rx As Single = 0.5 * d, ry As Single = 0.33 * d
        ' Positions -6..28 cover nine half-spacings beyond each outer line.
        For p = -6 To 28
            y = CInt(LageY(s, p))
            If y - ry < c.y0 Or y + ry > c.y1 Then Continue For
            lauf = 0
            For x = CInt(c.x0 + rx) To CInt(c.x1 - rx) + 1
                ' Consecutive x whose ellipse is at least 92 % filled form a run; the head sits at
                ' the run's centre when it ends.
                If x <= c.x1 - rx AndAlso Füllung(c.Nr, x, y, rx, ry) >= 0.92 Then
                    If lauf = 0 Then anfang = x
                    lauf += 1
                ElseIf lauf > 0 Then
                    Dim kx As Integer = anfang + lauf \ 2
                    lauf = 0
                    ' ein Kopf ist nicht höher als 1.4 d, ausser im Akkord mit einem Kopf darüber oder darunter
                    If HalsLauf(c.Nr, kx, y, -1) + HalsLauf(c.Nr, kx, y, 1) <= 1.4 * d OrElse Füllung(c.Nr, kx, CInt(LageY(s, p + 2)), rx, ry) >= 0.92 OrElse Füllung(c.Nr, kx, CInt(LageY(s, p - 2)), rx, ry) >= 0.92 Then
                        köpfe.Add({kx, y, 0})
                    End If
                End If
            Next
        Next
        For Each l As Integer() In Löcher(c, d)        'x0, x1, y0, y1; gerastert ist das Loch am Hals auch quadratisch
            Dim lb As Integer = l(1) - l(0) + 1, lh As Integer = l(3) - l(2) + 1
            y = (l(2) + l(3)) \ 2
            ' Hole 0.4..1.4 d wide, 0.15..0.9 d tall, wider than tall (on 1-bit images square is
            ' accepted in components at least 3 d tall), in a component at least d wide, centred
            ' within 0.3 d of a staff position.
            If c.Breite >= d And lb >= 0.4 * d And lb <= 1.4 * d And lh >= 0.15 * d And lh <= 0.9 * d And (lb > lh Or (BmpBits = 1 And lb = lh And c.Höhe >= 3 * d)) And Math.Abs(y - LageY(s, Lage(s, y))) <= 0.3 * d Then
                köpfe.Add({(l(0) + l(1)) \ 2, CInt(LageY(s, Lage(s, y))), 1})
            End If
        Next
        ' Heads outside positions 5..15 without their first ledger line are dropped.
        köpfe.RemoveAll(Function(k) Not HilfslinieDa(s, k(0), Lage(s, k(1)), d))
        If köpfe.Count = 0 Then Return False

        For Each k As Integer() In köpfe
            Dim hx As Integer = k(0), hy As Integer = k(1)
            Dim hoch, tief, hochX, tiefX, richtung, spitze, halsX, anzahl, wert As Integer
            ' The stem up is searched in columns 0.2..1 spacing right of the head, the stem down
            ' 0.2..1 spacing left; the longest run wins.
            For x = CInt(hx + 0.2 * d) To CInt(hx + 1.0 * d)            'Hals rechts nach oben
                lauf = HalsLauf(c.Nr, x, hy, -1)
                ' On 1-bit images the run continues over a one-pixel gap, following whatever label
                ' the pixel beyond carries.
                If BmpBits = 1 And lauf > 0 AndAlso Punkt(x, hy - lauf - 1) Then lauf += 1 + HalsLauf(Kennung(x, hy - lauf - 1), x, hy - lauf - 1, -1)    'gerastert: über eine Lücke von einem Punkt
                If lauf > hoch Then hoch = lauf : hochX = x
            Next
            For x = CInt(hx - 1.0 * d) To CInt(hx - 0.2 * d)            'Hals links nach unten
                lauf = HalsLauf(c.Nr, x, hy, 1)
                If BmpBits = 1 And lauf > 0 AndAlso Punkt(x, hy + lauf + 1) Then lauf += 1 + HalsLauf(Kennung(x, hy + lauf + 1), x, hy + lauf + 1, 1)
                If lauf > tief Then tief = lauf : tiefX = x
            Next
            ' A run of at least 2.2 spacings is a stem; direction 1 is up, 2 down, and 0 stays for
            ' no stem.
            If Math.Max(hoch, tief) >= 2.2 * d Then
                richtung = If(hoch >= tief, 1, 2)
                halsX = If(richtung = 1, hochX, tiefX)
                spitze = If(richtung = 1, hy - hoch + 1, hy + tief - 1)
                ' Fähnchen und Balken: dicke Striche neben dem Hals, von der Spitze her
                Dim bisY As Single = If(richtung = 1, spitze + 2.5 * d, spitze - 2.5 * d)
                For Each k2 As Integer() In köpfe            'nicht in einen anderen Kopf am selben Hals
                    If Math.Abs(k2(0) - hx) <= 0.3 * d Then
                        If richtung = 1 Then bisY = Math.Min(bisY, k2(1) - 0.8 * d) Else bisY = Math.Max(bisY, k2(1) + 0.8 * d)
                    End If
                Next
                anzahl = Math.Max(Striche(c.Nr, CInt(halsX + 0.6 * d), spitze, CInt(bisY), d), Striche(c.Nr, CInt(halsX - 0.6 * d), spitze, CInt(bisY), d))
            End If
            If k(2) = 1 Then
                ' Hollow: with a stem 16, without 32.
                wert = If(richtung > 0, 16, 32)
            Else
                ' Solid: no stroke 8, one stroke 4, two or more 2.
                wert = If(anzahl = 0, 8, If(anzahl = 1, 4, 2))
            End If
            MusterEintragen(s, hx, hy, wert, 1, Lage(s, hy), richtung)
        Next
        Return True
    End Function

    ' Kopf auf Lage p bei x: im System (5 bis 15) immer; darüber und darunter nur mit seiner ersten Hilfslinie
    ' (16 / 4), im Bild vor dem Entfernen der Linien einen Linienabstand breit durchgehend (sonst Teil eines Buchstabens)
    Private Function HilfslinieDa(ByVal s As Integer, ByVal x As Integer, ByVal p As Integer, ByVal d As Single) As Boolean
        ' Positions 5..15 lie on the staff and need no ledger line.
        If p >= 5 And p <= 15 Then Return True
        Dim y As Integer = CInt(LageY(s, If(p > 15, 16, 4))), dy As Integer = CInt(0.15 * d) + 1
        ' Checks the gray image, where ledger lines still exist: every column from x - d / 2 over
        ' d + 1 columns needs a dark pixel within dy rows of the first ledger line; with d = 20
        ' that is 21 columns and 4 rows each way.
        Return Enumerable.Range(CInt(x - d / 2), CInt(d) + 1).All(Function(i) Enumerable.Range(y - dy, 2 * dy + 1).Any(
            Function(j) i >= 0 And i < BildBreite And j >= 0 And j < BildHöhe AndAlso BildGrauWert(i, j) < SchwelleSchwarzWeiss))
    End Function

    ' Anteil schwarzer Punkte der Komponente in der Ellipse um (x, y)
    Private Function Füllung(ByVal nr As Integer, ByVal x As Integer, ByVal y As Integer, ByVal rx As Single, ByVal ry As Single) As Single
        Dim dx, dy, alle, schwarz As Integer
        For dy = -CInt(ry) To CInt(ry)
            For dx = -CInt(rx) To CInt(rx)
                ' Grid points inside the ellipse count toward the total even outside the image,
                ' where they count as not black.
                If (dx / rx) ^ 2 + (dy / ry) ^ 2 <= 1 Then
                    alle += 1
                    If x + dx >= 0 And x + dx < BildBreite And y + dy >= 0 And y + dy < BildHöhe AndAlso Kennung(x + dx, y + dy) = nr Then schwarz += 1
                End If
            Next
        Next
        ' An ellipse too small to contain any grid point yields 0.
        Return If(alle = 0, 0, schwarz / alle)
    End Function

    ' Länge des schwarzen Laufs der Komponente von (x, y) aus nach oben (-1) oder unten (1)
    Private Function HalsLauf(ByVal nr As Integer, ByVal x As Integer, ByVal y As Integer, ByVal richtung As Integer) As Integer
        Dim n As Integer
        If x < 0 Or x >= BildBreite Then Return 0
        ' The start pixel counts, so a start outside the component gives 0.
        Do While y >= 0 And y < BildHöhe AndAlso Kennung(x, y) = nr
            n += 1 : y += richtung
        Loop
        Return n
    End Function

    ' Anzahl dicker Striche der Komponente in der Spalte x zwischen y1 und y2, nicht in einem Akkord-Buchstaben
    Private Function Striche(ByVal nr As Integer, ByVal x As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal d As Single) As Integer
        Dim y, lauf, n As Integer
        If x < 0 Or x >= BildBreite Then Return 0
        ' The loop runs one row past the range so a run ending at the last row is still counted.
        For y = Math.Max(0, Math.Min(y1, y2)) To Math.Min(BildHöhe - 1, Math.Max(y1, y2)) + 1
            ' Pixels inside a found chord letter break a run just like white pixels.
            If y <= Math.Max(y1, y2) AndAlso Kennung(x, y) = nr AndAlso Not Buchstaben.Any(Function(r) r.Contains(x, y)) Then
                lauf += 1
            Else
                ' Only runs of at least max(2, 0.15 d) count, 3 pixels at d = 20.
                If lauf >= Math.Max(2, 0.15 * d) Then n += 1
                lauf = 0
            End If
        Next
        Return n
    End Function

    ' Löcher (eingeschlossene weisse Flächen) einer Komponente: je x0, x1, y0, y1
    Private Function Löcher(ByVal c As Komponente, ByVal d As Single) As List(Of Integer())
        ' One pixel of margin on every side lets the outside fill reach around the whole component
        ' from corner (0, 0).
        Dim w As Integer = c.Breite + 2, h As Integer = c.Höhe + 2
        Dim aussen(w - 1, h - 1) As Integer           '1 Teil, 2 aussen, 3 Loch
        Dim x, y As Integer
        Dim liste As New List(Of Integer())
        For x = 0 To w - 1
            For y = 0 To h - 1
                If x > 0 And y > 0 And x < w - 1 And y < h - 1 AndAlso Kennung(c.x0 + x - 1, c.y0 + y - 1) = c.Nr Then aussen(x, y) = 1
            Next
        Next
        Dim stapel As New Stack(Of Integer)
        stapel.Push(0) : aussen(0, 0) = 2
        ' The outside is filled with 4-neighbour steps while components are 8-connected, so white
        ' touching the outside only diagonally stays a hole.
        Flächenfüllen(aussen, stapel, 2, w, h, Nothing)
        For x = 1 To w - 2
            For y = 1 To h - 2
                ' Each white cell not reached from outside starts a new hole, whose bounding box r
                ' is collected in image coordinates.
                If aussen(x, y) = 0 Then
                    Dim r As Integer() = {x, x, y, y}
                    aussen(x, y) = 3 : stapel.Push(x * h + y)
                    Flächenfüllen(aussen, stapel, 3, w, h, r)
                    liste.Add({c.x0 + r(0) - 1, c.x0 + r(1) - 1, c.y0 + r(2) - 1, c.y0 + r(3) - 1})
                End If
            Next
        Next
        Return liste
    End Function

    ''' <summary>
    ''' Cells are marked before they are pushed, so each is pushed once; positions are encoded as x
    ''' * h + y, and r, when given, grows to the filled area's bounding box.
    ''' </summary>
    Private Sub Flächenfüllen(ByVal feld(,) As Integer, ByVal stapel As Stack(Of Integer), ByVal wert As Integer, ByVal w As Integer, ByVal h As Integer, ByVal r As Integer())
        Dim x, y, k As Integer
        Do While stapel.Count > 0
            k = stapel.Pop() : x = k \ h : y = k Mod h
            If r IsNot Nothing Then r(0) = Math.Min(r(0), x) : r(1) = Math.Max(r(1), x) : r(2) = Math.Min(r(2), y) : r(3) = Math.Max(r(3), y)
            For Each n As Integer() In {New Integer() {x - 1, y}, New Integer() {x + 1, y}, New Integer() {x, y - 1}, New Integer() {x, y + 1}}
                If n(0) >= 0 And n(0) < w And n(1) >= 0 And n(1) < h AndAlso feld(n(0), n(1)) = 0 Then
                    feld(n(0), n(1)) = wert : stapel.Push(n(0) * h + n(1))
                End If
            Next
        Loop
    End Sub

    ' Komponente auf ihre Punkte zwischen ya und ye beschränken (keine Punkte: Höhe 0)
    Private Function Zuschneiden(ByVal c As Komponente, ByVal ya As Integer, ByVal ye As Integer) As Komponente
        Dim t As Komponente = c
        ' The box starts inverted so the first pixel found sets every bound; without pixels y0 =
        ' ye + 1 and y1 = ye remain.
        t.x0 = c.x1 : t.x1 = c.x0 : t.y0 = ye + 1 : t.y1 = ye
        For x As Integer = c.x0 To c.x1
            For y As Integer = Math.Max(ya, c.y0) To Math.Min(ye, c.y1)
                If Kennung(x, y) = c.Nr Then t.x0 = Math.Min(t.x0, x) : t.x1 = Math.Max(t.x1, x) : t.y0 = Math.Min(t.y0, y) : t.y1 = Math.Max(t.y1, y)
            Next
        Next
        Return t
    End Function

    ' Komponente ab (x, y) in den Grenzen kennzeichnen (8 Nachbarn)
    Private Function Füllen(ByVal x As Integer, ByVal y As Integer, ByVal xa As Integer, ByVal xe As Integer, ByVal ya As Integer, ByVal ye As Integer) As Komponente
        Dim c As New Komponente
        Dim stapel As New Stack(Of Integer)
        Dim k, dx, dy, nx, ny As Integer
        KennungNr += 1
        c.Nr = KennungNr : c.x0 = x : c.x1 = x : c.y0 = y : c.y1 = y
        ' Pixels are labelled when pushed, so none is pushed twice; x * BildHöhe + y encodes a
        ' position.
        Kennung(x, y) = c.Nr : stapel.Push(x * BildHöhe + y)
        Do While stapel.Count > 0
            k = stapel.Pop() : x = k \ BildHöhe : y = k Mod BildHöhe
            c.n += 1
            c.x0 = Math.Min(c.x0, x) : c.x1 = Math.Max(c.x1, x) : c.y0 = Math.Min(c.y0, y) : c.y1 = Math.Max(c.y1, y)
            For dx = -1 To 1
                For dy = -1 To 1
                    nx = x + dx : ny = y + dy
                    ' All eight neighbours within the inclusive limits are joined, so diagonal
                    ' contact connects pieces.
                    If nx >= xa And nx <= xe And ny >= ya And ny <= ye AndAlso BildSchwarz(nx, ny) AndAlso Kennung(nx, ny) = 0 Then
                        Kennung(nx, ny) = c.Nr : stapel.Push(nx * BildHöhe + ny)
                    End If
                Next
            Next
        Loop
        Return c
    End Function

    ' Kreuz 1, b -1, Auflösungszeichen -2 oder 0: nach den Strichen oben und unten, mit Loch
    Private Function VorzeichenArt(ByVal c As Komponente, ByVal d As Single) As Integer
        ' Size window 1.7..3.4 spacings tall and 0.3..1.5 wide; all three signs need a hole.
        If c.Höhe < 1.7 * d Or c.Höhe > 3.4 * d Or c.Breite < 0.3 * d Or c.Breite > 1.5 * d Then Return 0
        If Löcher(c, d).Count = 0 Then Return 0
        ' Bands are 15 % of the height, at least one row; height 50 gives CInt(7.5) = 8.
        Dim band As Integer = Math.Max(1, CInt(c.Höhe * 0.15))
        Dim obenN, obenX, untenN, untenX As Integer
        Striche2(c, c.y0, c.y0 + band, obenN, obenX)
        Striche2(c, c.y1 - band, c.y1, untenN, untenX)
        Dim mitte As Single = (c.x0 + c.x1) / 2
        ' Two strokes at the top and two at the bottom give a sharp, 1.
        If obenN = 2 And untenN = 2 Then Return 1
        ' One stroke at the top left of centre and one at the bottom right of it gives a natural,
        ' -2.
        If obenN = 1 And untenN = 1 And obenX < mitte And untenX > mitte Then Return -2
        ' One stroke at the top left of centre in a component at most 2.8 spacings tall gives a
        ' flat, -1.
        If obenN = 1 And obenX < mitte And c.Höhe <= 2.8 * d Then Return -1
        Return 0
    End Function

    ' grösste Zahl waagrechter Stücke je Zeile im Band und die Mitte des ersten Stücks
    Private Sub Striche2(ByVal c As Komponente, ByVal ya As Integer, ByVal ye As Integer, ByRef anzahl As Integer, ByRef mitteX As Integer)
        Dim x, y, n As Integer
        Dim drin As Boolean
        anzahl = 0
        ' anzahl is the maximum number of separate horizontal pieces in any row of the band.
        For y = ya To ye
            n = 0 : drin = False
            For x = c.x0 To c.x1 + 1
                If x <= c.x1 AndAlso Kennung(x, y) = c.Nr Then
                    If Not drin Then n += 1
                    drin = True
                Else
                    drin = False
                End If
            Next
            If n > anzahl Then anzahl = n
        Next
        ' mitteX is set only when anzahl is 1; otherwise the caller's value stays.
        If anzahl = 1 Then         'Mitte aller Punkte im Band
            Dim summe, zahl As Integer
            For y = ya To ye
                For x = c.x0 To c.x1
                    If Kennung(x, y) = c.Nr Then summe += x : zahl += 1
                Next
            Next
            If zahl > 0 Then mitteX = summe \ zahl
        End If
    End Sub

    ' unteres Teil ein gerader Strich nach links unten (Achtel-, Sechzehntelpause), kein Zickzack (Viertelpause)
    Private Function Schräg(ByVal c As Komponente) As Boolean
        Dim x, y, rechts, vorher As Integer
        vorher = c.x1 + 1
        ' The lower 40 % of rows are checked for their rightmost pixel; it may never lie more than
        ' one pixel right of the leftmost value seen so far, so a straight edge running down-left
        ' passes and a zigzag that returns rightward fails.
        For y = CInt(c.y1 - 0.4 * c.Höhe) To c.y1
            rechts = -1
            For x = c.x1 To c.x0 Step -1
                If Kennung(x, y) = c.Nr Then rechts = x : Exit For
            Next
            If rechts > vorher + 1 Then Return False
            If rechts >= 0 Then vorher = Math.Min(vorher, rechts)
        Next
        Return True
    End Function

    ' Ziffer der Taktart (2, 3, 4, 6, 8, 9) nach Löchern und Form; 0 = keine
    Private Function ZifferErkennen(ByVal c As Komponente, ByVal d As Single) As Integer
        ' Digits are 1.4..2.5 spacings tall and 0.6..2 wide; holes below 4 pixels of box area are
        ' ignored.
        If c.Höhe < 1.4 * d Or c.Höhe > 2.5 * d Or c.Breite < 0.6 * d Or c.Breite > 2.0 * d Then Return 0
        Dim löch As List(Of Integer()) = Löcher(c, d).Where(Function(l) (l(1) - l(0) + 1) * (l(3) - l(2) + 1) >= 4).ToList()
        Dim x, y, links As Integer
        If löch.Count >= 2 Then Return 8
        If löch.Count = 1 Then                       '4: unten links leer (auch mit tiefem Loch), 6: Loch unten
            links = c.x1
            For y = CInt(c.y1 - 0.1 * c.Höhe) To c.y1
                For x = c.x0 To c.x1
                    ' In the lowest tenth of rows, finds the leftmost place where two adjacent
                    ' pixels belong to the digit.
                    If Kennung(x, y) = c.Nr And Kennung(x + 1, y) = c.Nr Then links = Math.Min(links, x) : Exit For
                Next
            Next
            ' If that lies at least 35 % of the width in from the left, the bottom left is open:
            ' 4.
            If links - c.x0 >= 0.35 * c.Breite Then Return 4
            ' Otherwise a hole centred below 55 % of the height gives 6, one higher gives 9.
            Return If((löch(0)(2) + löch(0)(3)) / 2 - c.y0 > 0.55 * c.Höhe, 6, 9)
        End If
        For y = c.y1 - 1 To c.y1                     '2: Fuss von ganz links bis ganz rechts
            Dim n As Integer = 0
            For x = c.x0 To c.x1 + 1
                If x <= c.x1 AndAlso Kennung(x, y) = c.Nr Then
                    n += 1
                Else
                    ' No hole: a run in one of the two bottom rows from within 10 % of the left
                    ' edge to within 10 % of the right edge is the foot of a 2; width 20 means
                    ' starting by x0 + 2 and ending at x1 - 2 or later. Everything else is taken
                    ' as 3.
                    If n > 0 And x - n <= c.x0 + 0.1 * c.Breite And x - 1 >= c.x1 - 0.1 * c.Breite Then Return 2
                    n = 0
                End If
            Next
        Next
        Return 3
    End Function

    Private Sub MusterEintragen(ByVal s As Integer, ByVal x As Integer, ByVal y As Integer, ByVal wert As Integer, ByVal note As Integer, ByVal lage As Integer, ByVal hals As Integer)
        ' When the table is full further patterns are silently dropped.
        If MusterGefundenMax >= MusterGefunden.GetUpperBound(0) Then Exit Sub
        MusterGefundenMax += 1
        MusterGefunden(MusterGefundenMax, 1) = s : MusterGefunden(MusterGefundenMax, 2) = x : MusterGefunden(MusterGefundenMax, 3) = y
        MusterGefunden(MusterGefundenMax, 4) = wert : MusterGefunden(MusterGefundenMax, 5) = note
        MusterGefunden(MusterGefundenMax, 6) = lage : MusterGefunden(MusterGefundenMax, 7) = hals
    End Sub

    ' Linienabstand, Notenlage aus y und y aus Notenlage
    Public Function Abstand(ByVal s As Integer) As Single
        ' Average spacing of the five lines.
        Return (SystemLinieY(s, 5) - SystemLinieY(s, 1)) / 4
    End Function

    Public Function Lage(ByVal s As Integer, ByVal y As Single) As Integer
        ' With d = 20, a point 25 pixels above the middle line is 2.5 half-spacings, which
        ' Math.Round takes to the even 2, so position 12.
        Return 10 + CInt(Math.Round((SystemLinieY(s, 3) - y) / (Abstand(s) / 2)))
    End Function

    Public Function LageY(ByVal s As Integer, ByVal p As Integer) As Single
        ' Inverse of Lage: p = 12 lies one spacing above the middle line.
        Return SystemLinieY(s, 3) - (p - 10) * Abstand(s) / 2
    End Function

    ' einzelner Punkt (nicht in einem waagrechten Strich) am Rand einer Linie, nach aussen (richtung) nichts
    Private Function Rauh(ByVal x As Integer, ByVal y As Integer, ByVal richtung As Integer) As Boolean
        ' True for a black pixel that is not inside a horizontal stroke and has white beyond it in
        ' the given direction.
        Return Punkt(x, y) And Not (Punkt(x - 1, y) And Punkt(x + 1, y)) And Not Punkt(x, y + richtung)
    End Function

    ' ein schwarzer Punkt in der Spalte x zwischen ya und ye
    Private Function Belegt(ByVal x As Integer, ByVal ya As Integer, ByVal ye As Integer) As Boolean
        For y As Integer = ya To ye
            If Punkt(x, y) Then Return True
        Next
        Return False
    End Function

    Private Function Punkt(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Outside the image counts as white, so callers can probe neighbours near the border.
        Return x >= 0 And x < BildBreite And y >= 0 And y < BildHöhe AndAlso BildSchwarz(x, y)
    End Function
#End Region

#Region "Bearbeiten"
    ' Stimme 1 und Stimme 2 zu einem Notenbild zusammenfügen: die Noten der 2. Stimme kommen
    ' nach Takt und Zeit im Takt an die Stelle der 1. Stimme.
    Public Sub BildStimmenZusammenFügen()
        ' Voice 1 is copied as read, then every note of voice 2 is added as voice 2 with its x
        ' moved to where its time in the bar falls among voice 1's entries; key and time come from
        ' voice 1.
        Dim i, j, n, k As Integer
        Dim zeit1(SpeicherVoll), takt1(SpeicherVoll), zeit2(SpeicherVoll), takt2(SpeicherVoll) As Integer
        ' Both voices are timed first, so entries can be compared by bar and time from the line
        ' start.
        ZeitImTakt(1, BildNotenBildSti1Max, zeit1, takt1)
        ZeitImTakt(2, BildNotenBildSti2Max, zeit2, takt2)
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        For i = 1 To BildNotenBildSti1Max
            ' Entries without a line are skipped.
            If StimmenNoten(1, i, 1) = 0 Then Continue For
            n += 1
            For j = 1 To 13
                BildNotenBild(n, j) = StimmenNoten(1, i, j)
            Next
            ' Voice 1 notes take voice 1 in column 9 and keep only the sign of column 5.
            If BildNotenBild(n, 5) <> 0 Then BildNotenBild(n, 9) = 1 : BildNotenBild(n, 5) = Math.Sign(BildNotenBild(n, 5))
        Next
        For i = 1 To BildNotenBildSti2Max
            ' Only voice 2 entries with a line and a nonzero column 5 are added, up to 2000 rows
            ' in total.
            If StimmenNoten(2, i, 1) = 0 Or StimmenNoten(2, i, 5) = 0 Or n >= 2000 Then Continue For
            n += 1
            For j = 1 To 13
                BildNotenBild(n, j) = StimmenNoten(2, i, j)
            Next
            BildNotenBild(n, 9) = 2 : BildNotenBild(n, 5) = 2 * Math.Sign(BildNotenBild(n, 5))
            ' x: gleicher Zeitpunkt in Stimme 1, sonst zwischen den Nachbarn
            Dim vorX As Integer = BildXAnfang, vorZ As Integer = 0, nachX As Integer = BildXEnde, nachZ As Integer = -1
            ' Among voice 1 entries of the same line and bar, vorX ends as the rightmost entry not
            ' later than the voice 2 time, nachX as the leftmost later one.
            For k = 1 To BildNotenBildSti1Max
                If StimmenNoten(1, k, 1) <> StimmenNoten(2, i, 1) Or takt1(k) <> takt2(i) Then Continue For
                If zeit1(k) <= zeit2(i) And StimmenNoten(1, k, 2) >= vorX Then vorX = StimmenNoten(1, k, 2) : vorZ = zeit1(k)
                If zeit1(k) > zeit2(i) And (nachZ < 0 Or StimmenNoten(1, k, 2) < nachX) Then nachX = StimmenNoten(1, k, 2) : nachZ = zeit1(k)
            Next
            If vorZ = zeit2(i) Or nachZ <= vorZ Then
                BildNotenBild(n, 2) = vorX
            Else
                ' Linear interpolation: vorX 300 at time 0, nachX 400 at time 8, voice 2 time 4
                ' gives 350; with equal time or no later entry the note takes vorX.
                BildNotenBild(n, 2) = vorX + (nachX - vorX) * (zeit2(i) - vorZ) \ (nachZ - vorZ)
            End If
        Next
        For i = 1 To n
            BildSort(i) = i
        Next
        BildNotenBildMax = n
        For i = 1 To ZeilenMax
            BildTonart(i) = StimmenTonart(1, i) : BildTaktart(i) = StimmenTaktart(1, i)
        Next
        SortierenBildNotenBild()
    End Sub

    ' je Eintrag einer gelesenen Stimme: Takt-Nummer in der Zeile und Zeit seit dem Taktstrich
    Private Sub ZeitImTakt(ByVal stimme As Integer, ByVal max As Integer, ByVal zeit() As Integer, ByVal takt() As Integer)
        Dim reihe As New List(Of Integer)
        Dim i, zeile, t, z, x As Integer
        For i = 1 To max
            If StimmenNoten(stimme, i, 1) > 0 Then reihe.Add(i)
        Next
        ' Entries are ordered by line and then x.
        reihe.Sort(Function(a, b) (StimmenNoten(stimme, a, 1) * 1000 + StimmenNoten(stimme, a, 2)).CompareTo(StimmenNoten(stimme, b, 1) * 1000 + StimmenNoten(stimme, b, 2)))
        x = -1
        For Each i In reihe
            ' A new line restarts bar count, time and column.
            If StimmenNoten(stimme, i, 1) <> zeile Then zeile = StimmenNoten(stimme, i, 1) : t = 0 : z = 0 : x = -1
            ' zeit(0) keeps the time of the current x column, so entries at the same x, as in a
            ' chord, share one time.
            If StimmenNoten(stimme, i, 2) <> x Then x = StimmenNoten(stimme, i, 2) : zeit(0) = z  'Akkord: gleiche Zeit
            zeit(i) = zeit(0) : takt(i) = t                 'ein Taktstrich: Ende seines Taktes
            ' A bar line keeps the time and bar it ends, then starts the next bar at time 0; after
            ' entries 8 and 8 the bar line gets time 16.
            If StimmenNoten(stimme, i, 4) = 103 Then
                t += 1 : z = 0 : x = -1
            ElseIf StimmenNoten(stimme, i, 4) >= 2 And StimmenNoten(stimme, i, 4) <= 32 And StimmenNoten(stimme, i, 9) <> 2 Then
                z = zeit(0) + StimmenNoten(stimme, i, 4)
            End If
        Next
    End Sub

    ' Akkord-Zeilen in BildNotenBild löschen
    Public Sub AkkordeLöschen()
        Dim i As Integer
        For i = 1 To BildNotenBildMax
            If BildNotenBild(i, 5) = 0 Then
                Select Case BildNotenBild(i, 4)
                    ' Chord letters (65..72, raised 75..82) and the codes 106, 107 and 109 lose
                    ' their line; the rows stay and BildNotenBildMax is unchanged, and zero-line
                    ' entries are skipped by the merging code.
                    Case 65 To 72, 75 To 82, 106, 107, 109
                        BildNotenBild(i, 1) = 0
                End Select
            End If
        Next
        AkkordeMax = 0
    End Sub
#End Region

End Module
