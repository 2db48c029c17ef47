Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

''' <summary>
''' Drucken: Notenblatt (Einheit 1/100 Zoll) und Zitherblatt (Einheit mm), PDF-Dateien (PDFsharp).
''' </summary>
Module SubroutinenDrucken

#Region "Drucker"
    ' Von DruckbereichLesen gelesen (Drucker des Zitherblatts), alle Masse in mm
    Public DruckerName As String = ""               ' "" = kein Drucker installiert
    Public DruckerRandLinks As Single               ' harter Rand links (nicht bedruckbar)
    Public DruckerRandOben As Single                ' harter Rand oben
    Public DruckbereichBreite As Single = 210       ' bedruckbarer Bereich
    Public DruckbereichHöhe As Single = 297
    Public PapierBreite As Single = 210             ' Papier (mit Ausrichtung)
    Public PapierHöhe As Single = 297

    ' Ausrichtung und druckbaren Bereich der Drucker lesen
    Public Sub DruckbereichLesen()
        Const mmProHundertstelZoll As Single = 0.254
        Try
            ' Ohne Drucker (unter Mono meist) bleiben Hochformat und ein A4-Blatt ohne Ränder
            If PrinterSettings.InstalledPrinters.Count = 0 Then
                KeinDrucker()
                Exit Sub
            End If
            DruckenQuer = frmZither.PrintNotenblatt.DefaultPageSettings.Landscape
            With frmZither.PrintZitherblatt.DefaultPageSettings
                DruckenQuerZitherblatt = .Landscape
                DruckerName = .PrinterSettings.PrinterName
                DruckerRandLinks = .HardMarginX * mmProHundertstelZoll
                DruckerRandOben = .HardMarginY * mmProHundertstelZoll
                ' PaperSize gilt hochkant, im Querformat sind Breite und Höhe vertauscht
                If .Landscape Then
                    PapierBreite = .PaperSize.Height * mmProHundertstelZoll
                    PapierHöhe = .PaperSize.Width * mmProHundertstelZoll
                Else
                    PapierBreite = .PaperSize.Width * mmProHundertstelZoll
                    PapierHöhe = .PaperSize.Height * mmProHundertstelZoll
                End If
                DruckbereichBreite = .PrintableArea.Width * mmProHundertstelZoll
                DruckbereichHöhe = .PrintableArea.Height * mmProHundertstelZoll
                ' Mono liefert keinen druckbaren Bereich (0): dann Papier ohne die harten Ränder
                If DruckbereichBreite = 0 Then
                    DruckbereichBreite = PapierBreite - 2 * DruckerRandLinks
                    DruckbereichHöhe = PapierHöhe - 2 * DruckerRandOben
                End If
            End With
        Catch ex As InvalidPrinterException
            KeinDrucker()
        End Try
    End Sub

    Private Sub KeinDrucker()
        DruckenQuer = False
        DruckenQuerZitherblatt = False
        DruckerName = ""
        DruckerRandLinks = 0
        DruckerRandOben = 0
        DruckbereichBreite = 210
        DruckbereichHöhe = 297
        PapierBreite = 210
        PapierHöhe = 297
    End Sub

    ' Seiteneinstellung Notenblatt, ZeileYDrucker(1..ZeilenZahl+1) füllen
    Public Sub DruckerInitNotenblatt()
        Dim i As Integer
        Dim dy, höhe As Single

        ' Zeilen-Mitten in 1/100 Zoll: die erste unter dem Titel, die übrigen bis über die Fusszeile verteilt
        höhe = 1169
        If DruckenQuer Then höhe = 827
        dy = 105
        If ZeilenZahl > 1 Then dy = Math.Min(dy, (höhe - 300) / (ZeilenZahl - 1))
        For i = 0 To ZeilenMax + 1
            ZeileYDrucker(i) = 190 + (i - 1) * dy
        Next
    End Sub

    ' Ohne Drucker gibt es weder Druck noch Vorschau (PDF-Dateien gehen)
    Public Function KeinDruckerMelden() As Boolean
        If DruckerName <> "" Then Return False
        MsgBox(frmZitherSprache.UebersetzenSatz("Kein Drucker installiert"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
        Return True
    End Function

    ' Drucken ohne Vorschau (unter Mono bliebe nach einer Vorschau deren PreviewPrintController am Dokument).
    ' Mono setzt auf dem Drucker (PostScript) Text und Kurven nicht nach PageUnit, Linien aber schon:
    ' dort werden die Seiten erst als Bilder gezeichnet, wie in der Vorschau, und diese gedruckt.
    ' dpi: 100 für Seiten in PageUnit Display (auf einem Bild 1 Einheit = 1 Punkt)
    Public Sub DruckenAufDrucker(ByVal doc As PrintDocument, Optional ByVal dpi As Integer = 300)
        If Not UnterMono Then
            doc.PrintController = New StandardPrintController()
            doc.Print()
            Exit Sub
        End If
        Dim bilder As New SeitenBilder With {.Dpi = dpi}
        doc.PrintController = bilder
        doc.Print()
        Dim n As Integer = 0
        Using druck As New PrintDocument()
            druck.PrinterSettings = doc.PrinterSettings
            druck.DefaultPageSettings = doc.DefaultPageSettings
            druck.DocumentName = doc.DocumentName
            AddHandler druck.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                            e.Graphics.PageUnit = GraphicsUnit.Point
                                            e.Graphics.DrawImage(bilder.Seiten(n), New RectangleF(0, 0, e.PageBounds.Width * 0.72F, e.PageBounds.Height * 0.72F))
                                            n = n + 1
                                            e.HasMorePages = n < bilder.Seiten.Count
                                        End Sub
            If bilder.Seiten.Count > 0 Then druck.Print()
        End Using
        For Each bild As Bitmap In bilder.Seiten
            bild.Dispose()
        Next
    End Sub

    ' Text an (x, y) in Seiteneinheiten
    Public Sub TextDrucken(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal x As Single, ByVal y As Single, Optional ByVal format As StringFormat = Nothing)
        TextDrucken(g, text, font, brush, New RectangleF(x, y, 0, 0), format)
    End Sub
    ' Mono (libgdiplus) setzt Text nicht nach PageUnit, sondern in Bildpunkten und die Schrift zu 96 dpi:
    ' dort wird für den Text in Bildpunkte umgerechnet (Mono druckt die Seiten als Bilder)
    Public Sub TextDrucken(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal feld As RectangleF, Optional ByVal format As StringFormat = Nothing)
        Dim proZoll As Single
        Dim zustand As Drawing2D.GraphicsState
        If format Is Nothing Then format = New StringFormat()
        If Not UnterMono Or g.PageUnit = GraphicsUnit.Pixel Or g.PageUnit = GraphicsUnit.Display Then
            g.DrawString(text, font, brush, feld, format)
            Exit Sub
        End If
        proZoll = 25.4F
        If g.PageUnit = GraphicsUnit.Point Then proZoll = 72
        If g.PageUnit = GraphicsUnit.Inch Then proZoll = 1
        If g.PageUnit = GraphicsUnit.Document Then proZoll = 300
        ' libgdiplus rechnet eine Begrenzung (Clip, z.B. ein Blatt von zwei) beim Umstellen mit um: sie wird danach wieder gesetzt
        Dim begrenzung As RectangleF = g.ClipBounds
        zustand = g.Save()
        g.PageUnit = GraphicsUnit.Pixel
        g.ScaleTransform(g.DpiX / proZoll, g.DpiY / proZoll)
        g.SetClip(begrenzung)
        Using f As New Font(font.FontFamily, font.SizeInPoints * proZoll / 96, font.Style, GraphicsUnit.Point)
            g.DrawString(text, f, brush, feld, format)
        End Using
        g.Restore(zustand)
    End Sub

    ' Leere Seite als Bild, b x h in 1/100 Zoll
    Private Function SeitenBild(ByVal b As Integer, ByVal h As Integer, ByVal dpi As Integer) As Bitmap
        Dim bild As New Bitmap(b * dpi \ 100, h * dpi \ 100, Imaging.PixelFormat.Format24bppRgb)
        bild.SetResolution(dpi, dpi)
        Using g As Graphics = Graphics.FromImage(bild)
            g.Clear(Color.White)
        End Using
        Return bild
    End Function

    ' PrintController, der jede Seite auf ein Bild zeichnen lässt
    Private Class SeitenBilder
        Inherits PrintController
        Public Seiten As New List(Of Bitmap)
        Public Dpi As Integer
        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            Seiten.Add(SeitenBild(e.PageBounds.Width, e.PageBounds.Height, Dpi))
            Return Graphics.FromImage(Seiten(Seiten.Count - 1))
        End Function
        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            e.Graphics.Dispose()
        End Sub
    End Class

    ' Druckermasse der Noten und Zeichen: 1 logische Einheit = 1/100 Zoll (VGFaktor 1), danach wieder die des Bildschirms
    Private VGFaktorBildschirm As Single = 1
    Public Sub NotenblattDruckBeginn()
        VGFaktorBildschirm = VGFaktor
        DruckMasseSetzen(1)
    End Sub
    Public Sub NotenblattDruckEnde()
        DruckMasseSetzen(VGFaktorBildschirm)
    End Sub
    Private Sub DruckMasseSetzen(ByVal faktor As Single)
        VGFaktor = faktor
        KonstantenNoten()
        NotenMasseVergrössern()
        ZeichenDatenBerechnen(ZeichenFaktorBildschirm, faktor)
    End Sub
#End Region

#Region "Notenblatt drucken"
    ' Wie NotenLinien: 5 schwarze Linien und die hellen Hilfslinien, y = Mittellinie
    Public Sub NotenlinienDrucken(ByVal y As Integer, ByVal e As PrintPageEventArgs)
        Dim i As Integer
        Dim yL As Single
        For i = 0 To 9
            yL = y + (4 - i) * NotenLinienAbstand
            e.Graphics.DrawLine(If(i > 1 And i < 7, Pens.Black, Pens.LightGray), NotenBlattLinkerRand, yL, NotenLinienLänge, yL)
        Next
    End Sub

    Public Sub TitelDrucken(ByVal e As PrintPageEventArgs)
        Using titelFont As New Font("Arial", 15, FontStyle.Bold), font As New Font("Arial", 10)
            e.Graphics.DrawString(StückName, titelFont, Brushes.Black, NotenBlattLinkerRand, 40)
            e.Graphics.DrawString(Komponist, font, Brushes.Black, NotenLinienLänge - e.Graphics.MeasureString(Komponist, font).Width, 50)
            e.Graphics.DrawString(frmZither.lblTitelStimme.Text, font, Brushes.Black, NotenBlattLinkerRand, 75)
        End Using
    End Sub

    ' Schlüssel und Tonart-Vorzeichen am Anfang jeder Zeile (wie VorzeichenSetzen)
    Public Sub VorzeichenDrucken(ByVal e As PrintPageEventArgs)
        Dim zeile, i As Integer
        Dim la As Single = NotenLinienAbstand
        Dim KreuzLage() As Integer = {14, 11, 15, 12}
        Dim BeLage() As Integer = {10, 13, 9, 12}
        Using stift As New Pen(Color.Black, 1.4F)
            For zeile = 1 To ZeilenZahl
                SchlüsselZeichnen(e.Graphics, stift, Brushes.Black, NotenBlattLinkerRand + 11, ZeileYDrucker(zeile) + la, la)
                For i = 1 To Math.Min(Math.Abs(CInt(Tonart(zeile))), 4)
                    If Tonart(zeile) > 0 Then
                        KreuzZeichnen(e.Graphics, Brushes.Black, NotenBlattLinkerRand + 26 + (i - 1) * 7, ZeileYDrucker(zeile) + (10 - KreuzLage(i - 1)) * la / 2, la)
                    Else
                        BeZeichnen(e.Graphics, Brushes.Black, NotenBlattLinkerRand + 26 + (i - 1) * 7, ZeileYDrucker(zeile) + (10 - BeLage(i - 1)) * la / 2, la)
                    End If
                Next
            Next
        End Using
    End Sub

    ' Taktart vor dem Notenanfang jeder Zeile (11 = offen: keine Angabe)
    Public Sub TaktartDrucken(ByVal e As PrintPageEventArgs)
        Dim zeile As Integer
        For zeile = 1 To ZeilenZahl
            If Taktart(zeile) > 11 Then TaktartZahlenZeichnen(e.Graphics, Brushes.Black, Taktart(zeile), NotenBlattLinkerRand + NotenAnfangX - 22, ZeileYDrucker(zeile))
        Next
    End Sub

    ' Taktwechsel innerhalb einer Zeile (offene Taktart): x wie Spalte 2, y = Zeile (wie TaktArtDazwischenSetzen)
    Public Sub TaktartDazwischenDrucken(ByVal e As PrintPageEventArgs, ByVal taktart As Short, ByVal x As Integer, ByVal y As Integer)
        If taktart <= 11 Or y < 0 Or y > ZeilenMax + 1 Then Exit Sub
        TaktartZahlenZeichnen(e.Graphics, Brushes.Black, taktart, x + NotenBlattLinkerRand, ZeileYDrucker(y))
    End Sub

    Public Sub ZeilenNummerierungDrucken(ByVal e As PrintPageEventArgs)
        Dim zeile As Integer
        Using font As New Font("Arial", 8)
            For zeile = 1 To ZeilenZahl
                e.Graphics.DrawString(CStr(zeile), font, Brushes.Gray, 2, ZeileYDrucker(zeile) - font.GetHeight(e.Graphics) / 2)
            Next
        End Using
    End Sub

    ' Programmname, Datei (mit Pfad nach Einstellung) und Datum (Druck mit Datum) unten am Blatt
    Public Sub FussZeileDrucken(ByVal e As PrintPageEventArgs)
        Using font As New Font("Arial", 8)
            e.Graphics.DrawString(FussZeileText(), font, Brushes.Black, NotenBlattLinkerRand, e.PageBounds.Height - 70)
        End Using
    End Sub

    Public Function FussZeileText() As String
        Dim s As String = ProgrammNameDeutsch & "   "
        If FussZeilePfad = 1 Then s = s & PfadUndDateiName Else s = s & System.IO.Path.GetFileName(PfadUndDateiName)
        If DruckMitDatum = 1 Then s = s & "   " & Date.Today.ToShortDateString()
        Return s
    End Function

    ' Note bei xNote/yNote drucken (Masse von NotenblattDruckBeginn)
    Public Sub NoteDrucken(ByVal wert As Short, ByVal art As Short, ByVal anzeigeCode As Short, ByVal e As PrintPageEventArgs)
        Dim i As Integer
        ' Mittellinie der Zeile der Note für die Hilfslinien
        ZeileMitteY = ZeileYDrucker(1)
        For i = 2 To ZeilenMax
            If Math.Abs(yNote - ZeileYDrucker(i)) < Math.Abs(yNote - ZeileMitteY) Then ZeileMitteY = ZeileYDrucker(i)
        Next
        If Not DruckenFarbig Then NotenFarbe = Color.Black
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        NoteZeichnen(e.Graphics, wert, art, anzeigeCode)
    End Sub

    ' Zeichen bei xZeichen/yZeichen drucken (textNr: Nummer des Notentexts bei Zeichen 120)
    Public Sub ZeichenDrucken(ByVal wert As Short, ByVal e As PrintPageEventArgs, ByVal tonart As Short, ByVal textNr As Short)
        If Not DruckenFarbig Then ZeichenFarbe = Color.Black
        ZeileMitteY = yZeichen
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ZeichenZeichnen(e.Graphics, wert, tonart, textNr)
    End Sub
#End Region

#Region "Zitherblatt drucken"
    Private DruckVersatzX, DruckVersatzY As Single
    Private ReadOnly UnterMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    ' Blatt (mm, y über dem unteren Blattrand) -> Seite (mm ab der Ecke des Druckbereichs)
    Private Function DX(ByVal x As Single) As Single
        Return x - DruckVersatzX
    End Function
    Private Function DY(ByVal y As Single) As Single
        Return ZBBlattHöhe - y - DruckVersatzY
    End Function
    ' Zitherblatt drucken (PageUnit = Millimeter ist gesetzt): der Inhalt wie auf dem Bildschirm mit ZitherBlattMalen,
    ' dazu Textfelder, Bild und Fusszeile. Zwei Blätter: Seite 1 bis zur Trennlinie, Seite 2 ab der Trennlinie.
    Public Sub ZitherblattDrucken(ByVal e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim k As Integer
        Dim x, y, d As Single
        ' Mono (libgdiplus) nimmt Stiftbreiten in Bildpunkten statt in PageUnit
        Dim fein As Single = 0.25F * If(UnterMono, g.DpiX / 25.4F, 1)
        Dim faktor As Single = g.DpiX / 25.4F

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Lage ab der Papierkante: der Drucker zeichnet ab seinem harten Rand, die PDF-Datei ab der Blattecke
        DruckVersatzX = 0
        DruckVersatzY = 0
        If Not DruckenPDF Then
            DruckVersatzX = DruckerRandLinks
            DruckVersatzY = DruckerRandOben
        End If
        If ZweiBlätter And Blatt = 2 Then DruckVersatzX = DruckVersatzX + TrennLinieX
        If ZweiBlätter Then
            If Blatt = 2 Then g.SetClip(New RectangleF(DX(TrennLinieX), DY(ZBBlattHöhe), ZBBlattBreite, ZBBlattHöhe)) Else g.SetClip(New RectangleF(DX(0), DY(ZBBlattHöhe), TrennLinieX, ZBBlattHöhe))
        End If

        ' Inhalt in Bildpunkten (libgdiplus setzt Text auf Millimeter-Seiten falsch)
        Dim zustand As Drawing2D.GraphicsState = g.Save()
        g.PageUnit = GraphicsUnit.Pixel
        ZitherBlattMalen(g, faktor, -DruckVersatzX * faktor, -DruckVersatzY * faktor, 0, True)
        g.Restore(zustand)

        ' Textfelder der Stimme (Lage in mm ab der linken oberen Blattecke)
        For k = 1 To 3
            If TextFeldBelegt(TextStimme, k) = 1 Then
                Dim feld As New RectangleF(DX(TextFeldXPos(TextStimme, k)), TextFeldYPos(TextStimme, k) - DruckVersatzY, TextFeldBreite(TextStimme, k), TextFeldHöhe(TextStimme, k))
                Using font As New Font(SchriftName(TextStimme, k), Math.Max(1, SchriftGrösse(TextStimme, k)), ZitherText.TextFeldStil(TextStimme, k))
                    TextDrucken(g, TextFeldText(TextStimme, k), font, Brushes.Black, feld)
                End Using
                If TextMitRahmen = 1 Then g.DrawRectangle(New Pen(Color.Black, fein), feld.X, feld.Y, feld.Width, feld.Height)
            End If
        Next
        ' Bild in seiner Grösse nach dpi
        If BildVorhanden Then
            x = If(ZitherStimme = 2, BildXpos2, BildXpos1)
            y = If(ZitherStimme = 2, BildYpos2, BildYpos1)
            If x <> BildPosGelöscht And x <> BildPosAusserhalb Then
                d = If(BildAuflösung > 0, BildAuflösung, 96)
                g.DrawImage(BildFeld, DX(x), y - DruckVersatzY, BildFeld.Width / d * 25.4F, BildFeld.Height / d * 25.4F)
            End If
        End If
        ' Fusszeile unten links am Blatt
        Using font As New Font("Arial", 2.5F, GraphicsUnit.Millimeter)
            TextDrucken(g, FussZeileText(), font, Brushes.Black, DX(If(Blatt = 2, TrennLinieX, 0) + 10), DY(4))
        End Using

        g.ResetClip()
        If ZweiBlätter And Blatt = 1 Then
            Blatt = 2
            e.HasMorePages = True
        Else
            Blatt = 1
            e.HasMorePages = False
        End If
    End Sub

    ' Seiten einer PrintPage-Routine als Bilder (300 dpi) in eine PDF-Datei schreiben, A4 (quer: vertauscht)
    Public Sub PdfSchreiben(ByVal datei As String, ByVal seite As PrintPageEventHandler, ByVal quer As Boolean)
        Dim pdf As New PdfDocument()
        Dim b As Integer = 827
        Dim h As Integer = 1169                         ' A4 in 1/100 Zoll
        Dim weiter As Boolean = True
        Dim e As PrintPageEventArgs
        If quer Then
            b = 1169
            h = 827
        End If
        DruckenPDF = True
        Do While weiter
            Using bild As Bitmap = SeitenBild(b, h, 300)
                Using g As Graphics = Graphics.FromImage(bild)
                    e = New PrintPageEventArgs(g, New Rectangle(0, 0, b, h), New Rectangle(0, 0, b, h), Nothing)
                    seite(Nothing, e)
                    weiter = e.HasMorePages
                End Using
                Dim page As PdfPage = pdf.AddPage()
                page.Width = XUnit.FromPoint(b * 0.72)
                page.Height = XUnit.FromPoint(h * 0.72)
                Using ms As New System.IO.MemoryStream()
                    bild.Save(ms, Imaging.ImageFormat.Png)
                    ms.Position = 0
                    Using xg As XGraphics = XGraphics.FromPdfPage(page), img As XImage = XImage.FromStream(ms)
                        xg.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                    End Using
                End Using
            End Using
        Loop
        pdf.Save(datei)
        DruckenPDF = False
    End Sub
#End Region

End Module
