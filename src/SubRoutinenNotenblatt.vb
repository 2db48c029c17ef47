Imports System.Drawing.Drawing2D

Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    ' Notenblatt zeichnen (NotenblattZeichnen / NotenBlattGrafik)
    '
    ' Alle Lagen sind logische Einheiten; erst beim Zeichnen wird mit VGFaktor vergrössert.
    ' xNote / xZeichen: logisches x (mit NotenBlattLinkerRand). yNote / yZeichen: Spalte 3 +
    ' ZeileMitteY (ZeileMitteY ist schon vergrössert), Pixel-y = (y - ZeileMitteY) * VGFaktor +
    ' ZeileMitteY. Notenkopf-Mitte = ZeileY + Spalte 3 - 1 (Noten: Spalte 3 = NotenPosY + 1),
    ' Zeichen an ZeileY + Spalte 3.

    ' Sortierschlüssel Zeile * 1000 + x je NotenBild-Eintrag
    Private NotenBildSortX(SpeicherVoll + 1) As Integer

    ' Notenmasse in Pixel (NotenMasseVergrössern)
    Private NotenLinienAbstandPixel As Single
    ''' <summary>
    ''' Half the width of a note head in pixels. The head height is derived from it, and the source
    ''' area shrinks both temporarily through QuelleMasseSetzen.
    ''' </summary>
    Private NotenKopfRadiusX As Single
    Private NotenKopfRadiusY As Single
    Private NotenHalsLänge As Single
    Private NotenStrichBreite As Single

    ' Zeichen-Daten (ZeichenDatenBerechnen)
    Private ZeichenStrichBreite As Single = 1
    ''' <summary>
    ''' The five fonts are rebuilt together by ZeichenDatenBerechnen and stay Nothing until its
    ''' first call. Every text drawing in this module expects them to exist.
    ''' </summary>
    Private AkkordSchrift As Font
    Private ZahlSchrift As Font
    Private DynamikSchrift As Font
    Private TaktartSchrift As Font
    Private ZeilenNummerSchrift As Font

    '-----------------------------------------------------------------------------------------
    Public Sub SortierenNotenBild()
        Dim zeile1 As Integer
        Dim neu As Integer
        Dim ende As Boolean

        ' Wie ScanKorrekturen.SortierenBildNotenBild: Sort wird nach Zeile * 1000 + x geordnet,
        ' die Einträge selbst bleiben an ihrem Platz (Parallel-Tabellen gehören zur Eintragsnummer).
        Array.Clear(NotenBildSortX, 0, NotenBildSortX.Length)

        ' Each key puts the row in the thousands and x below them, so row 2 at x 345 becomes 2345
        ' and sorts after every entry of row 1, as long as x stays below 1000.
        For zeile1 = 1 To pNotenBildMax
            NotenBildSortX(zeile1) = NotenBild(zeile1, 1) * 1000 + NotenBild(zeile1, 2)
        Next

        ' Sorts the index array Sort, not NotenBild, by repeated adjacent swaps until a full pass
        ' swaps nothing. Sort is not reset here, so it must already hold each entry number
        ' 1..pNotenBildMax once, and a nearly sorted Sort finishes in few passes.
        Do
            ende = True
            For zeile1 = 2 To pNotenBildMax                  'bubble sort, gleiche Schlüssel bleiben in ihrer Folge
                ' Keys are looked up through Sort, so the comparison follows the current order of
                ' entry numbers. Only a strictly smaller key swaps.
                If NotenBildSortX(Sort(zeile1)) < NotenBildSortX(Sort(zeile1 - 1)) Then
                    neu = Sort(zeile1)
                    Sort(zeile1) = Sort(zeile1 - 1)
                    Sort(zeile1 - 1) = neu
                    ende = False
                End If
            Next
        Loop Until ende = True
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub ZeichenDatenBerechnen(ByVal ZeichenFaktor As Single, ByVal Faktor As Single)
        Dim f As Single

        ' Schriften und Strichbreiten der Zeichen für das Ausgabegerät (Bildschirm: VGFaktor)
        f = ZeichenFaktor * Faktor
        ' All five fonts are created together below, so a non-Nothing AkkordSchrift means the
        ' other four also exist and may be disposed before they are replaced.
        If AkkordSchrift IsNot Nothing Then
            AkkordSchrift.Dispose()
            ZahlSchrift.Dispose()
            DynamikSchrift.Dispose()
            TaktartSchrift.Dispose()
            ZeilenNummerSchrift.Dispose()
        End If
        ' Stroke width grows with the combined factor, for example ZeichenFaktor 1 and Faktor 2
        ' give 2.4.
        ZeichenStrichBreite = 1.2 * f
        AkkordSchrift = New Font("Arial", 11 * f, FontStyle.Bold)
        ZahlSchrift = New Font("Arial", 10 * f, FontStyle.Bold Or FontStyle.Italic)
        DynamikSchrift = New Font("Times New Roman", 13 * f, FontStyle.Bold Or FontStyle.Italic)
        ' Unlike the other fonts, whose sizes are in points, this one is sized in pixels at 2.6
        ' logical line spacings times the factor. TaktartZahlenZeichnen centres each digit one
        ' spacing above or below the middle line, so each digit covers about two staff spaces.
        TaktartSchrift = New Font("Arial", 2.6 * NotenLinienAbstand * f, FontStyle.Bold, GraphicsUnit.Pixel)
        ZeilenNummerSchrift = New Font("Arial", 8 * f, FontStyle.Regular)
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub NotenMasseVergrössern()

        ' Die Grundmasse aus KonstantenNoten (logisch) werden in Pixel umgerechnet. KonstantenNoten
        ' läuft vor jedem Aufruf, deshalb wächst NoteRadiusX nicht bei jedem Zeichnen weiter.
        NotenLinienAbstandPixel = NotenLinienAbstand * VGFaktor
        ' Pixel sizes derive from the logical spacing and NoteRadiusX times VGFaktor. For example,
        ' a spacing of 8 at VGFaktor 1.5 gives 12 pixels.
        NotenKopfRadiusX = NoteRadiusX * VGFaktor
        ' Heads are flatter than wide, for example radius X 6 gives radius Y 4.2.
        NotenKopfRadiusY = 0.7 * NotenKopfRadiusX
        ' The stem spans 3.4 staff spaces in pixels, independent of head size.
        NotenHalsLänge = 3.4 * NotenLinienAbstandPixel
        NotenStrichBreite = 1.2 * VGFaktor
        ' The logical NoteRadiusX is overwritten with the rounded pixel radius, so any code
        ' reading it after this call gets pixels, and CInt rounds halves to the even number.
        NoteRadiusX = CInt(NotenKopfRadiusX)
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub ZeilenPosYBerechnen()
        Dim i As Integer
        Dim y0, dy As Integer

        ' Drei Zeilen ab ObersteZeile zwischen den grünen Hilfslinien (y 80 ... 421): oben
        ' die höchste Hilfslinie (5 Abstände über der Mitte), unten die tiefste (4 darunter).
        y0 = 80 + 5 * NotenLinienAbstand + 6
        ' With NotenLinienAbstand 8, y0 = 80 + 40 + 6 = 126 and dy = (421 - 32 - 126) \ 2 = 131,
        ' so the three visible rows sit at 126, 257 and 388.
        dy = (421 - 4 * NotenLinienAbstand - y0) \ 2
        ' Every row from 0 to ZeilenMax + 3 gets a position relative to ObersteZeile. Rows above
        ' the top one get positions above the visible rows, and rows below get positions further
        ' down the sheet.
        For i = 0 To ZeilenMax + 3
            ZeileY(i) = y0 + (i - ObersteZeile) * dy
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub NoteZeichnen(ByVal NotenWert As Short, ByVal NotenArt As Short, ByVal VerschiebungY As Short)
        ' The screen overload gets a fresh panel Graphics for each note and disposes it. The
        ' printer calls the overload below with its own Graphics.
        Using g As Graphics = BlattGrafikHolen()
            NoteZeichnen(g, NotenWert, NotenArt, VerschiebungY)
        End Using
    End Sub

    ' Auch für den Drucker (SubroutinenDrucken.NoteDrucken)
    Friend Sub NoteZeichnen(ByVal g As Graphics, ByVal NotenWert As Short, ByVal NotenArt As Short, ByVal VerschiebungY As Short)
        Dim px, py, yL, xH As Single
        Dim p As Integer
        Dim la As Single
        Dim hohl As Boolean
        Dim richtung As Short
        Dim fahnen As Integer
        Dim punkt As Boolean

        ' Noten liegen in Spalte 3 eine Einheit unter ihrer Lage (NotenPosY + 1)
        px = xNote * VGFaktor
        ' The stored y is one unit below the head, so 1 is subtracted first. The offset from
        ' ZeileMitteY is then scaled, for example yNote 191, ZeileMitteY 200, VGFaktor 1.5 gives
        ' (190 - 200) * 1.5 + 200 = 185.
        py = (yNote - 1 - ZeileMitteY) * VGFaktor + ZeileMitteY
        ' All sizes below are multiples of the pixel line spacing, so head, stem, flags and ledger
        ' lines scale together.
        la = NotenLinienAbstandPixel

            ' Pen and brush take the current NotenFarbe, so callers set the colour before calling.
            ' NotenQuelleZeichnen relies on this.
            Using stift As New Pen(NotenFarbe, NotenStrichBreite), pinsel As New SolidBrush(NotenFarbe)

                ' Hilfslinien: unter dem System ab c' (Lage 4), über dem System ab a'' (Lage 16)
                If VerschiebungY >= 1 And VerschiebungY <= 4 Then
                    For p = 4 To VerschiebungY Step -2
                        yL = ZeileMitteY + (10 - p) * la / 2
                        ' Ledger lines are 3.2 head radii wide, centred on the note's x.
                        g.DrawLine(stift, px - 1.6F * NotenKopfRadiusX, yL, px + 1.6F * NotenKopfRadiusX, yL)
                    Next
                End If
                ' Above the staff, lage 16 is the first ledger line. Positions higher than 20 are
                ' capped, so at most three lines (16, 18, 20) appear.
                If VerschiebungY >= 16 Then
                    For p = 16 To System.Math.Min(CInt(VerschiebungY), 20) Step 2
                        yL = ZeileMitteY + (10 - p) * la / 2
                        g.DrawLine(stift, px - 1.6F * NotenKopfRadiusX, yL, px + 1.6F * NotenKopfRadiusX, yL)
                    Next
                End If

                ' Notenkopf: leer bei halben und ganzen Noten
                Select Case NotenWert
                    ' Note values count thirty-seconds of a whole note: 32 whole, 16 half, 24
                    ' dotted half, 8 quarter, 4 eighth, 2 sixteenth. Only the half, dotted half
                    ' and whole get hollow heads.
                    Case 16, 24, 32
                        hohl = True
                    Case Else
                        hohl = False
                End Select
                ' The head is drawn around the origin after moving to its centre and turning it 20
                ' degrees, which tilts the ellipse.
                g.TranslateTransform(px, py)
                g.RotateTransform(-20)
                If hohl Then
                    Using kopfStift As New Pen(NotenFarbe, 1.8F * VGFaktor)
                        ' The hollow head uses a thicker outline inset by half a pixel, so its
                        ' outer edge stays close to the size of a filled head.
                        g.DrawEllipse(kopfStift, -NotenKopfRadiusX + 0.5F, -NotenKopfRadiusY + 0.5F, 2 * NotenKopfRadiusX - 1, 2 * NotenKopfRadiusY - 1)
                    End Using
                Else
                    g.FillEllipse(pinsel, -NotenKopfRadiusX, -NotenKopfRadiusY, 2 * NotenKopfRadiusX, 2 * NotenKopfRadiusY)
                End If
                ' ResetTransform sets the transform back to identity, so stems, flags and dots
                ' below are drawn in plain pixel coordinates again.
                g.ResetTransform()

                ' Hals (nicht bei der ganzen Note): 1 = nach oben rechts, 2 = nach unten links
                richtung = System.Math.Abs(NotenArt)
                ' Only the whole note (32) has no stem, so xH is set for every value that later
                ' draws flags or dots.
                If NotenWert < 32 Then
                    If richtung = 2 Then
                        ' A down stem sits just inside the left edge of the head and runs from
                        ' slightly below its centre down by NotenHalsLänge.
                        xH = px - NotenKopfRadiusX + 0.6F
                        g.DrawLine(stift, xH, py + 0.2F * la, xH, py + NotenHalsLänge)
                    Else
                        ' An up stem sits just inside the right edge and runs upward from slightly
                        ' above the head centre.
                        xH = px + NotenKopfRadiusX - 0.6F
                        g.DrawLine(stift, xH, py - 0.2F * la, xH, py - NotenHalsLänge)
                    End If
                End If

                ' Fähnchen: Achtel eines, Sechzehntel zwei
                fahnen = 0
                Select Case NotenWert
                    Case 4, 6
                        fahnen = 1
                    Case 2, 3
                        fahnen = 2
                End Select
                If fahnen > 0 Then
                    Using fahnenStift As New Pen(NotenFarbe, 1.6F * VGFaktor)
                        ' Each further flag starts 0.8 spaces closer to the head, so two sixteenth
                        ' flags stack along the stem.
                        For p = 0 To fahnen - 1
                            If richtung = 2 Then
                                ' Down-stem flags start at the stem's lower end and curve up and
                                ' to the right.
                                yL = py + NotenHalsLänge - p * 0.8F * la
                                g.DrawBezier(fahnenStift, xH, yL, xH + 0.3F * la, yL - 0.8F * la, xH + 1.2F * la, yL - 1.1F * la, xH + 0.8F * la, yL - 2.3F * la)
                            Else
                                ' Up-stem flags are the vertical mirror: they start at the top and
                                ' curve down and to the right.
                                yL = py - NotenHalsLänge + p * 0.8F * la
                                g.DrawBezier(fahnenStift, xH, yL, xH + 0.3F * la, yL + 0.8F * la, xH + 1.2F * la, yL + 1.1F * la, xH + 0.8F * la, yL + 2.3F * la)
                            End If
                        Next
                    End Using
                End If

                ' Punkt bei punktierten Noten, auf einer Linie einen halben Abstand höher
                Select Case NotenWert
                    ' The dotted values are the plain ones times 1.5: 24 = 16 + 8, 12 = 8 + 4, 6 =
                    ' 4 + 2 and 3 = 2 + 1. The variable punkt starts False on each call, so it
                    ' needs no reset for other values.
                    Case 24, 12, 6, 3
                        punkt = True
                End Select
                If punkt Then
                    yL = py
                    ' Even positions are lines, for example lage 10 is the middle line. The dot
                    ' then moves up half a space into the space above, so it does not sit on the
                    ' line.
                    If VerschiebungY Mod 2 = 0 Then yL = py - la / 2
                    ' The dot is 0.36 spaces wide and placed 0.35 spaces right of the head's edge,
                    ' vertically centred on yL.
                    g.FillEllipse(pinsel, px + NotenKopfRadiusX + 0.35F * la, yL - 0.18F * la, 0.36F * la, 0.36F * la)
                End If

            End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub ZeichenZeichnen(ByVal ZeichenWert As Short, ByVal SchlüsselBild As Short, ByVal TextNummer As Short)
        ' As with notes, the screen overload creates and disposes its own Graphics. The printer
        ' uses the overload below.
        Using g As Graphics = BlattGrafikHolen()
            ZeichenZeichnen(g, ZeichenWert, SchlüsselBild, TextNummer)
        End Using
    End Sub

    ' Auch für den Drucker (SubroutinenDrucken.ZeichenDrucken)
    Friend Sub ZeichenZeichnen(ByVal g As Graphics, ByVal ZeichenWert As Short, ByVal SchlüsselBild As Short, ByVal TextNummer As Short)
        Dim px, py, la As Single
        Dim text As String

        px = xZeichen * VGFaktor
        ' Signs use the same scaling about ZeileMitteY as notes but without the one-unit shift,
        ' because a sign's stored y is already its centre.
        py = (yZeichen - ZeileMitteY) * VGFaktor + ZeileMitteY
        la = NotenLinienAbstandPixel

            ' ZeichenFarbe is read here, so callers such as QuellZeichenZeichnen set it
            ' beforehand.
            Using stift As New Pen(ZeichenFarbe, ZeichenStrichBreite), pinsel As New SolidBrush(ZeichenFarbe)

                ' A value matching none of the cases draws nothing, with no message.
                Select Case ZeichenWert

                    Case 1                      ' Kreuz, an der Notenlage
                        KreuzZeichnen(g, pinsel, px, py, la)
                    Case -1                     ' b
                        BeZeichnen(g, pinsel, px, py, la)
                    Case -2                     ' Auflösungszeichen
                        AuflösungZeichnen(g, pinsel, px, py, la)

                    ' Rests reuse the note value codes, so 8 here is a quarter rest just as 8 is a
                    ' quarter note.
                    Case 2, 3, 4, 6, 8, 12, 16, 24, 32     ' Pausen, auf der Mittellinie
                        PauseZeichnen(g, stift, pinsel, ZeichenWert, px, py, la)

                    Case 103                    ' Taktstrich
                        ' The bar line spans two spaces above and below the middle line, which is
                        ' exactly the five-line staff.
                        g.DrawLine(stift, px, py - 2 * la, px, py + 2 * la)

                    Case 104                    ' Wiederholung Anfang  ||:
                        ' The thick line is 0.4 spaces wide. The thin line and the dots lie to its
                        ' right for a repeat start.
                        Using dick As New Pen(ZeichenFarbe, 0.4F * la)
                            g.DrawLine(dick, px, py - 2 * la, px, py + 2 * la)
                        End Using
                        g.DrawLine(stift, px + 0.5F * la, py - 2 * la, px + 0.5F * la, py + 2 * la)
                        ' The dots' boxes start at -0.7 and +0.3 spaces with a diameter of 0.4, so
                        ' their centres are half a space above and below the middle line, in the
                        ' two inner spaces.
                        g.FillEllipse(pinsel, px + 0.75F * la, py - 0.7F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px + 0.75F * la, py + 0.3F * la, 0.4F * la, 0.4F * la)

                    Case 105                    ' Wiederholung Ende  :||
                        Using dick As New Pen(ZeichenFarbe, 0.4F * la)
                            g.DrawLine(dick, px, py - 2 * la, px, py + 2 * la)
                        End Using
                        g.DrawLine(stift, px - 0.5F * la, py - 2 * la, px - 0.5F * la, py + 2 * la)
                        ' Mirror of the repeat start: the thin line and dots lie left of the thick
                        ' line.
                        g.FillEllipse(pinsel, px - 1.15F * la, py - 0.7F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px - 1.15F * la, py + 0.3F * la, 0.4F * la, 0.4F * la)

                    Case 51                     ' Triole
                        TextMittigZeichnen(g, "3", ZahlSchrift, pinsel, px, py)
                    Case 56                     ' Oktave (8)
                        TextMittigZeichnen(g, "8", ZahlSchrift, pinsel, px, py)

                    ' Two blocks of chord codes. AkkordName turns them into a letter, or a letter
                    ' with a raising or lowering suffix.
                    Case 65 To 72, 75 To 82     ' Akkorde
                        ' SchlüsselBild is passed as the key, so its sign decides whether a
                        ' shifted chord is spelled with "es" or "is".
                        TextMittigZeichnen(g, AkkordName(ZeichenWert, SchlüsselBild), AkkordSchrift, pinsel, px, py)
                    Case 109                    ' Moll
                        TextMittigZeichnen(g, "m", AkkordSchrift, pinsel, px, py)

                    Case 101                    ' Bogen oben
                        ' An arc from 200 to 340 degrees is the upper part of the ellipse, so the
                        ' slur opens downward.
                        g.DrawArc(stift, px - la, py - 0.3F * la, 2 * la, 1.2F * la, 200, 140)
                    Case 102                    ' Bogen unten
                        ' The angles 20 to 160 take the lower part, so this slur opens upward and
                        ' sits 0.6 spaces higher.
                        g.DrawArc(stift, px - la, py - 0.9F * la, 2 * la, 1.2F * la, 20, 140)

                    Case 106                    ' Begleitung: Akkord zusammen
                        g.FillEllipse(pinsel, px - 0.2F * la, py - 0.9F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px - 0.2F * la, py - 0.2F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px - 0.2F * la, py + 0.5F * la, 0.4F * la, 0.4F * la)
                    Case 107                    ' Begleitung: Akkord gebrochen
                        g.FillEllipse(pinsel, px - 0.9F * la, py + 0.5F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px - 0.2F * la, py - 0.2F * la, 0.4F * la, 0.4F * la)
                        g.FillEllipse(pinsel, px + 0.5F * la, py - 0.9F * la, 0.4F * la, 0.4F * la)

                    ' The part number is the value minus 110, for example 113 gives "3", boxed in
                    ' a 1.4 by 1.6 space rectangle.
                    Case 111 To 114             ' Teil 1 ... 4
                        text = CStr(ZeichenWert - 110)
                        g.DrawRectangle(stift, px - 0.7F * la, py - 0.8F * la, 1.4F * la, 1.6F * la)
                        TextMittigZeichnen(g, text, AkkordSchrift, pinsel, px, py)

                    Case 116                    ' Lautstärke
                        TextMittigZeichnen(g, "p", DynamikSchrift, pinsel, px, py)
                    Case 117
                        TextMittigZeichnen(g, "mf", DynamikSchrift, pinsel, px, py)
                    Case 118
                        TextMittigZeichnen(g, "f", DynamikSchrift, pinsel, px, py)

                    Case 119                    ' Fermate
                        ' A half circle from 180 to 360 degrees is the upper half. The dot sits
                        ' just below its centre.
                        g.DrawArc(stift, px - la, py - 0.5F * la, 2 * la, 2 * la, 180, 180)
                        g.FillEllipse(pinsel, px - 0.2F * la, py + 0.1F * la, 0.4F * la, 0.4F * la)

                    Case 120                    ' Text aus den Noten-Texten (ListBox2)
                        ' TextNummer counts from 1 into ListBox2. Values below 1 show the
                        ' placeholder word, and numbers beyond the list draw nothing.
                        If TextNummer < 1 Then
                            ' in der Quelle
                            TextMittigZeichnen(g, "Text", ZahlSchrift, pinsel, px, py)
                            text = ""
                        ElseIf TextNummer <= frmZither.ListBox2.Items.Count Then
                            text = CStr(frmZither.ListBox2.Items.Item(TextNummer - 1))
                        Else
                            text = ""
                        End If
                        If text <> "" Then
                            ' The text keeps the list box's font family and style, scaled by
                            ' VGFaktor. It starts at px, left-aligned, and is centred vertically
                            ' on py.
                            Using schrift As New Font(frmZither.ListBox2.Font.FontFamily, frmZither.ListBox2.Font.Size * VGFaktor, frmZither.ListBox2.Font.Style)
                                g.DrawString(text, schrift, pinsel, px, py - schrift.GetHeight(g) / 2)
                            End Using
                        End If

                    ' The bracket is a 1.4-space vertical stroke with a 1.6-space line to the
                    ' right at its top. The label sits just inside the corner.
                    Case 121, 122               ' Schluss 1 / Sprungziel 2 (Klammer)
                        If ZeichenWert = 121 Then text = "1." Else text = "2."
                        g.DrawLine(stift, px, py - 0.6F * la, px, py + 0.8F * la)
                        g.DrawLine(stift, px, py - 0.6F * la, px + 1.6F * la, py - 0.6F * la)
                        g.DrawString(text, ZahlSchrift, pinsel, px + 0.2F * la, py - 0.5F * la)

                End Select

            End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub VorzeichenLogik()
        Dim i, k As Integer
        Dim eintrag As Integer
        Dim zeile As Short
        Dim zeileAlt As Integer
        Dim lage, stimme, wert As Integer
        Dim versatz As Integer
        ' Gültige Versetzung je Stimme (0 = beide) und Lage
        Dim Versetzung(2, NotenPosMax + 7) As Integer

        ' Spalte 8 = klingender Ton, Spalte 12 = Schreibweise (-1 = b-Name)
        MidiNrKorrFüllen()
        ' Column 12 is cleared for every entry first, so entries without an accidental end with 0.
        For i = 1 To pNotenBildMax
            NotenBild(i, 12) = 0
        Next

        ' Starting at -1 makes the first valid entry count as a new row, which loads its key and
        ' resets the offsets.
        zeileAlt = -1
        For i = 1 To pNotenBildMax
            ' Entries are visited in Sort order (row, then x), so an accidental always comes
            ' before the notes to its right in the same measure.
            eintrag = Sort(i)
            ' Entries with a row below 1 are skipped and keep whatever column 8 they had.
            If NotenBild(eintrag, 1) < 1 Then Continue For

            ' Neue Zeile: Vorzeichen der Tonart dieser Zeile, Versetzungen zurück
            If NotenBild(eintrag, 1) <> zeileAlt Then
                zeileAlt = NotenBild(eintrag, 1)
                zeile = CShort(zeileAlt)
                ' VorzeichenFüllen runs before the reset because the reset copies the array
                ' Vorzeichen into every voice. Each row therefore starts from its own key.
                VorzeichenFüllen(zeile)
                VersetzungZurücksetzen(Versetzung)
            End If

            ' Column 4 holds the value code and column 7 the lage. Column 5 = 0 below marks a sign
            ' rather than a note.
            wert = NotenBild(eintrag, 4)
            lage = NotenBild(eintrag, 7)

            If NotenBild(eintrag, 5) = 0 Then
                Select Case wert
                    Case -2, -1, 1
                        ' Vorzeichen gilt bis zum nächsten Taktstrich für seine Stimme (0 = beide)
                        If lage >= 0 And lage <= NotenPosMax + 7 Then
                            ' A natural stores offset 0, a sharp +1 and a flat -1. For example, a
                            ' flat at lage 9 for voice 1 sets Versetzung(1, 9) = -1.
                            If wert = -2 Then versatz = 0 Else versatz = wert
                            stimme = NotenBildZeichenStimme(eintrag)
                            ' A sign without a voice sets all three rows, including row 0, which
                            ' notes without a valid voice read.
                            If stimme = 0 Then
                                For k = 0 To 2
                                    Versetzung(k, lage) = versatz
                                Next
                            ElseIf stimme = 1 Or stimme = 2 Then
                                Versetzung(stimme, lage) = versatz
                            End If
                        End If
                    ' A bar line or either repeat sign ends the measure, so the offsets fall back
                    ' to the key signature.
                    Case 103, 104, 105
                        VersetzungZurücksetzen(Versetzung)
                End Select
            Else
                ' Note
                stimme = NotenBild(eintrag, 9)
                ' Voice numbers outside 0..2 are treated as 0, so they read the row that only
                ' voice-less signs and the key fill.
                If stimme < 0 Or stimme > 2 Then stimme = 0
                versatz = 0
                If lage >= 0 And lage <= NotenPosMax + 7 Then versatz = Versetzung(stimme, lage)
                ' The sounding pitch is the written pitch in column 6 plus the offset, for example
                ' 67 with a sharp in force gives 68.
                NotenBild(eintrag, 8) = NotenBild(eintrag, 6) + versatz
                ' Column 12 records only the direction of the offset, -1 or +1, and stays 0 when
                ' none applies.
                If versatz < 0 Then
                    NotenBild(eintrag, 12) = -1
                ElseIf versatz > 0 Then
                    NotenBild(eintrag, 12) = 1
                End If
            End If
        Next
    End Sub

    ' Versetzungen aller Stimmen auf die Vorzeichen der Tonart (Vorzeichen, VorzeichenFüllen)
    Private Sub VersetzungZurücksetzen(ByVal Versetzung(,) As Integer)
        Dim k, l As Integer

        ' The array is a reference, so clearing and filling it changes the caller's Versetzung in
        ' place.
        Array.Clear(Versetzung, 0, Versetzung.Length)
        For k = 0 To 2
            ' Copying starts at lage 1 and stops at the shorter of the two arrays, so lage 0 and
            ' any lage beyond Vorzeichen stay 0.
            For l = 1 To System.Math.Min(Vorzeichen.Length - 1, Versetzung.GetUpperBound(1))
                Versetzung(k, l) = Vorzeichen(l)
            Next
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub VorzeichenSetzen()
        Dim zeile, zeile1 As Integer
        Dim i, lage As Integer
        Dim x, y, la As Single
        ' Lagen der Vorzeichen: Kreuze f'' c'' g'' d'', b-Vorzeichen b' es'' as' des''
        Dim KreuzLage() As Integer = {14, 11, 15, 12}
        Dim BeLage() As Integer = {10, 13, 9, 12}

        la = NotenLinienAbstandPixel
        ' At most three rows are visible from ObersteZeile, clamped so the loop never goes past
        ' ZeilenMax.
        zeile1 = ObersteZeile + 2
        If zeile1 > ZeilenMax Then zeile1 = ZeilenMax

        Using g As Graphics = BlattGrafikHolen()
            Using pinsel As New SolidBrush(Color.Black), stift As New Pen(Color.Black, 1.4F * VGFaktor)
                For zeile = ObersteZeile To zeile1
                    ' Here the whole row y is multiplied by VGFaktor, so the symbols are placed in
                    ' the same scaled coordinates as the clef.
                    y = ZeileY(zeile) * VGFaktor
                    ' Violinschlüssel
                    SchlüsselZeichnen(g, stift, pinsel, (NotenBlattLinkerRand + 11) * VGFaktor, y + la, la)
                    ' Vorzeichen der Tonart
                    For i = 1 To System.Math.Min(System.Math.Abs(CInt(Tonart(zeile))), 4)
                        ' Key signs step 7 logical units apart, starting 26 units right of the
                        ' margin.
                        x = (NotenBlattLinkerRand + 26 + (i - 1) * 7) * VGFaktor
                        ' The sign of the key decides sharps or flats. For example, key -3 draws
                        ' flats at lage 10, 13 and 9, which is 0, 1.5 spaces above and half a
                        ' space below the middle line.
                        If Tonart(zeile) > 0 Then
                            lage = KreuzLage(i - 1)
                            KreuzZeichnen(g, pinsel, x, y + (10 - lage) * la / 2, la)
                        Else
                            lage = BeLage(i - 1)
                            BeZeichnen(g, pinsel, x, y + (10 - lage) * la / 2, la)
                        End If
                    Next
                Next
            End Using
        End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TonartTextSchreiben()
        Dim name As String = ""

        ' Tonart der ersten Zeile als Text, z.B. "G" oder "Es" (Speichern unter, Zitherblatt-Titel)
        Select Case Tonart(1)
            ' Positive keys count sharps and negative ones count flats. Any value outside -4..4
            ' leaves the name empty, so TonartText ends up empty.
            Case 4 : name = "e"
            Case 3 : name = "a"
            Case 2 : name = "d"
            Case 1 : name = "g"
            Case 0 : name = "c"
            Case -1 : name = "f"
            Case -2 : name = "b"
            Case -3 : name = "es"
            Case -4 : name = "as"
        End Select
        ' Übersetzt wie die Notennamen: mehrbuchstabige Namen sowie "b" und "h"
        If Len(name) > 1 Or name = "b" Or name = "h" Then
            ' Only names longer than one letter, "b" or "h" go through translation, so single
            ' letters such as "g" stay as they are.
            name = frmZitherSprache.UebersetzenWort(name)
        End If
        ' The first letter is capitalised, for example "es" becomes "Es".
        If name <> "" Then name = UCase(Left(name, 1)) & Mid(name, 2)
        TonartText = name
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TaktartSetzen()
        Dim zeile, zeile1 As Integer
        Dim x As Single

        zeile1 = ObersteZeile + 2
        If zeile1 > ZeilenMax Then zeile1 = ZeilenMax

        ' Taktart vor dem Notenanfang jeder sichtbaren Zeile (11 = offen: keine Angabe)
        x = NotenBlattLinkerRand + NotenAnfangX - 22
        ' One Graphics and one brush serve all visible rows.
        Using g As Graphics = BlattGrafikHolen()
            Using pinsel As New SolidBrush(Color.Black)
                For zeile = ObersteZeile To zeile1
                    ' The value 11 marks an open time signature and draws nothing, as do smaller
                    ' values. For example, 34 draws 3 above and 4 below the middle line.
                    If Taktart(zeile) > 11 Then
                        TaktartZahlenZeichnen(g, pinsel, Taktart(zeile), x * VGFaktor, ZeileY(zeile) * VGFaktor)
                    End If
                Next
            End Using
        End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TaktartTextSchreiben()

        ' Taktart der ersten Zeile als Text, z.B. 34 -> "3/4", 11 -> "1/1"
        TaktartText = CStr(Taktart(1) \ 10) & "/" & CStr(Taktart(1) Mod 10)
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub ZeilenNummerierung()
        Dim zeile, zeile1 As Integer
        Dim y As Single

        ' As in the other row drawers, the last row is clamped to ZeilenMax.
        zeile1 = ObersteZeile + 2
        If zeile1 > ZeilenMax Then zeile1 = ZeilenMax

        ' Zeilennummer links vor dem Notensystem
        Using g As Graphics = BlattGrafikHolen()
            Using pinsel As New SolidBrush(Color.Gray)
                For zeile = ObersteZeile To zeile1
                    ' The number is centred vertically on the row's middle line by subtracting
                    ' half the font height.
                    y = ZeileY(zeile) * VGFaktor - ZeilenNummerSchrift.GetHeight(g) / 2
                    ' The x of 2 units keeps the number at the far left, before the staff.
                    g.DrawString(CStr(zeile), ZeilenNummerSchrift, pinsel, 2 * VGFaktor, y)
                Next
            End Using
        End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub NotenZählen()
        Dim i As Integer

        ' Anzahl Noten (nicht Zeichen, nicht Pausen) je Stimme
        AnzahlNotenStimme1 = 0
        ' Both counters are reset, so each call recounts from scratch.
        AnzahlNotenStimme2 = 0
        For i = 1 To pNotenBildMax
            ' Only note entries (column 5 not 0) in a real row count.
            If NotenBild(i, 1) > 0 And NotenBild(i, 5) <> 0 Then
                ' Only values 2..32 count as notes. Other codes, even when marked as notes, are
                ' ignored.
                If NotenBild(i, 4) >= 2 And NotenBild(i, 4) <= 32 Then
                    ' A note whose voice is neither 1 nor 2 is counted in neither total.
                    If NotenBild(i, 9) = 1 Then AnzahlNotenStimme1 = AnzahlNotenStimme1 + 1
                    If NotenBild(i, 9) = 2 Then AnzahlNotenStimme2 = AnzahlNotenStimme2 + 1
                End If
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TaktartUntersuch()
        Dim i, zeile1 As Integer

        ' Offene Taktart (1/1 = 11) in einer der belegten Zeilen
        zeile1 = ZeilenZahl
        ' At least row 1 is checked, even when ZeilenZahl is 0.
        If zeile1 < 1 Then zeile1 = 1
        ' The flag is reset first, so it reflects only the current rows.
        TaktartOffen = False
        For i = 1 To zeile1
            If Taktart(i) = 11 Then TaktartOffen = True
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TakteNummerieren()
        Dim i, k, eintrag As Integer
        Dim nummer As Integer
        Dim zeileAlt As Integer
        Dim taktLänge As Integer
        Dim summe1, summe2 As Integer
        Dim weitereNote As Boolean

        ' Alte Nummern bleiben (z.B. nach dem Einlesen)
        If TaktNummernAlt Then Exit Sub

        ' Old numbers are cleared before the display mode is checked, so mode 0 leaves no numbers
        ' at all.
        Array.Clear(NotenBildTaktNummer, 0, NotenBildTaktNummer.Length)
        If TaktNummerAnzeige = 0 Then Exit Sub

        ' Auftakt: erster Takt kürzer als die Taktart (nur "ohne Auftakt" zählt ihn nicht)
        nummer = 1
        ' Only mode 1 checks for a pickup measure. In the other modes the first measure is always
        ' numbered 1.
        If TaktNummerAnzeige = 1 Then
            summe1 = 0
            summe2 = 0
            taktLänge = 0
            ' This scans the entries before the first bar line and adds up the note and rest
            ' values of each voice.
            For i = 1 To pNotenBildMax
                eintrag = Sort(i)
                If NotenBild(eintrag, 1) < 1 Then Continue For
                ' The full measure length comes from the first row with a set time signature, in
                ' thirty-seconds: 3/4 gives 3 * 32 \ 4 = 24 and 6/8 gives 24.
                If taktLänge = 0 And Taktart(NotenBild(eintrag, 1)) > 11 Then
                    taktLänge = (Taktart(NotenBild(eintrag, 1)) \ 10) * 32 \ (Taktart(NotenBild(eintrag, 1)) Mod 10)
                End If
                ' The first bar line ends the first measure.
                If NotenBild(eintrag, 5) = 0 And NotenBild(eintrag, 4) = 103 Then Exit For
                If NotenBild(eintrag, 4) >= 2 And NotenBild(eintrag, 4) <= 32 Then
                    TaktSummeAddieren(eintrag, summe1, summe2)
                End If
            Next
            ' The longer voice decides the measure's length.
            If summe2 > summe1 Then summe1 = summe2
            ' A short first measure becomes measure 0, so the next bar line raises it to 1. For
            ' example, in 3/4 a lone quarter note gives 8 < 24.
            If summe1 > 0 And summe1 < taktLänge Then nummer = 0
        End If

        ' Starting at 0 means the first note of row 1 counts as a row start.
        zeileAlt = 0
        For i = 1 To pNotenBildMax
            eintrag = Sort(i)
            If NotenBild(eintrag, 1) < 1 Then Continue For

            If NotenBild(eintrag, 5) <> 0 Then
                ' erste Note einer Zeile: laufende Taktnummer für den Zeilenanfang
                If NotenBild(eintrag, 1) <> zeileAlt Then
                    zeileAlt = NotenBild(eintrag, 1)
                    ' Column 4 = 2 marks a row start and column 5 holds the current measure number
                    ' shown there.
                    NotenBildTaktNummer(eintrag, 4) = 2
                    NotenBildTaktNummer(eintrag, 5) = nummer
                End If
            ElseIf NotenBild(eintrag, 4) = 103 Then
                ' Mode 3 takes the measure number stored in column 10 of the bar line, if there is
                ' one, plus 1. Otherwise counting continues by one.
                If TaktNummerAnzeige = 3 And NotenBild(eintrag, 10) > 0 Then
                    nummer = NotenBild(eintrag, 10) + 1        ' XML-Taktnummer des endenden Taktes
                Else
                    nummer = nummer + 1
                End If
                ' Nummer nur, wenn danach noch eine Note oder Pause folgt
                weitereNote = False
                ' The rest of the Sort order is searched for the next note or rest, looking across
                ' rows.
                For k = i + 1 To pNotenBildMax
                    If NotenBild(Sort(k), 1) > 0 And (NotenBild(Sort(k), 5) <> 0 Or (NotenBild(Sort(k), 4) >= 2 And NotenBild(Sort(k), 4) <= 32)) Then
                        weitereNote = True
                        ' Taktstrich am Zeilenende: Nummer am Anfang der nächsten Zeile
                        If NotenBild(Sort(k), 1) <> NotenBild(eintrag, 1) Then NotenBildTaktNummer(eintrag, 4) = 1
                        Exit For
                    End If
                Next
                ' Column 3 holds the number of the measure that starts after this bar line.
                If weitereNote Then NotenBildTaktNummer(eintrag, 3) = nummer
            End If
        Next
    End Sub

    ' Wert eines Eintrags (Note oder Pause) zu den Taktsummen der Stimmen; eine Pause ohne Stimme
    ' zählt in beiden
    Private Sub TaktSummeAddieren(ByVal eintrag As Integer, ByRef summe1 As Integer, ByRef summe2 As Integer)
        ' Notes count only for voice 1 or 2. A note without a valid voice adds to neither total.
        If NotenBild(eintrag, 5) <> 0 Then
            If NotenBild(eintrag, 9) = 1 Then summe1 = summe1 + NotenBild(eintrag, 4)
            If NotenBild(eintrag, 9) = 2 Then summe2 = summe2 + NotenBild(eintrag, 4)
        Else
            ' A rest of voice 1 adds only to the first total and a rest of voice 2 only to the
            ' second.
            If NotenBild(eintrag, 9) <> 2 Then summe1 = summe1 + NotenBild(eintrag, 4)
            If NotenBild(eintrag, 9) <> 1 Then summe2 = summe2 + NotenBild(eintrag, 4)
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Einstellungen -> Notenblatt-Kontrolle: die Noten und Pausen jedes Taktes, dessen Summe
    ' (wie in TakteNummerieren: die längere der beiden Stimmen) die Taktart seiner Zeile nicht
    ' füllt, bekommen die Fehlerfarbe. Ausgenommen sind offene 1/1-Zeilen und der erste Takt
    ' (Auftakt). Aus: keine Marken.
    Public Sub TakteKontrollieren()
        Dim i, k, eintrag, anfang, zeile As Integer
        Dim summe1, summe2 As Integer
        Dim ersterTakt As Boolean

        ' Only this check's own mark is removed, so errors set by other checks stay.
        For i = 1 To pNotenBildMax
            If NotenBildFehler(i) = "TaktNichtVoll" Then NotenBildFehler(i) = ""
        Next
        ' The clearing runs before this exit, so switching the check off removes earlier marks.
        If Not NotenBlattKontrolleAktiv Then Exit Sub

        anfang = 1
        ersterTakt = True
        ' The extra pass with i = pNotenBildMax + 1 sets eintrag to 0, which closes the last
        ' measure as if a bar line followed.
        For i = 1 To pNotenBildMax + 1
            eintrag = 0
            If i <= pNotenBildMax Then eintrag = Sort(i)
            ' AndAlso skips the NotenBild lookup when eintrag is 0 at the extra pass.
            If eintrag > 0 AndAlso NotenBild(eintrag, 1) < 1 Then Continue For
            If eintrag = 0 OrElse (NotenBild(eintrag, 5) = 0 And NotenBild(eintrag, 4) = 103) Then
                ' Taktende (Taktstrich oder Ende des Stücks)
                If summe2 > summe1 Then summe1 = summe2
                ' Empty measures, the first measure and open 1/1 rows are never marked. The row is
                ' the one of the measure's first counted entry.
                If summe1 > 0 And Not ersterTakt And Taktart(zeile) <> 11 Then
                    ' For example, 4/4 needs 4 * 32 \ 4 = 32, so a measure adding up to 24 marks
                    ' its notes and rests.
                    If summe1 < (Taktart(zeile) \ 10) * 32 \ (Taktart(zeile) Mod 10) Then
                        ' Everything from the measure's first position to just before the bar line
                        ' is checked, but only values 2..32 without another error get the mark.
                        For k = anfang To i - 1
                            If NotenBild(Sort(k), 1) > 0 And NotenBild(Sort(k), 4) >= 2 And NotenBild(Sort(k), 4) <= 32 And NotenBildFehler(Sort(k)) = "" Then NotenBildFehler(Sort(k)) = "TaktNichtVoll"
                        Next
                    End If
                End If
                ' Every bar line ends the first measure, even if that measure was empty.
                ersterTakt = False
                anfang = i + 1
                summe1 = 0
                summe2 = 0
            ElseIf NotenBild(eintrag, 4) >= 2 And NotenBild(eintrag, 4) <= 32 Then
                ' The row is taken when both totals are still 0, which is at the first note or
                ' rest after a bar line.
                If summe1 = 0 And summe2 = 0 Then zeile = NotenBild(eintrag, 1)
                TaktSummeAddieren(eintrag, summe1, summe2)
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Lage der Quellen unten im Notenblatt (für Zeichnen und Maus): logische x-Mitte je Platz,
    ' y-Mitte = ZeichenQuelleY1 (KonstantenNotenBlatt)
    Public Function NotenQuellePosX(ByVal Platz As Integer) As Integer
        ' Plätze 1-9 = 1. Stimme, 10-12 = Lücke, 13-21 = 2. Stimme, links unten
        Return 6 + Platz * 10
    End Function

    ''' <summary>
    ''' The place number picks one of three bands, each with its own start and spacing.
    ''' </summary>
    Public Function ZeichenQuellePosX(ByVal Platz As Integer) As Integer
        ' Plätze 1-8 über "Zeichen", 9-14 über "Takt", 15-22 über "Akkorde", 23 dahinter;
        ' 24-33 links unten (nur Zeichen-Quelle, an Stelle der Noten); ab 34 über "Teil-Nummer".
        ' Die Noten-Quelle zeigt nur die Plätze 1-22.
        If Platz <= 23 Then
            ' Places 1 to 23 sit 15 units apart, for example place 1 at 229 and place 23 at 559.
            Return 214 + 15 * Platz
        ElseIf Platz <= 33 Then
            ' Places 24 to 33 start at 15 and sit 20 units apart, up to 195 at place 33.
            Return 15 + (Platz - 24) * 20
        Else
            ' From place 34 the band starts at 646, 20 units apart.
            Return 646 + (Platz - 34) * 20
        End If
    End Function

    ''' <summary>
    ''' All source items share one middle line, ZeichenQuelleY1.
    ''' </summary>
    Public Function QuellePosY() As Integer
        ' Mitte der Quellen-Zeile
        Return ZeichenQuelleY1
    End Function

    '-----------------------------------------------------------------------------------------
    Public Sub NotenQuelleZeichnen()
        Dim i As Integer

        ' Noten-Quelle: Noten beider Stimmen links, dahinter die Zeichen 1-22 (Zeichen, Takt,
        ' Akkorde), etwas kleiner als im Blatt
        QuelleMasseSetzen(True)
        ' With ZeileMitteY at 0, the scaling in NoteZeichnen and ZeichenZeichnen reduces to plain
        ' multiplication of the logical coordinates.
        ZeileMitteY = 0
        ' Places 1 to 21 are checked, but empty places (value 0 or less) draw nothing.
        For i = 1 To 21
            If NotenQuelleWert(i) > 0 Then
                xNote = NotenQuellePosX(i)
                ' Places 1 to 10 are drawn in the first voice's colour one spacing below the
                ' middle. The rest are drawn in the second colour one spacing above. The added 1
                ' offsets the 1 that NoteZeichnen subtracts.
                If i < 11 Then
                    NotenFarbe = QuellFarbeAuf
                    yNote = QuellePosY() + NotenLinienAbstand + 1
                Else
                    NotenFarbe = QuellFarbeAb
                    yNote = QuellePosY() - NotenLinienAbstand + 1
                End If
                ' VerschiebungY 10 is the middle line, so no ledger lines are drawn and a dot
                ' moves up half a space as on any line.
                NoteZeichnen(NotenQuelleWert(i), NotenQuelleRichtung(i), 10)
            End If
        Next
        ' Only places 1 to 22 are drawn here. Higher places belong to the sign source area.
        For i = 1 To 22
            QuellZeichenZeichnen(i)
        Next
        ' Every call with True must be paired with False, otherwise the sheet keeps the reduced
        ' sizes.
        QuelleMasseSetzen(False)
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub ZeichenQuelleZeichnen()
        Dim i As Integer

        ' Zeichen-Quelle: alle belegten Plätze von ZeichenQuelleWert
        QuelleMasseSetzen(True)
        ' Like the note source, this works with ZeileMitteY 0, so coordinates scale directly.
        ZeileMitteY = 0
        For i = 1 To ZeichenQuelleWert.Length - 1
            QuellZeichenZeichnen(i)
        Next
        QuelleMasseSetzen(False)
    End Sub

    Private Sub QuellZeichenZeichnen(ByVal Platz As Integer)
        ' Empty places are skipped, so gaps in ZeichenQuelleWert leave blank spots.
        If ZeichenQuelleWert(Platz) = 0 Then Exit Sub
        ZeichenFarbe = Color.Black
        xZeichen = ZeichenQuellePosX(Platz)
        yZeichen = QuellePosY()
        ' Chord names in the source follow the key of the top visible row, with no text number.
        ZeichenZeichnen(ZeichenQuelleWert(Platz), Tonart(ObersteZeile), 0)
    End Sub

    ' Masse für die Quellen verkleinern (True) bzw. wieder auf die Blattmasse setzen (False)
    Private Sub QuelleMasseSetzen(ByVal Quelle As Boolean)
        ' All four sizes shrink to 80 percent and are later divided by 0.8 again. NoteRadiusX
        ' itself is left unchanged.
        If Quelle Then
            NotenLinienAbstandPixel = 0.8F * NotenLinienAbstandPixel
            NotenKopfRadiusX = 0.8F * NotenKopfRadiusX
            NotenKopfRadiusY = 0.8F * NotenKopfRadiusY
            NotenHalsLänge = 0.8F * NotenHalsLänge
        Else
            NotenLinienAbstandPixel = NotenLinienAbstandPixel / 0.8F
            NotenKopfRadiusX = NotenKopfRadiusX / 0.8F
            NotenKopfRadiusY = NotenKopfRadiusY / 0.8F
            NotenHalsLänge = NotenHalsLänge / 0.8F
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub TaktArtDazwischenSetzen(ByVal TaktartWert As Short, ByVal xPos As Integer, ByVal yPos As Integer)

        ' Taktwechsel bei offener Taktart: xPos wie Spalte 2 (ohne linken Rand), yPos = Zeile
        If TaktartWert <= 11 Then Exit Sub
        ' The row must lie within 0..ZeilenMax + 3, the range that ZeilenPosYBerechnen fills in
        ' ZeileY.
        If yPos < 0 Or yPos > ZeilenMax + 3 Then Exit Sub
        Using g As Graphics = BlattGrafikHolen()
            Using pinsel As New SolidBrush(Color.Black)
                ' xPos excludes the margin, so the margin is added before scaling.
                TaktartZahlenZeichnen(g, pinsel, TaktartWert, (xPos + NotenBlattLinkerRand) * VGFaktor, ZeileY(yPos) * VGFaktor)
            End Using
        End Using
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub PapierkorbZeichnen()
        Dim x, y, b, h As Single

        ' Papierkorb rechts unten (Abwurf: x > xPosPapierkorb und y > yPosPapierkorb)
        x = (xPosPapierkorb + 14) * VGFaktor
        ' The bin is offset from its drop-zone corner by 14 and 8 logical units, all scaled by
        ' VGFaktor.
        y = (yPosPapierkorb + 8) * VGFaktor
        b = 30 * VGFaktor
        h = 36 * VGFaktor
        Using g As Graphics = BlattGrafikHolen()
            Using stift As New Pen(Color.DimGray, 1.5F * VGFaktor), pinsel As New SolidBrush(Color.Gainsboro)
                ' The body is a trapezoid whose top edge is 4 units below y and whose bottom is 4
                ' units narrower on each side.
                Dim korb() As PointF = {New PointF(x, y + 4 * VGFaktor), New PointF(x + b, y + 4 * VGFaktor), New PointF(x + b - 4 * VGFaktor, y + h), New PointF(x + 4 * VGFaktor, y + h)}
                g.FillPolygon(pinsel, korb)
                g.DrawPolygon(stift, korb)
                ' The lid line sticks out 3 units past both sides of the body. The small rectangle
                ' above it is the handle.
                g.DrawLine(stift, x - 3 * VGFaktor, y + 2 * VGFaktor, x + b + 3 * VGFaktor, y + 2 * VGFaktor)
                g.DrawRectangle(stift, x + b / 2 - 5 * VGFaktor, y - 2 * VGFaktor, 10 * VGFaktor, 4 * VGFaktor)
                ' The three ribs run from 9 units below the top to 4 units above the bottom. The
                ' outer two slant slightly inward.
                g.DrawLine(stift, x + b / 2 - 7 * VGFaktor, y + 9 * VGFaktor, x + b / 2 - 5 * VGFaktor, y + h - 4 * VGFaktor)
                g.DrawLine(stift, x + b / 2, y + 9 * VGFaktor, x + b / 2, y + h - 4 * VGFaktor)
                g.DrawLine(stift, x + b / 2 + 7 * VGFaktor, y + 9 * VGFaktor, x + b / 2 + 5 * VGFaktor, y + h - 4 * VGFaktor)
            End Using
        End Using
        ' The label is shown whenever the bin is drawn.
        frmZither.lblPapierkorbText.Visible = True
    End Sub

    '-----------------------------------------------------------------------------------------
    Public Sub FehlerzeileObenZeigen()
        Dim i As Integer
        Dim zeile As Integer

        ' Die erste Zeile mit einem Fehler wird oberste Zeile
        zeile = 0
        ' This finds the smallest row number among entries that have both an error text and a row
        ' above 0.
        For i = 1 To pNotenBildMax
            If NotenBildFehler(i) <> "" And NotenBildFehlerZeile(i) > 0 Then
                If zeile = 0 Or NotenBildFehlerZeile(i) < zeile Then zeile = NotenBildFehlerZeile(i)
            End If
        Next
        If zeile = 0 Then Exit Sub
        ' The row is clamped to the scroll bar's maximum, so it can always be assigned to Value.
        If zeile > frmZither.VScrollBar1.Maximum Then zeile = frmZither.VScrollBar1.Maximum

        If frmZither.VScrollBar1.Value <> zeile Then
            frmZither.VScrollBar1.Value = zeile      'Neuzeichnen unter VScrollBar1_ValueChanged
        Else
            ' When the scroll bar already shows this row, setting Value would not redraw, so the
            ' sheet is redrawn directly.
            ObersteZeile = CShort(zeile)
            NotenblattZeichnen(ObersteZeile)
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Hilfsroutinen zum Zeichnen

    Private Function BlattGrafikHolen() As Graphics
        ' The caller owns the returned Graphics and must dispose it. Drawing goes straight onto
        ' the panel surface.
        Dim g As Graphics = frmZither.panNotenblatt.CreateGraphics()
        g.SmoothingMode = SmoothingMode.AntiAlias
        Return g
    End Function

    ''' <summary>
    ''' The string is centred both ways on (x, y), whatever its length.
    ''' </summary>
    Friend Sub TextMittigZeichnen(ByVal g As Graphics, ByVal text As String, ByVal schrift As Font, ByVal pinsel As Brush, ByVal x As Single, ByVal y As Single)
        Using ausrichtung As New StringFormat()
            ausrichtung.Alignment = StringAlignment.Center
            ausrichtung.LineAlignment = StringAlignment.Center
            g.DrawString(text, schrift, pinsel, x, y, ausrichtung)
        End Using
    End Sub

    ' Akkordname: A..H (65-72); K..R (75-82) = um einen Halbton versetzt, bei b-Tonarten tiefer
    Private Function AkkordName(ByVal wert As Short, ByVal tonart As Short) As String
        Dim grund As String
        ' Index 0..7 follows value minus 65, with "B" at index 1 and "H" at index 7.
        Dim namen() As String = {"A", "B", "C", "D", "E", "F", "G", "H"}

        If wert >= 65 And wert <= 72 Then Return namen(wert - 65)
        ' Values 75..82 map onto the same letters, for example 75 gives "A" and 76 gives "B".
        grund = namen(wert - 75)
        ' Only negative keys lower the chord. Key 0 counts as a sharp key, so 75 gives "Ais" there
        ' and "As" in a flat key.
        If tonart < 0 Then
            Select Case grund
                Case "A" : Return "As"
                Case "E" : Return "Es"
                Case "H" : Return "B"
                Case "B" : Return "Heses"
                ' Other lowered letters just add "es", for example "D" becomes "Des".
                Case Else : Return grund & "es"
            End Select
        Else
            Select Case grund
                ' Raised, "B" becomes "H" and every other letter gets "is", for example "F"
                ' becomes "Fis".
                Case "B" : Return "H"
                Case Else : Return grund & "is"
            End Select
        End If
    End Function

    ' Wie weit ein Akkordname auf jeder Seite über seinen ersten Buchstaben hinausreicht (Einheiten des
    ' Notenblatts, Schrift bei Faktor 1): um so viel rückt er nach links, das Moll-m steht dann hinter ihm
    ' wie hinter einem Buchstaben
    Friend Function AkkordNameÜberstand(ByVal wert As Integer, ByVal tonart As Integer) As Integer
        Dim name As String = AkkordName(CShort(wert), CShort(tonart))
        ' Single-letter names extend no further than their letter, so the shift is 0.
        If name.Length = 1 Then Return 0
        Using g As Graphics = BlattGrafikHolen(), schrift As New Font("Arial", 11, FontStyle.Bold)
            ' Measured with an 11-point bold Arial, the same as AkkordSchrift at factor 1. Half
            ' the extra width is returned, for example widths 30 and 12 give 9.
            Return CInt((g.MeasureString(name, schrift).Width - g.MeasureString(name.Substring(0, 1), schrift).Width) / 2)
        End Using
    End Function

    Friend Sub TaktartZahlenZeichnen(ByVal g As Graphics, ByVal pinsel As Brush, ByVal taktart As Short, ByVal x As Single, ByVal yMitte As Single)
        ' The digits sit one pixel spacing above and below yMitte, for example 34 gives 3 above
        ' and 4 below.
        Dim la As Single = NotenLinienAbstandPixel
        TextMittigZeichnen(g, CStr(taktart \ 10), TaktartSchrift, pinsel, x, yMitte - la)
        TextMittigZeichnen(g, CStr(taktart Mod 10), TaktartSchrift, pinsel, x, yMitte + la)
    End Sub

    ' Kreuz mit Mitte (x, y), Grösse nach dem Linienabstand la (Pixel)
    Friend Sub KreuzZeichnen(ByVal g As Graphics, ByVal pinsel As Brush, ByVal x As Single, ByVal y As Single, ByVal la As Single)
        ' Both pens have a minimum width, so the sharp stays visible even with a very small line
        ' spacing.
        Using dünn As New Pen(pinsel, System.Math.Max(1.0F, 0.12F * la)), dick As New Pen(pinsel, System.Math.Max(1.5F, 0.3F * la))
            ' The two thin verticals are offset slightly in height. The thick bars below rise to
            ' the right.
            g.DrawLine(dünn, x - 0.25F * la, y - 1.2F * la, x - 0.25F * la, y + 1.3F * la)
            g.DrawLine(dünn, x + 0.25F * la, y - 1.3F * la, x + 0.25F * la, y + 1.2F * la)
            g.DrawLine(dick, x - 0.6F * la, y - 0.3F * la, x + 0.6F * la, y - 0.55F * la)
            g.DrawLine(dick, x - 0.6F * la, y + 0.55F * la, x + 0.6F * la, y + 0.3F * la)
        End Using
    End Sub

    ' b mit Bauch-Mitte (x, y)
    Friend Sub BeZeichnen(ByVal g As Graphics, ByVal pinsel As Brush, ByVal x As Single, ByVal y As Single, ByVal la As Single)
        ' Both strokes have minimum widths, as in the sharp.
        Using dünn As New Pen(pinsel, System.Math.Max(1.0F, 0.12F * la)), dick As New Pen(pinsel, System.Math.Max(1.2F, 0.22F * la))
            g.DrawLine(dünn, x - 0.35F * la, y - 1.9F * la, x - 0.35F * la, y + 0.5F * la)
            ' The bowl starts on the stem just above the centre and closes on the stem half a
            ' space below it.
            g.DrawBezier(dick, x - 0.35F * la, y - 0.1F * la, x + 0.2F * la, y - 0.7F * la, x + 0.9F * la, y - 0.2F * la, x - 0.35F * la, y + 0.5F * la)
        End Using
    End Sub

    ' Auflösungszeichen mit Mitte (x, y)
    Private Sub AuflösungZeichnen(ByVal g As Graphics, ByVal pinsel As Brush, ByVal x As Single, ByVal y As Single, ByVal la As Single)
        ' Minimum pen widths as in the sharp. The left stroke runs high and the right stroke runs
        ' low, joined by two thick bars.
        Using dünn As New Pen(pinsel, System.Math.Max(1.0F, 0.12F * la)), dick As New Pen(pinsel, System.Math.Max(1.5F, 0.3F * la))
            g.DrawLine(dünn, x - 0.3F * la, y - 1.3F * la, x - 0.3F * la, y + 0.55F * la)
            g.DrawLine(dünn, x + 0.3F * la, y - 0.55F * la, x + 0.3F * la, y + 1.3F * la)
            g.DrawLine(dick, x - 0.3F * la, y - 0.3F * la, x + 0.3F * la, y - 0.5F * la)
            g.DrawLine(dick, x - 0.3F * la, y + 0.5F * la, x + 0.3F * la, y + 0.3F * la)
        End Using
    End Sub

    ' Pause mit Mitte (x, y) auf der Mittellinie
    Private Sub PauseZeichnen(ByVal g As Graphics, ByVal stift As Pen, ByVal pinsel As Brush, ByVal wert As Short, ByVal x As Single, ByVal y As Single, ByVal la As Single)
        Dim k As Integer
        Dim anzahl As Integer
        Dim yK As Single

        Select Case wert
            Case 32                     ' ganze Pause: hängt an der 4. Linie
                ' The whole rest is a block from one space above the middle line down to half a
                ' space above it, so it hangs below the fourth line.
                g.FillRectangle(pinsel, x - 0.6F * la, y - la, 1.2F * la, 0.5F * la)
            Case 16, 24                 ' halbe Pause: liegt auf der Mittellinie
                ' The half rest fills the half space just above the middle line, so it sits on
                ' that line.
                g.FillRectangle(pinsel, x - 0.6F * la, y - 0.5F * la, 1.2F * la, 0.5F * la)
            Case 8, 12                  ' Viertelpause
                Using dick As New Pen(pinsel, System.Math.Max(1.5F, 0.3F * la))
                    ' The quarter rest is a thick zigzag of four points from 1.5 spaces above the
                    ' centre down to 0.7 below, with a curved tail.
                    Dim zacken() As PointF = {New PointF(x - 0.3F * la, y - 1.5F * la), New PointF(x + 0.3F * la, y - 0.7F * la), New PointF(x - 0.3F * la, y), New PointF(x + 0.3F * la, y + 0.7F * la)}
                    g.DrawLines(dick, zacken)
                End Using
                g.DrawBezier(stift, x + 0.3F * la, y + 0.7F * la, x - 0.5F * la, y + 0.5F * la, x - 0.5F * la, y + 1.1F * la, x, y + 1.4F * la)
            Case 4, 6, 2, 3             ' Achtel- und Sechzehntelpause
                ' Sixteenths get two hooks and eighths one. The dotted forms are grouped with
                ' their plain ones.
                If wert = 2 Or wert = 3 Then anzahl = 2 Else anzahl = 1
                ' The diagonal stem runs from one space above the centre and is lengthened, and
                ' shifted left, for each extra hook.
                g.DrawLine(stift, x + 0.5F * la, y - la, x - 0.1F * la - (anzahl - 1) * 0.3F * la, y + (anzahl) * la)
                For k = 0 To anzahl - 1
                    ' Each hook sits one space lower and 0.3 spaces further left than the previous
                    ' one.
                    yK = y - la + k * la
                    g.FillEllipse(pinsel, x - 0.5F * la - k * 0.3F * la, yK - 0.2F * la, 0.45F * la, 0.45F * la)
                    g.DrawBezier(stift, x - 0.3F * la - k * 0.3F * la, yK + 0.2F * la, x - 0.1F * la - k * 0.3F * la, yK + 0.4F * la, x + 0.3F * la - k * 0.3F * la, yK + 0.2F * la, x + 0.5F * la - k * 0.3F * la, yK)
                Next
        End Select
        ' Punkt bei punktierten Pausen
        Select Case wert
            Case 24, 12, 6, 3
                ' Every dotted rest gets its dot at the same place, right of and above the centre.
                g.FillEllipse(pinsel, x + 0.8F * la, y - 0.7F * la, 0.36F * la, 0.36F * la)
        End Select
    End Sub

    ' Violinschlüssel, (x, yG) = Mitte auf der g'-Linie
    Friend Sub SchlüsselZeichnen(ByVal g As Graphics, ByVal stift As Pen, ByVal pinsel As Brush, ByVal x As Single, ByVal yG As Single, ByVal la As Single)
        ' The outline points are given as multiples of the line spacing around (x, yG). Negative
        ' factors lie above the g' line.
        Dim p() As PointF = {
            New PointF(x + 0.05F * la, SchlüsselY(yG, -0.45F, la)), New PointF(x - 0.45F * la, SchlüsselY(yG, 0.05F, la)),
            New PointF(x - 0.1F * la, SchlüsselY(yG, 0.55F, la)), New PointF(x + 0.6F * la, SchlüsselY(yG, 0.45F, la)),
            New PointF(x + 0.85F * la, SchlüsselY(yG, -0.2F, la)), New PointF(x + 0.4F * la, SchlüsselY(yG, -0.95F, la)),
            New PointF(x - 0.5F * la, SchlüsselY(yG, -0.7F, la)), New PointF(x - 1.05F * la, SchlüsselY(yG, 0.2F, la)),
            New PointF(x - 0.6F * la, SchlüsselY(yG, 1.2F, la)), New PointF(x + 0.4F * la, SchlüsselY(yG, 1.25F, la)),
            New PointF(x + 0.2F * la, SchlüsselY(yG, -1.2F, la)), New PointF(x - 0.45F * la, SchlüsselY(yG, -2.4F, la)),
            New PointF(x - 0.2F * la, SchlüsselY(yG, -4.0F, la)), New PointF(x + 0.3F * la, SchlüsselY(yG, -4.2F, la)),
            New PointF(x + 0.35F * la, SchlüsselY(yG, -3.3F, la)), New PointF(x - 0.25F * la, SchlüsselY(yG, -2.2F, la)),
            New PointF(x - 0.05F * la, SchlüsselY(yG, 0.6F, la)), New PointF(x + 0.2F * la, SchlüsselY(yG, 2.2F, la)),
            New PointF(x - 0.35F * la, SchlüsselY(yG, 2.6F, la)), New PointF(x - 0.6F * la, SchlüsselY(yG, 2.2F, la))}
        ' A cardinal spline with tension 0.5 runs through all points in order, forming the clef's
        ' outline.
        g.DrawCurve(stift, p, 0.5F)
        ' The filled dot marks the lower end of the clef's tail, two spaces below the g' line.
        g.FillEllipse(pinsel, x - 0.75F * la, SchlüsselY(yG, 2.0F, la), 0.45F * la, 0.45F * la)
    End Sub

    ''' <summary>
    ''' This only converts a multiple of the line spacing into a y offset from the g' line.
    ''' </summary>
    Private Function SchlüsselY(ByVal yG As Single, ByVal faktor As Single, ByVal la As Single) As Single
        Return yG + faktor * la
    End Function

End Module
