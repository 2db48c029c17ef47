Option Strict Off
Option Explicit On

''' <summary>
''' Scanner: Test- und Ausgabe-Routinen (meist nur im Testbetrieb).
''' </summary>
Module TestRoutinen

#Region "Ausgabe-Dateien"
    ' BildNotenBild in Leseordnung in eine Text-Datei ausgeben (nur wenn ScannerAusgabeDatei)
    Public Sub AusgabeDatei(ByVal name As String)
        ' Passes True, so each output row i is BildNotenBild row BildSort(i): the table comes out
        ' in reading order and not in storage order.
        TabelleSchreiben(name, True)
    End Sub

    ' BildNotenBild in Zeilenordnung ausgeben (nur wenn ScannerAusgabeDatei)
    Public Sub BildNotenBildAusschreiben(ByVal name As String)
        ' The "_Tabelle" suffix keeps this storage-order dump in a separate file from the one
        ' AusgabeDatei writes under the same name.
        TabelleSchreiben(name & "_Tabelle", False)
    End Sub

    ''' <summary>
    ''' Writes rows 1 to BildNotenBildMax, each as columns 1 to 13 joined by tabs, to ScannerPfad
    ''' &amp; ScannerDateiNameOhneExt &amp; "_" &amp; name &amp; ".txt". Row 0 and column 0 are
    ''' never written, and an existing file of that name is overwritten.
    ''' </summary>
    Private Sub TabelleSchreiben(ByVal name As String, ByVal sortiert As Boolean)
        If Not ScannerAusgabeDatei Then Exit Sub
        Using w As New IO.StreamWriter(ScannerPfad & ScannerDateiNameOhneExt & "_" & name & ".txt")
            For i As Integer = 1 To BildNotenBildMax
                ' For example, with BildSort(1) = 7 the first line of the sorted file holds row 7.
                Dim z As Integer = If(sortiert, BildSort(i), i)
                w.WriteLine(String.Join(vbTab, Enumerable.Range(1, 13).Select(Function(j) BildNotenBild(z, j).ToString())))
            Next
        End Using
    End Sub

    ' Muster um den Stoppunkt (Komponente mit Rand) als 0/1-Zeilen in PfadTest & StopName ausgeben
    Public Sub MusterAusgabe(ByVal randX As Integer, ByVal randY As Integer)
        If Not BildBereit Or StopName = "" Then Exit Sub
        Using w As New IO.StreamWriter(PfadTest & StopName & ".txt")
            ' The window reaches 10 pixels plus the margin on each side of the stop point and is
            ' clipped to the image. StopPunktY = 5 with randY = 0 gives rows 0 to 15 instead of -5
            ' to 15.
            For y As Integer = Math.Max(0, StopPunktY - 10 - randY) To Math.Min(BildHöhe - 1, StopPunktY + 10 + randY)
                Dim zeile As String = ""
                For x As Integer = Math.Max(0, StopPunktX - 10 - randX) To Math.Min(BildBreite - 1, StopPunktX + 10 + randX)
                    ' The tolerance widens what counts as dark compared with
                    ' BildGrauWertZuSchwarzWeiss, so a pixel just above the threshold still prints
                    ' as "1".
                    zeile &= If(BildGrauWert(x, y) < SchwelleSchwarzWeiss + GrauToleranzMusterAusgabe, "1", "0")
                Next
                w.WriteLine(zeile)
            Next
        End Using
    End Sub

    ' Tabelle der gefundenen Muster ausgeben
    Public Sub MusterDatenAusschreiben()
        ' Each found pattern becomes one tab-separated line of its columns 1 to 10, in PfadTest,
        ' overwriting the previous MusterDaten.txt.
        Using w As New IO.StreamWriter(PfadTest & "MusterDaten.txt")
            For i As Integer = 1 To MusterGefundenMax
                Dim z As Integer = i
                w.WriteLine(String.Join(vbTab, Enumerable.Range(1, 10).Select(Function(j) MusterGefunden(z, j).ToString())))
            Next
        End Using
    End Sub
#End Region

