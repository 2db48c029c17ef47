' Draws the music sheet straight onto frmZither.panNotenblatt, using Graphics objects that are
' created and disposed on each call. NotenblattZeichnen prepares the sizes, clears the panel and
' then calls NotenBlattGrafik. NotenBlattGrafik works out the row layout, has NotenLinien draw up
' to three staves from obZeile, runs a fixed chain of sorting, key, time-signature and bar
' routines, and then paints each NotenBild entry (plus comparison notes) that lies in rows
' ObersteZeile to ObersteZeile + 2. Data passes through module-level state: before each
' NoteZeichnen or ZeichenZeichnen call, the loop sets xNote/yNote or xZeichen/yZeichen,
' ZeileMitteY and NotenFarbe or ZeichenFarbe.
Option Strict Off
Option Explicit On

Partial Module SubRoutinen

   ''' <summary>
   ''' Draws ten horizontal lines, NotenLinienAbstand apart, going upward from a baseline four
   ''' spacings below yPos. Indices 2 to 6 are the five black staff lines and the rest are light
   ''' gray guides. yPos is only read, even though it is ByRef. Example with VGFaktor 1, spacing 8
   ''' and yPos 100: y = 132, so the black lines lie at 116, 108, 100, 92 and 84, and the middle
   ''' line (i = 4) falls exactly on yPos.
   ''' </summary>
   Public Sub NotenLinien(ByRef yPos As Integer)
      ' Noten-Liniensystem zeichnen
      Dim g2 As System.Drawing.Graphics
      Dim black As New System.Drawing.Pen(Color.Black, 1)
      Dim lightGray As New System.Drawing.Pen(Color.LightGray, 1)
      Dim i As Short
      Dim x As Integer
      Dim y As Integer
      ' Each call draws directly on the panel, so a later Clear of the panel erases these lines.
      g2 = frmZither.panNotenblatt.CreateGraphics()
      x = NotenBlattLinkerRand * VGFaktor
      y = yPos * VGFaktor + 4 * NotenLinienAbstand * VGFaktor
      black.Width = 1
      lightGray.Width = 1
      For i = 0 To 9
         If i > 1 And i < 7 Then
            ' NotenLinienLänge is used as the absolute x of the line end, not as a length added to
            ' x.
            g2.DrawLine(black, x, y - i * NotenLinienAbstand * VGFaktor, NotenLinienLänge * VGFaktor, y - i * NotenLinienAbstand * VGFaktor)
         Else
            g2.DrawLine(lightGray, x, y - i * NotenLinienAbstand * VGFaktor, NotenLinienLänge * VGFaktor, y - i * NotenLinienAbstand * VGFaktor)
         End If
      Next i
      ' The Graphics object and both pens are created in this method and disposed here.
      g2.Dispose()
      black.Dispose()
      lightGray.Dispose()
   End Sub

   ''' <summary>
   ''' KonstantenNoten and NotenMasseVergrössern run before the clear and the redraw, so values they
   ''' set are in place when NotenBlattGrafik lays out the page.
   ''' </summary>
   Public Sub NotenblattZeichnen(ByRef obZeile As Short)
      Dim g2 As System.Drawing.Graphics
      g2 = frmZither.panNotenblatt.CreateGraphics()
      KonstantenNoten()
      NotenMasseVergrössern()
      ' Clearing with the panel's BackColor removes the previous drawing, because everything on
      ' this sheet is painted with CreateGraphics and is not kept by the control.
      g2.Clear(frmZither.panNotenblatt.BackColor)
      g2.Dispose()
      NotenBlattGrafik(obZeile)
      frmZitherSprache.SpracheTitelNotenblatt()
      ' Reset after every full redraw.
      NotenTextAktiv = False
   End Sub

   ''' <summary>
   ''' Renders the visible part of the sheet, starting at row obZeile, and sets NotenBlattAktiv once
   ''' it is done.
   ''' </summary>
   Public Sub NotenBlattGrafik(ByRef obZeile As Short)
      Dim g0 As Short
      Dim xAkkorde As Integer
      Dim x0 As Integer
      Dim yPos0 As Integer
      Dim zeile0 As Short
      Dim zeile1 As Short
      Dim notenWert0 As Short
      Dim notenArt0 As Short
      Dim SchlüsselBild0 As Short
      Dim verschiebungY0 As Short
      Dim NotenNamenhöhe As Short
      Dim Notenname0 As String
      Dim akkordSpalte As Integer
      Dim g2 As System.Drawing.Graphics = frmZither.panNotenblatt.CreateGraphics()
      Dim MusikBrush As New SolidBrush(Color.DarkRed)
      Dim TaktnummerBrush As New SolidBrush(Color.DarkRed)
      Dim NotenNameFont As New System.Drawing.Font("Arial", 11 * VGFaktor, FontStyle.Bold)
      Dim TaktnummerFont As New System.Drawing.Font("Arial", 13 * VGFaktor, FontStyle.Bold)
      Dim TitelFont As New System.Drawing.Font("Arial", 15 * VGFaktor, FontStyle.Bold)
      Dim TonartFont As New System.Drawing.Font("Arial", 9 * VGFaktor, FontStyle.Bold)
      Dim GrünerStift As New Pen(System.Drawing.Color.Green, 1)
      TestZähler = TestZähler + 1
      ' Used below only as an x offset for note names, not as a font height.
      NotenNamenhöhe = 11
      ZitherBlattAktiv = False
      RasterBlattAktiv = False
      ' Drawing data, row count and row positions must be computed before ZeileY is read, and the
      ' scrollbar range follows the new ZeilenMax.
      ZeichenDatenBerechnen(ZeichenFaktorBildschirm, VGFaktor)
      ZeilenZahlBerechnen()
      frmZither.VScrollBar1.Maximum = ZeilenMax
      ZeilenPosYBerechnen()
      ' Musik auf Bildschirm zeichnen -----------------------
      zeile0 = obZeile
      zeile1 = zeile0 + 2                ' hier die Anzahl Notenzeilen angeben
      ' Clamps the last drawn row. With obZeile 5 and ZeilenMax 6, zeile1 becomes 6 and only two
      ' staves are drawn.
      If zeile1 > ZeilenMax Then
         zeile1 = ZeilenMax
      End If
      yPos0 = ZeileY(zeile0)
      ' g0 sets the number of passes, while zeile0 steps along with it to find the y of each next
      ' staff. zeile0 is reused later as the row of the current entry.
      For g0 = zeile0 To zeile1
         NotenLinien(yPos0)
         zeile0 = zeile0 + 1
         yPos0 = ZeileY(zeile0)
      Next g0
      GrünerStift.DashStyle = Drawing2D.DashStyle.Dash
      ' Dashed verticals mark where notes start and where the staff lines end.
      g2.DrawLine(GrünerStift, NotenBlattLinkerRand * VGFaktor + NotenAnfangX * VGFaktor - NoteRadiusX, 80 * VGFaktor, NotenBlattLinkerRand * VGFaktor + NotenAnfangX * VGFaktor - NoteRadiusX, 421 * VGFaktor)
      g2.DrawLine(GrünerStift, NotenLinienLänge * VGFaktor, 80 * VGFaktor, NotenLinienLänge * VGFaktor, 421 * VGFaktor)
      ' Sorting must come before the drawing loop, which visits entries through Sort(g0). The
      ' later calls number and check bars, whose results feed NotenBildTaktNummer.
      SortierenNotenBild()
      VorzeichenStimmeSetzen()
      VorzeichenLogik()
      TitelSchreiben()
      VorzeichenSetzen()
      TonartTextSchreiben()
      TaktartSetzen()
      TaktartTextSchreiben()
      ZeilenNummerierung()
      NotenZählen()
      TaktartUntersuch()
      If TaktartOffen Then
         ZitherBlatt.TaktartOffenBerechnen("aus")
      End If
      TakteNummerieren()
      TakteKontrollieren()
      ' While a piece is being edited, the checked source option decides which overlay is drawn
      ' and which of the two labels is shown.
      If StatusStückBearbeiten Then
         If frmZither.optNotenQuelle.Checked Then
            NotenQuelleZeichnen()
            frmZither.lblTeilNr.Visible = False
            frmZither.lblTaktstrich.Visible = True
         End If
         If frmZither.optZeichenQuelle.Checked Then
            ZeichenQuelleZeichnen()
            frmZither.lblTeilNr.Visible = True
            frmZither.lblTaktstrich.Visible = False
         End If
      End If
      ' yPos0 is reused here as an extra loop count. If the second comparison list is longer, for
      ' example 120 against pNotenBildMax 100, the loop runs to 120.
      yPos0 = 0
      If VergleichenAktiv Then
         If VergleichNotenMax2 > VergleichNotenMax1 Then
            yPos0 = VergleichNotenMax2 - pNotenBildMax
         End If
      End If
      ' VB evaluates the For end value once, so the later reuse of yPos0 for chords does not
      ' change the number of passes.
      For g0 = 1 To pNotenBildMax + yPos0
         If VergleichenAktiv Then
            ' Only comparison entries in the three visible rows and flagged -1 in
            ' VergleichNotenFehler are drawn, in VergleichFehlerFarbe and shifted 5 units right
            ' (x0). A nonzero column 5 means a note, and zero means a sign.
            If VergleichNoten(1, g0, 1) >= ObersteZeile And VergleichNoten(1, g0, 1) <= ObersteZeile + 2 Then
               If VergleichNotenFehler(1, g0) = -1 Then
                  x0 = 5
                  zeile0 = VergleichNoten(1, g0, 1)
                  ZeileMitteY = ZeileY(zeile0) * VGFaktor
                  If VergleichNoten(1, g0, 5) <> 0 Then
                     NotenFarbe = VergleichFehlerFarbe
                     xNote = VergleichNoten(1, g0, 2) + NotenBlattLinkerRand
                     xNote = xNote + x0
                     yNote = VergleichNoten(1, g0, 3) + ZeileMitteY
                     verschiebungY0 = VergleichNoten(1, g0, 7)
                     NoteZeichnen(VergleichNoten(1, g0, 4), VergleichNoten(1, g0, 5), verschiebungY0)
                  Else
                     ZeichenFarbe = VergleichFehlerFarbe
                     xZeichen = VergleichNoten(1, g0, 2) + NotenBlattLinkerRand
                     xZeichen = xZeichen + x0
                     yZeichen = VergleichNoten(1, g0, 3) + ZeileMitteY
                     SchlüsselBild0 = Tonart(zeile0)
                     ' Column 6 is passed to ZeichenZeichnen only for the value &H78. Every other
                     ' value gets 0, the same rule used for NotenBild below.
                     If VergleichNoten(1, g0, 4) = &H78 Then
                        ZeichenZeichnen(VergleichNoten(1, g0, 4), SchlüsselBild0, VergleichNoten(1, g0, 6))
                     Else
                        ZeichenZeichnen(VergleichNoten(1, g0, 4), SchlüsselBild0, 0)
                     End If
                  End If
               End If
            End If
         End If
         ' NotenBild columns used here: 1 row, 2 x offset, 3 y offset from the row middle, 4
         ' value, 5 kind (0 means a sign), 7 vertical shift. The clef argument comes from Tonart
         ' of the entry's row.
         If NotenBild(Sort(g0), 1) >= ObersteZeile And NotenBild(Sort(g0), 1) <= ObersteZeile + 2 Then
            zeile0 = NotenBild(Sort(g0), 1)
            ' ZeileMitteY is already scaled by VGFaktor, while the x and y offsets from NotenBild
            ' are added unscaled.
            ZeileMitteY = ZeileY(zeile0) * VGFaktor
            notenWert0 = NotenBild(Sort(g0), 4)
            notenArt0 = NotenBild(Sort(g0), 5)
            SchlüsselBild0 = Tonart(NotenBild(Sort(g0), 1))
            If notenArt0 = 0 Then
               xZeichen = NotenBild(Sort(g0), 2) + NotenBlattLinkerRand
               yZeichen = NotenBild(Sort(g0), 3) + ZeileMitteY
               ZeichenFarbe = FarbeErsteStimme
               ' An error mark takes priority over the range colour. For the five listed values,
               ' the sign is also drawn one unit to the left before the regular draw, and xZeichen
               ' is then restored.
               If NotenBildFehler(Sort(g0)) <> "" Then
                  ZeichenFarbe = FehlerFarbe
                  If notenWert0 = &H67 Or notenWert0 = &H68 Or notenWert0 = &H69 Or notenWert0 = &H79 Or notenWert0 = &H7A Then
                     xZeichen = xZeichen - 1
                     ZeichenZeichnen(notenWert0, SchlüsselBild0, 0)
                     xZeichen = NotenBild(Sort(g0), 2) + NotenBlattLinkerRand
                  End If
               ElseIf NotenBereichAktiv > 0 Then
                  ZeichenFarbe = NotenBildHörenFarbe(Sort(g0))
               End If
               ' Signs of voice 0 are always drawn. Voice 1 or 2 signs are drawn only while that
               ' voice's view is on.
               If NotenBildZeichenStimme(Sort(g0)) = 0 Then
                  If notenWert0 = &H78 Then
                     ZeichenZeichnen(notenWert0, SchlüsselBild0, NotenBild(Sort(g0), 6))
                  Else
                     ZeichenZeichnen(notenWert0, SchlüsselBild0, 0)
                  End If
               ElseIf NotenBildZeichenStimme(Sort(g0)) = 1 And AnsichtErsteStimme Then
                  ZeichenZeichnen(notenWert0, SchlüsselBild0, 0)
               ElseIf NotenBildZeichenStimme(Sort(g0)) = 2 And AnsichtZweiteStimme Then
                  ZeichenZeichnen(notenWert0, SchlüsselBild0, 0)
               End If
               ' Column 3 holds the bar number and column 4 its placement. In mode 1 the number is
               ' drawn at the staff start of the following row, and only when that row is still
               ' visible (zeile0 up to ObersteZeile + 1). Otherwise it sits 42 units above the
               ' current row at the sign's x.
               If TaktNummerAnzeige > 0 Then
                  If NotenBildTaktNummer(Sort(g0), 3) > 0 Then
                     TaktnummerBrush.Color = TaktNummerFarbe
                     If NotenBildTaktNummer(Sort(g0), 4) = 1 Then                 ' Position der Taktnummer 
                        If zeile0 <= ObersteZeile + 1 Then
                           g2.DrawString(NotenBildTaktNummer(Sort(g0), 3), TaktnummerFont, TaktnummerBrush, (NotenBlattLinkerRand + NotenAnfangX - 5) * VGFaktor, (ZeileY(zeile0 + 1) - 42) * VGFaktor)
                        End If
                     Else
                        g2.DrawString(NotenBildTaktNummer(Sort(g0), 3), TaktnummerFont, TaktnummerBrush, (xZeichen - 5) * VGFaktor, (ZeileY(zeile0) - 42) * VGFaktor)
                     End If
                  End If
               End If
            Else
               xNote = NotenBild(Sort(g0), 2) + NotenBlattLinkerRand
               yNote = NotenBild(Sort(g0), 3) + ZeileMitteY
               verschiebungY0 = NotenBild(Sort(g0), 7)
               ' In this view the stored kind is replaced: a shift above 9 gives kind 2, anything
               ' else gives kind 1.
               If AnsichtNotenGerecht Then     ' bei Verteilschlüssel und Vergrösserung 4
                  If verschiebungY0 > 9 Then
                     notenArt0 = 2
                  Else
                     notenArt0 = 1
                  End If
               End If
               ' Colour priority for the first voice: error colour, else FarbeErsteStimme. During
               ' playback or an active range, NotenBildHörenFarbe overrides both, including the
               ' error colour.
               If AnsichtErsteStimme And NotenBild(Sort(g0), 9) = 1 Then
                  NotenFarbe = FarbeErsteStimme
                  If NotenBildFehler(Sort(g0)) <> "" Then
                     NotenFarbe = FehlerFarbe
                  Else
                     NotenFarbe = FarbeErsteStimme
                  End If
                  If AbspielenLäuft Or NotenBereichAktiv > 0 Then
                     NotenFarbe = NotenBildHörenFarbe(Sort(g0))
                  End If
                  NoteZeichnen(notenWert0, notenArt0, verschiebungY0)
                  If NotenNameAnzeigen Then
                     ' Column 12 equal to -1 selects column 2 of NotenName, otherwise column 1.
                     ' The row of NotenName comes from column 8.
                     If NotenBild(Sort(g0), 12) = -1 Then
                        Notenname0 = NotenName(NotenBild(Sort(g0), 8), 2)
                     Else
                        Notenname0 = NotenName(NotenBild(Sort(g0), 8), 1)
                     End If
                     ' Names longer than one character are always translated. Of the single
                     ' letters, only "b" and "h" are passed through the translator.
                     If Len(Notenname0) > 1 Then
                        Notenname0 = frmZitherSprache.UebersetzenWort((Notenname0))
                     Else
                        If Notenname0 = "b" Or Notenname0 = "h" Then
                           Notenname0 = frmZitherSprache.UebersetzenWort((Notenname0))
                        End If
                     End If
                     ' The first group of values draws the name 4 units further left than the
                     ' second. With xNote 200 the text starts at 207 or 211. Any other value gets
                     ' no name. The y offset is scaled, and ZeileMitteY is added unscaled because
                     ' it is already scaled.
                     Select Case notenWert0
                        Case &H20, &H10, &H8, &H4, &H2
                           g2.DrawString(Notenname0, NotenNameFont, MusikBrush, (xNote + NotenNamenhöhe - 4) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                        Case &H18, &HC, &H6, &H3
                           g2.DrawString(Notenname0, NotenNameFont, MusikBrush, (xNote + NotenNamenhöhe) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                        Case Else
                     End Select
                  End If
               End If
               ' Same steps as for the first voice, using FarbeZweiteStimme as the base colour.
               If AnsichtZweiteStimme And NotenBild(Sort(g0), 9) = 2 Then
                  If NotenBildFehler(Sort(g0)) <> "" Then
                     NotenFarbe = FehlerFarbe
                  Else
                     NotenFarbe = FarbeZweiteStimme
                  End If
                  If AbspielenLäuft Or NotenBereichAktiv > 0 Then
                     NotenFarbe = NotenBildHörenFarbe(Sort(g0))
                  End If
                  NoteZeichnen(notenWert0, notenArt0, verschiebungY0)
                  If NotenNameAnzeigen Then
                     If NotenBild(Sort(g0), 12) = -1 Then
                        Notenname0 = NotenName(NotenBild(Sort(g0), 8), 2)
                     Else
                        Notenname0 = NotenName(NotenBild(Sort(g0), 8), 1)
                     End If
                     If Len(Notenname0) > 1 Then
                        Notenname0 = frmZitherSprache.UebersetzenWort((Notenname0))
                     Else
                        If Notenname0 = "b" Or Notenname0 = "h" Then
                           Notenname0 = frmZitherSprache.UebersetzenWort((Notenname0))
                        End If
                     End If
                     Select Case notenWert0
                        Case &H20, &H10, &H8, &H4, &H2
                           g2.DrawString(Notenname0, NotenNameFont, MusikBrush, (xNote + NotenNamenhöhe - 4) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                        Case &H18, &HC, &H6, &H3
                           g2.DrawString(Notenname0, NotenNameFont, MusikBrush, (xNote + NotenNamenhöhe) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                        Case Else
                     End Select
                  End If
               End If
               ' AkkordGeneratorAnzeige selects which column of AkkGeniNotenBildArray holds the
               ' chord value (4, 6 or 8). The column after it holds the number that is drawn as
               ' text, and 0 turns chord labels off.
               akkordSpalte = 0
               If AkkordGeneratorAnzeige = 1 Then               ' nur Erste Stimme (Melodie)
                  akkordSpalte = 4
               End If
               If AkkordGeneratorAnzeige = 2 Then               ' nur Zweite Stimme (4-stg)
                  akkordSpalte = 6
               End If
               If AkkordGeneratorAnzeige = 3 Then               ' beide Stimmen anzeigen
                  akkordSpalte = 8
               End If
               If akkordSpalte > 0 Then
                  ' Chord labels are drawn only for entries of voice 1.
                  If NotenBild(Sort(g0), 9) = 1 Then
                     yPos0 = AkkGeniNotenBildArray(Sort(g0), akkordSpalte)
                     If yPos0 <> 0 Then
                        ' Red overrides DarkViolet in mode 8 because it is checked last.
                        ' MusikBrush is also used for note names and range labels, so it is set
                        ' back to DarkRed after the chord.
                        MusikBrush.Color = Color.DarkRed
                        ' In mode 6, the label turns red when the four-part chord differs from the
                        ' melody chord in column 4.
                        If akkordSpalte = 6 Then
                           If AkkGeniNotenBildArray(Sort(g0), akkordSpalte) <> AkkGeniNotenBildArray(Sort(g0), 4) Then
                              MusikBrush.Color = Color.Red
                           End If
                        End If
                        If akkordSpalte = 8 Then
                           ' In mode 8, violet marks a disagreement between columns 4 and 6, and
                           ' red marks a column 8 value that differs from column 6.
                           If AkkGeniNotenBildArray(Sort(g0), 4) <> AkkGeniNotenBildArray(Sort(g0), 6) Then
                              MusikBrush.Color = Color.DarkViolet
                           End If
                           If AkkGeniNotenBildArray(Sort(g0), akkordSpalte) <> AkkGeniNotenBildArray(Sort(g0), 6) Then
                              MusikBrush.Color = Color.Red
                           End If
                        End If
                        ' A negative value marks minor: an "m" is drawn and the number is raised 8
                        ' units. The absolute value is then used to pick the letter.
                        If yPos0 < 0 Then                         ' Moll
                           g2.DrawString("m", NotenNameFont, MusikBrush, (xNote - 10) * VGFaktor, (yNote - ZeileMitteY - 42) * VGFaktor + ZeileMitteY)
                           yPos0 = Math.Abs(yPos0)
                           g2.DrawString(CStr(AkkGeniNotenBildArray(Sort(g0), akkordSpalte + 1)), TonartFont, MusikBrush, (xNote - 9) * VGFaktor, (yNote - ZeileMitteY - 48) * VGFaktor + ZeileMitteY)
                        Else
                           g2.DrawString(CStr(AkkGeniNotenBildArray(Sort(g0), akkordSpalte + 1)), TonartFont, MusikBrush, (xNote - 9) * VGFaktor, (yNote - ZeileMitteY - 40) * VGFaktor + ZeileMitteY)
                        End If
                        ' Adds column 3 and wraps once into 1 to 12. Example: -5 becomes 5, plus 9
                        ' gives 14, minus 12 gives 2, so AkkordBuchstabenAnzeigeArray(2) is drawn.
                        yPos0 = yPos0 + AkkGeniNotenBildArray(Sort(g0), 3)
                        If yPos0 > 12 Then yPos0 = yPos0 - 12
                        g2.DrawString(AkkordBuchstabenAnzeigeArray(yPos0), NotenNameFont, MusikBrush, (xNote - 8) * VGFaktor, (yNote - ZeileMitteY - 30) * VGFaktor + ZeileMitteY)
                        MusikBrush.Color = Color.DarkRed
                     End If
                  End If
               End If
               If TaktNummerAnzeige > 0 Then
                  ' Placement mode 2 puts the number from column 5 at the start of the topmost
                  ' visible row, so it shows only for entries in ObersteZeile.
                  If NotenBildTaktNummer(Sort(g0), 4) = 2 And zeile0 = ObersteZeile Then
                     If NotenBildTaktNummer(Sort(g0), 5) > 0 Then
                        TaktnummerBrush.Color = TaktNummerFarbe
                        g2.DrawString(NotenBildTaktNummer(Sort(g0), 5), TaktnummerFont, TaktnummerBrush, (NotenBlattLinkerRand + NotenAnfangX - 5) * VGFaktor, (ZeileY(zeile0) - 42) * VGFaktor)
                     End If
                  End If
               End If
            End If
            If TaktartOffen Then
               If NotenBildTaktOffenPos(Sort(g0), 1) > 0 Then
                  ' Reads NotenBildTaktOffen of the next sorted entry (Sort(g0 + 1)), with the two
                  ' positions stored for the current one.
                  TaktArtDazwischenSetzen(NotenBildTaktOffen(Sort(g0 + 1)), NotenBildTaktOffenPos(Sort(g0), 1), NotenBildTaktOffenPos(Sort(g0), 2))
               End If
            End If
         End If
      Next g0
      ' Adds range labels to the programming sheet. MusikBrush is DarkRed here because the chord
      ' code always resets it.
      If ProgrammierNotenBlattAktiv Then
         ' xAkkorde is the x position of the chord labels. For example, 5
         ' chords give (580 - 100) * VGFaktor = 480 * VGFaktor.
         xAkkorde = (580 - Math.Floor(AnzahlAkkorde(10)) * 20) * VGFaktor
         ' The end string of the melody range comes from the second range when ZweiBereiche is
         ' set, otherwise from the first.
         If ZweiBereiche Then
            Notenname0 = "1 <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & Bereich2EndeSaite(10)
            g2.DrawString((Notenname0), TitelFont, MusikBrush, (280) * VGFaktor, (ZeileY(1) - 49) * VGFaktor)
         Else
            Notenname0 = "1 <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & Bereich1EndeSaite(10)
            g2.DrawString((Notenname0), TitelFont, MusikBrush, (280) * VGFaktor, (ZeileY(1) - 49) * VGFaktor)
         End If
         ' The chord count is floored for display, and the labels sit just above and below row 3
         ' at xAkkorde.
         If AnzahlAkkorde(10) > 0 Then
            Notenname0 = Math.Floor(AnzahlAkkorde(10)) & " <---  " & frmZitherSprache.UebersetzenWort("Akkorde") & "  ---> 1"
            g2.DrawString(Notenname0, TitelFont, MusikBrush, xAkkorde, (ZeileY(3) - 19) * VGFaktor)
            Notenname0 = frmZitherSprache.UebersetzenSatz("Es=D#, As=G# (rechte Maustaste!)")
            g2.DrawString(Notenname0, NotenNameFont, MusikBrush, xAkkorde, (ZeileY(3) + 6) * VGFaktor)
         End If
      End If
      ' All pens, brushes, fonts and the Graphics object made in this method are disposed before
      ' the sheet is marked active.
      g2.Dispose()
      MusikBrush.Dispose()
      TaktnummerBrush.Dispose()
      NotenNameFont.Dispose()
      TaktnummerFont.Dispose()
      TitelFont.Dispose()
      TonartFont.Dispose()
      GrünerStift.Dispose()
      NotenBlattAktiv = True
   End Sub
End Module