#Region "Test-Anzeigen"
    Public Sub TestGrafikEinstellungSetzen()
        ' Any setting above 0 shows the test panel, and 0 or below hides it.
        ZitherScanner.panTestGrafik.Visible = TestGrafikEinstellung > 0
    End Sub

    ' gefundene Linien-Pixelzeilen rot über das Bild zeichnen
    Public Sub LinienPixelZeichnen()
        If BildNeu Is Nothing Then Exit Sub
        ' Draws on a copy so BildNeu itself stays unmarked, and repeated calls do not pile up old
        ' lines.
        Dim b As New Bitmap(BildNeu)
        Using g As Graphics = Graphics.FromImage(b)
            For i As Integer = 1 To LinienPixelPosMax
                ' Each found pixel row becomes one full-width horizontal line at y =
                ' LinienPixelPos(i).
                g.DrawLine(Pens.Red, 0, LinienPixelPos(i), b.Width, LinienPixelPos(i))
            Next
        End Using
        ZitherScanner.PictureBox1.Image = b
    End Sub

    Public Sub TestAnzeigeSchreiben()
        ZitherScanner.lblTest.Text = "Linien-Pixel: " & LinienPixelPosMax & "  Systeme: " & SystemMax & "  Zeit: " & FormatNumber(LinienSuchZeit, 2) & " s"
    End Sub

    ' gefundene Muster und Stoppunkt markieren
    Public Sub NotenBlattMarkieren()
        If BildNeu Is Nothing Then Exit Sub
        Dim b As New Bitmap(BildNeu)
        Using g As Graphics = Graphics.FromImage(b)
            For i As Integer = 1 To MusterGefundenMax
                ' Draws an 8 by 8 square centred on the pattern's x (column 2) and y (column 3).
                ' It is blue when column 5 is 1 and green otherwise.
                g.DrawRectangle(If(MusterGefunden(i, 5) = 1, Pens.Blue, Pens.Green), MusterGefunden(i, 2) - 4, MusterGefunden(i, 3) - 4, 8, 8)
            Next
            ' A stop point with x = 0 counts as not set. Otherwise an 11-pixel red cross marks it.
            If StopPunktX > 0 Then g.DrawLine(Pens.Red, StopPunktX - 5, StopPunktY, StopPunktX + 5, StopPunktY) : g.DrawLine(Pens.Red, StopPunktX, StopPunktY - 5, StopPunktX, StopPunktY + 5)
        End Using
        ZitherScanner.PictureBox1.Image = b
    End Sub

    ' Schwarz/Weiss-Bild (ohne gefundene Linien, falls entfernt) zeigen
    Public Sub PunkteZeichnen()
        If BildSchwarz Is Nothing Then Exit Sub
        ' Rebuilt pixel by pixel from BildSchwarz, so it shows the current black/white state,
        ' including any removal done after thresholding.
        Dim b As New Bitmap(BildBreite, BildHöhe)
        For y As Integer = 0 To BildHöhe - 1
            For x As Integer = 0 To BildBreite - 1
                If BildSchwarz(x, y) Then b.SetPixel(x, y, Color.Black) Else b.SetPixel(x, y, Color.White)
            Next
        Next
        ZitherScanner.PictureBox1.Image = b
    End Sub

    ' Grauwerte mit SchwelleSchwarzWeiss in das Schwarz/Weiss-Bild umwandeln
    Public Sub BildGrauWertZuSchwarzWeiss()
        If BildGrauWert Is Nothing Then Exit Sub
        ' ReDim takes upper bounds, so the array has one extra column and row (index BildBreite /
        ' BildHöhe), which stay False.
        ReDim BildSchwarz(BildBreite, BildHöhe)
        For y As Integer = 0 To BildHöhe - 1
            For x As Integer = 0 To BildBreite - 1
                ' Strictly below the threshold counts as black. With a threshold of 128, grey 127
                ' is black and 128 is white.
                BildSchwarz(x, y) = BildGrauWert(x, y) < SchwelleSchwarzWeiss
            Next
        Next
    End Sub
#End Region

End Module
