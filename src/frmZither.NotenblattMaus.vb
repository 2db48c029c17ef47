' Handles the mouse on the score panel: repainting, hover detection, clicks that pick up and drop
' notes and signs, and an info readout. MouseMove fills the shared finder fields pNoteGefunden,
' pZeichenGefunden and pBildGefunden and sets MausStatus to "Gefunden". A left click in MouseClick
' turns that into "QuelleErfasst" or "BildErfasst" with NoteBewegt or ZeichenBewegt set, and the
' next click snaps the held item to a position and writes it into the NotenBild table. Palette
' items stay held as "Mehrfach", so each further click drops another copy, while a sheet entry is
' placed once and MausStatus returns to "Ruhe". NotenBild rows hold line (1), x (2), y (3), value
' (4), direction (5, 0 for signs), MIDI or text number (6), position index (7) and voice (9).
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses which palette is shown and searched: the note palette (which also offers signs 1 to
    ''' 22) or the full sign palette. A middle click swaps them.
    ''' </summary>
    Public WithEvents optZeichenQuelle As System.Windows.Forms.RadioButton
    Public WithEvents optNotenQuelle As System.Windows.Forms.RadioButton

    ' Unter X11 stellt kein Fenstersystem das Bild unter einem geschlossenen Dialog wieder her:
    ' das Notenblatt wird neu gezeichnet, wenn das Panel neu gemalt wird.
    Private Sub panNotenblatt_Paint(sender As Object, e As PaintEventArgs) Handles panNotenblatt.Paint
        ' The sheet is only drawn once AufstartFertig is set, so paints that arrive during
        ' start-up do nothing for the score itself.
        If NotenBlattAktiv And AufstartFertig Then NotenblattZeichnen(ObersteZeile)
        If ZitherBlattAktiv Then ZitherGrafikZeichnen(False)
        If RasterBlattAktiv Then RasterBlattZeichnen()
    End Sub

    ''' <summary>
    ''' A click goes to the first handler that applies, in a fixed order: text editing, separator
    ''' editing, Noten-Bereich mode, and BildFeldBearbeitenClick when the piece is not being edited.
    ''' Only after these come the right and middle buttons and the MausStatus state machine. Right
    ''' and middle clicks leave MausStatus at "Ruhe", so the state machine below does nothing for
    ''' them.
    ''' </summary>
    Private Sub panNotenblatt_MouseClick(sender As Object, e As MouseEventArgs) Handles panNotenblatt.MouseClick

        Dim y As Short
        Dim pPosX, pPosY As Integer
        Dim pNeuX, pNeuY As Integer
        Dim pNoteAbstand, pZeichenAbstand As Integer
        Dim pZeichen As Short
        Dim wY, AbstandMin As Short
        Dim pNote, pZeile As Short
        Dim MitteY As Integer
        Dim PositionGefunden As Boolean
        Dim NotenEinfügen As Boolean


        ' These offsets go into the nearest-position distance as |position - click + offset|. With
        ' pNoteAbstand 1, a click one unit below a position line counts as distance 0; for signs,
        ' three units below counts as distance 0.
        pNoteAbstand = 1
        pZeichenAbstand = 3
        ' Any click cancels a pending sign tooltip that was armed by MouseMove.
        ZeichenErklärungAktiv = False

        If TextBearbeitenAktiv Then

            ZitherText.TextBearbeitenClick(e)
            Exit Sub

        End If

        If TrennLinieBearbeitenAktiv Then

            ZitherBlatt.TrennlinieBearbeitenClick(e)
            Exit Sub

        End If

        ' Mouse pixels become sheet units: divide by the zoom factor VGFaktor and, for x only,
        ' subtract the left margin. With VGFaktor 2, e.X 300 and a margin of 20, pPosX is 130. The
        ' Double result is rounded when it is stored in the Integer.
        pPosX = (e.X / VGFaktor) - NotenBlattLinkerRand
        pPosY = (e.Y / VGFaktor)

        If NotenBereichAktiv > 0 Then

            ' In Noten-Bereich mode pBildGefunden holds a position in Sort rather than a raw
            ' entry, and NotenBereichClick takes the whole click in sheet units.
            Call NotenBereichClick(pPosX, pPosY)
            Exit Sub

        End If

        ' Outside piece editing, clicks go unchanged to the picture-field editor.
        If StatusStückBearbeiten = False Then

            ZitherText.BildFeldBearbeitenClick(e)
            Exit Sub

        End If

        ' A right click on a palette sign in one of the two value bands swaps it with its partner
        ' ten values away. The sign of Tonart for the top visible line picks which four values
        ' swap. For a negative Tonart these are 65, 68, 69 and 71 with 75, 78, 79 and 81;
        ' otherwise 67, 68, 70 and 71 with 77, 78, 80 and 81. The swap goes both ways: 68 becomes
        ' 78, and a second right click turns 78 back into 68. Other values in the bands stay as
        ' they are.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If pZeichenGefunden > 0 Then

                pZeichen = ZeichenQuelleWert(pZeichenGefunden)

                Select Case pZeichen

                    Case 65 To 73

                        If Tonart(ObersteZeile) < 0 Then

                            Select Case pZeichen

                                Case 65, 68, 69, 71

                                    pZeichen = pZeichen + 10

                                    ' The palette entry itself is changed, so later drops of this
                                    ' sign use the new value. The palette is redrawn and the
                                    ' finder cleared.
                                    ZeichenQuelleWert(pZeichenGefunden) = pZeichen
                                    AkkordQuelleKorrigiert = True
                                    Call NotenblattZeichnen(ObersteZeile)
                                    pZeichenGefunden = 0

                            End Select


                        Else

                            Select Case pZeichen

                                Case 67, 68, 70, 71

                                    pZeichen = pZeichen + 10

                                    ZeichenQuelleWert(pZeichenGefunden) = pZeichen
                                    AkkordQuelleKorrigiert = True
                                    Call NotenblattZeichnen(ObersteZeile)
                                    pZeichenGefunden = 0

                            End Select

                        End If

                    Case 75 To 83

                        If Tonart(ObersteZeile) < 0 Then

                            Select Case pZeichen

                                Case 75, 78, 79, 81

                                    pZeichen = pZeichen - 10

                                    ZeichenQuelleWert(pZeichenGefunden) = pZeichen
                                    AkkordQuelleKorrigiert = True
                                    Call NotenblattZeichnen(ObersteZeile)
                                    pZeichenGefunden = 0

                            End Select

                        Else

                            Select Case pZeichen

                                Case 77, 78, 80, 81

                                    pZeichen = pZeichen - 10

                                    ZeichenQuelleWert(pZeichenGefunden) = pZeichen
                                    AkkordQuelleKorrigiert = True
                                    Call NotenblattZeichnen(ObersteZeile)
                                    pZeichenGefunden = 0

                            End Select

                        End If

                End Select

            End If

            ' Aktivitäten abschließen
            MausStatus = "Ruhe"
            ' Every right click also drops whatever was held and closes the text list, whether or
            ' not a sign was swapped.
            panNotenblatt.Cursor = Cursors.Default
            ZeichenBewegt = False
            NoteBewegt = False
            NotenTextAktiv = False
            ListBox2.Visible = False

        End If

        ' A middle click cancels like a right click and then swaps the palette. Only the switch to
        ' the sign palette calls AkkordQuelleSetzen.
        If e.Button = Windows.Forms.MouseButtons.Middle Then

            ' Aktivitäten abschließen
            MausStatus = "Ruhe"
            panNotenblatt.Cursor = Cursors.Default
            ZeichenBewegt = False
            NoteBewegt = False
            NotenTextAktiv = False
            ListBox2.Visible = False

            If optNotenQuelle.Checked Then

                optZeichenQuelle.Checked = True
                Call AkkordQuelleSetzen()

            Else

                optNotenQuelle.Checked = True

            End If

        End If

        ' Only "Gefunden" (set by MouseMove) and the held states react here. In every other state
        ' a left click does nothing.
        Select Case MausStatus

            Case "Gefunden"

                ' Palette notes below index 11 are taken as voice 1 and those above 11 as voice 2.
                ' Index 11 sets neither, so NotenFarbe and Stimme keep their previous values.
                If pNoteGefunden > 0 Then

                    NoteBewegt = True
                    yNote = pPosY
                    xNote = pPosX

                    If pNoteGefunden < 11 Then

                        NotenFarbe = QuellFarbeAuf
                        Stimme = 1

                    End If

                    If pNoteGefunden > 11 Then

                        NotenFarbe = QuellFarbeAb
                        Stimme = 2

                    End If

                    MausStatus = "QuelleErfasst"
                    panNotenblatt.Cursor = Cursors.Cross

                End If

                If pZeichenGefunden > 0 Then

                    ' Sign 120 is not picked up. Each click opens or closes ListBox2, and while
                    ' the list is open MouseMove leaves pZeichenGefunden untouched.
                    If ZeichenQuelleWert(pZeichenGefunden) = 120 Then

                        If NotenTextAktiv = False Then

                            NotenTextAktiv = True
                            ListBox2.Visible = True
                            panNotenblatt.Cursor = Cursors.Hand

                        Else

                            NotenTextAktiv = False
                            ListBox2.Visible = False
                            panNotenblatt.Cursor = Cursors.Default

                        End If

                    Else

                        ZeichenBewegt = True
                        yZeichen = pPosY
                        xZeichen = pPosX

                        MausStatus = "QuelleErfasst"
                        panNotenblatt.Cursor = Cursors.Cross

                    End If

                End If

                If pBildGefunden > 0 Then

                    ' In empty-bar mode MouseMove only finds barlines (sign 103), so the click
                    ' inserts there and ends the mode at once, without holding anything.
                    If LeerTaktAktiv Then

                        Call LeerTaktEinfügen(pBildGefunden)

                        LeerTaktAktiv = False
                        MausStatus = "Ruhe"
                        ZeichenBewegt = False
                        Exit Sub

                    Else

                        ' Column 5 tells signs (0) from notes. A held note is coloured by its
                        ' stored voice in column 9.
                        If NotenBild(pBildGefunden, 5) = 0 Then

                            ZeichenBewegt = True
                            yZeichen = pPosY
                            xZeichen = pPosX

                            MausStatus = "BildErfasst"
                            panNotenblatt.Cursor = Cursors.Cross

                        Else

                            NoteBewegt = True
                            yNote = pPosY
                            xNote = pPosX

                            If NotenBild(pBildGefunden, 9) = 1 Then

                                NotenFarbe = FarbeErsteStimme

                            Else

                                NotenFarbe = FarbeZweiteStimme

                            End If

                            MausStatus = "BildErfasst"
                            panNotenblatt.Cursor = Cursors.Cross

                        End If

                    End If

                End If

            ' Second click: the held item is dropped. Palette items use the pNoteGefunden or
            ' pZeichenGefunden branches, and sheet entries use the pBildGefunden branches.
            ' MouseMove does not change the finders in these states.
            Case "BildErfasst", "QuelleErfasst", "Mehrfach"

                ' Note
                ' ****

                ' Note bewegen
                ' ------------

                If NoteBewegt Then

                    pNote = 0
                    pZeile = 0
                    AbstandMin = 1000

                    ' Nearest-position search over the three visible lines. The strict < keeps the
                    ' first of equal distances, that is the upper line and the lower index. AbstandMin
                    ' starts at 1000, so a click far from every line fails the half-spacing test
                    ' below.
                    For wY = ObersteZeile To ObersteZeile + 2

                        For y = 1 To NotenPosMax

                            If Abs(NotenPosY(y) + ZeileY(wY) - pPosY + pNoteAbstand) < AbstandMin Then

                                AbstandMin = Abs(NotenPosY(y) + ZeileY(wY) - pPosY + pNoteAbstand)
                                pNote = y
                                pZeile = wY

                            End If

                        Next y

                    Next wY

                    ' A palette note is only placed when the nearest position lies within half a
                    ' line spacing of the click. Otherwise nothing is written.
                    If pNoteGefunden > 0 Then

                        If AbstandMin < NotenLinienAbstand / 2 Then

                            ' The x value is clamped so that the note head stays between
                            ' NotenAnfangX and the right end of the staff lines.
                            If pPosX + NoteRadiusX + 2 > NotenLinienLänge - NotenBlattLinkerRand Then pPosX = NotenLinienLänge - NotenBlattLinkerRand - NoteRadiusX - 1
                            If pPosX < NotenAnfangX Then pPosX = NotenAnfangX

                            ' x snaps to the nearest multiple of xRaster. With xRaster 10, a click
                            ' at 134 gives Floor(139 / 10) * 10 = 130, and one at 136 gives 140.
                            pNeuX = Floor((pPosX + xRaster / 2) / xRaster) * xRaster
                            ' The stored y sits one unit below the position line, the same offset
                            ' that pNoteAbstand uses in the search.
                            pNeuY = NotenPosY(pNote) + 1
                            NotenEinfügen = True

                            ' Only notes are compared, because signs (column 5 = 0) are skipped. A
                            ' note with the same line, snapped x and y blocks the drop, and each
                            ' such match shows the message once.
                            For y = 1 To pNotenBildMax

                                If NotenBild(y, 5) = 0 Then Continue For

                                If NotenBild(y, 1) = pZeile AndAlso NotenBild(y, 2) = pNeuX AndAlso NotenBild(y, 3) = pNeuY Then

                                    NotenEinfügen = False
                                    MsgBox(frmZitherSprache.UebersetzenSatz("Es dürfen nicht zwei Noten aufeinender liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))

                                End If

                            Next y


                            ' When programming an instrument, the top position index NotenPosMax
                            ' is refused.
                            If ProgrammierNotenBlattAktiv Then

                                If pNote = NotenPosMax Then

                                    NotenEinfügen = False
                                    MsgBox(frmZitherSprache.UebersetzenSatz("Die Note f5 darf beim Instrument-Programmieren nicht verwendet werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                                End If

                            End If

                            If NotenEinfügen Then

                                ' The new note goes into the free slot pNotenBild. Its value and
                                ' direction come from the palette entry, and its MIDI number comes
                                ' from the position index. Sort gets the identity mapping for the
                                ' slot, and pNotenBildMax grows to include it.
                                NotenBild(pNotenBild, 1) = pZeile           ' Koordinate
                                NotenBild(pNotenBild, 2) = pNeuX            ' Koordinate
                                NotenBild(pNotenBild, 3) = pNeuY            ' Koordinate y
                                NotenBild(pNotenBild, 4) = NotenQuelleWert(pNoteGefunden)
                                NotenBild(pNotenBild, 5) = NotenQuelleRichtung(pNoteGefunden)
                                NotenBild(pNotenBild, 6) = NotenMidi(pNote)
                                NotenBild(pNotenBild, 7) = pNote

                                NotenBild(pNotenBild, 9) = Stimme

                                Sort(pNotenBild) = pNotenBild
                                If pNotenBildMax < pNotenBild Then pNotenBildMax = pNotenBild

                                ' pNotenBild advances only while it is below SpeicherVoll - 50.
                                ' Past that point the message is shown and the counter stays where
                                ' it is.
                                If pNotenBild < SpeicherVoll - 50 Then

                                    pNotenBild = pNotenBild + 1

                                Else

                                    MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))

                                End If

                            End If

                        Else

                            NoteBewegt = False
                            MausStatus = "Ruhe"

                        End If

                        ' These run whether or not the drop succeeded, so the palette note stays
                        ' held and every further click tries another copy until a right or middle
                        ' click.
                        MausStatus = "Mehrfach"
                        NoteBewegt = True

                    End If

                    ' Note im NotenBild bewegen
                    ' -------------------------

                    If pBildGefunden > 0 Then

                        ' 2) Note löschen
                        If pPosX > xPosPapierkorb - NotenBlattLinkerRand And pPosY > yPosPapierkorb Then

                            ' Dropping into the bin corner (absolute x past xPosPapierkorb, y
                            ' below yPosPapierkorb) sets the entry's line to 0 before
                            ' NotenbildGelöschtesEntfernen is called.
                            NotenBild(pBildGefunden, 1) = 0
                            Call NotenbildGelöschtesEntfernen()

                        ElseIf AbstandMin < NotenLinienAbstand / 2 Then

                            ' Moving an existing note uses the same clamping and snapping as a
                            ' palette drop.
                            If pPosX + NoteRadiusX + 2 > NotenLinienLänge - NotenBlattLinkerRand Then pPosX = NotenLinienLänge - NotenBlattLinkerRand - NoteRadiusX - 1
                            If pPosX < NotenAnfangX Then pPosX = NotenAnfangX

                            pNeuX = Floor((pPosX + xRaster / 2) / xRaster) * xRaster
                            pNeuY = NotenPosY(pNote) + 1
                            NotenEinfügen = True

                            For y = 1 To pNotenBildMax

                                If NotenBild(y, 5) = 0 Then Continue For

                                If NotenBild(y, 1) = pZeile AndAlso NotenBild(y, 2) = pNeuX AndAlso NotenBild(y, 3) = pNeuY Then

                                    ' A moved note may land on its own old place. Only other
                                    ' entries block the move.
                                    If y <> pBildGefunden Then

                                        NotenEinfügen = False
                                        MsgBox(frmZitherSprache.UebersetzenSatz("Es dürfen nicht zwei Noten aufeinender liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))

                                    End If

                                End If

                            Next y

                            If NotenEinfügen Then

                                ' Value, direction and voice (columns 4, 5 and 9) are kept. Only
                                ' the place, MIDI number and position index follow the new
                                ' position.
                                NotenBild(pBildGefunden, 1) = pZeile
                                NotenBild(pBildGefunden, 2) = pNeuX
                                NotenBild(pBildGefunden, 3) = pNeuY
                                NotenBild(pBildGefunden, 6) = NotenMidi(pNote)
                                NotenBild(pBildGefunden, 7) = pNote

                            End If

                        End If

                        ' A sheet entry is moved once. Whether it was moved, deleted or refused,
                        ' nothing stays held.
                        MausStatus = "Ruhe"
                        NoteBewegt = False
                        pBildGefunden = 0

                    End If

                    ' Each drop redraws the sheet, marks the data as changed and turns off
                    ' transposing, even when the drop was refused.
                    Call NotenblattZeichnen(ObersteZeile)

                    DatenGeändert = True
                    TransponierenErlaubt = False

                End If


                ' Zeichen bewegen
                ' ------------
                If ZeichenBewegt Then

                    pNote = 0
                    pZeile = 0
                    AbstandMin = 1000
                    PositionGefunden = False

                    ' A palette sign takes its value from ZeichenQuelleWert, and a sheet sign
                    ' takes it from its own column 4.
                    If pZeichenGefunden > 0 Then pZeichen = ZeichenQuelleWert(pZeichenGefunden)
                    If pBildGefunden > 0 Then pZeichen = NotenBild(pBildGefunden, 4)

                    For wY = ObersteZeile To ObersteZeile + 2

                        For y = 1 To NotenPosMax

                            ' Only values -2, -1 and 1 snap to a staff position. Every other sign
                            ' skips the whole position search, so pNote stays 0 and column 7 is
                            ' written as 0.
                            Select Case pZeichen
                                Case -2, -1, 1
                                Case Else
                                    Continue For
                            End Select

                            ' The first position within half a spacing ends the scan for this
                            ' line. A later line still replaces it only if it is strictly closer,
                            ' because AbstandMin is carried over.
                            If Abs(NotenPosY(y) + ZeileY(wY) - pPosY + pZeichenAbstand) < AbstandMin Then

                                AbstandMin = Abs(NotenPosY(y) + ZeileY(wY) - pPosY + pZeichenAbstand)
                                pNote = y
                                pZeile = wY

                                If AbstandMin < NotenLinienAbstand / 2 Then
                                    PositionGefunden = True
                                    MitteY = NotenPosY(pNote)
                                    ' Exit For leaves only the position loop. Because AbstandMin carries
                                    ' over, a later line can still replace the match if it is
                                    ' closer.
                                    Exit For
                                End If

                            End If

                        Next y

                        ' Each other sign has a vertical capture zone around each visible line,
                        ' and MitteY is stored relative to that line. The lines are tried from top
                        ' to bottom and each hit overwrites pZeile, so when zones overlap the
                        ' lowest matching line wins.
                        Select Case pZeichen

                            ' These values capture within three spacings of the line itself and
                            ' always sit at position 10.
                            Case 32, 16, 8, 4, 2, 103, 104, 105

                                ' S, %, &, @, 103
                                If Abs(ZeileY(wY) - pPosY) < 3 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(10)
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            ' Signs with a zone centred at ZeileY - NotenPosY(0) are placed
                            ' relative to -NotenPosY(0). Those centred at ZeileY + NotenPosY(0)
                            ' are placed relative to +NotenPosY(0), each with its own fixed
                            ' offset.
                            Case 51

                                ' 3
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) + 3
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 56

                                ' 8
                                If Abs(ZeileY(wY) + NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(0)
                                    pZeile = wY
                                    PositionGefunden = True

                                End If


                            Case 65 To 72, 109

                                If Abs(ZeileY(wY) + NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(0) + 8
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 75 To 82

                                ' K-R
                                If Abs(ZeileY(wY) + NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(0) + 8
                                    pZeile = wY
                                    PositionGefunden = True

                                End If


                            Case 111 To 114

                                ' o-r
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) - 6
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 101

                                ' e
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0)
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 102

                                ' f
                                If Abs(ZeileY(wY) + NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(0)
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 106, 107

                                ' j k
                                If Abs(ZeileY(wY) + NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = NotenPosY(0) + 19
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 121

                                ' y
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) - NotenLinienAbstand / 2
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 122

                                ' z
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) - NotenLinienAbstand / 2
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 116 To 118

                                ' t-v
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) + 5
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case 119

                                ' w
                                If Abs(ZeileY(wY) - NotenPosY(0) - pPosY) < 4 * NotenLinienAbstand Then

                                    MitteY = -NotenPosY(0) - NotenLinienAbstand / 2
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            ' Sign 120 captures within six spacings, and its y is the click's own
                            ' offset from the line, so it lands exactly where it was clicked.
                            Case 120

                                ' x
                                If Abs(ZeileY(wY) - pPosY) < 6 * NotenLinienAbstand Then

                                    MitteY = pPosY - ZeileY(wY)
                                    pZeile = wY
                                    PositionGefunden = True

                                End If

                            Case Else

                                Continue For


                        End Select

                    Next wY

                    ' A palette sign is written only when a zone or position was found. Unlike
                    ' notes, signs get no overlap check and no x snapping.
                    If pZeichenGefunden > 0 Then

                        If PositionGefunden Then

                            NotenBild(pNotenBild, 1) = pZeile
                            ' Signs are clamped without a head radius: at least NotenAnfangX and
                            ' at most one unit inside the staff end.
                            If pPosX + 2 > NotenLinienLänge - NotenBlattLinkerRand Then pPosX = NotenLinienLänge - NotenBlattLinkerRand - 1
                            If pPosX < NotenAnfangX Then pPosX = NotenAnfangX
                            NotenBild(pNotenBild, 2) = pPosX

                            NotenBild(pNotenBild, 3) = MitteY
                            NotenBild(pNotenBild, 4) = ZeichenQuelleWert(pZeichenGefunden)
                            NotenBild(pNotenBild, 5) = 0

                            ' For sign 120, column 6 holds the chosen text number
                            ' (NotenTextNummer) and the position index is 0. All other signs keep
                            ' the position index and have column 6 set to 0.
                            If ZeichenQuelleWert(pZeichenGefunden) = 120 Then

                                NotenBild(pNotenBild, 6) = NotenTextNummer
                                NotenBild(pNotenBild, 7) = 0

                            Else

                                NotenBild(pNotenBild, 6) = 0
                                NotenBild(pNotenBild, 7) = pNote

                            End If

                            ' Voice 0 for signs means the voice filters in MouseMove, which check
                            ' for 1 and 2, never hide them.
                            NotenBild(pNotenBild, 9) = 0

                            Sort(pNotenBild) = pNotenBild
                            If pNotenBildMax < pNotenBild Then pNotenBildMax = pNotenBild

                            If pNotenBild < SpeicherVoll - 50 Then

                                pNotenBild = pNotenBild + 1

                            Else

                                MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))

                            End If

                        Else

                            MausStatus = "Ruhe"
                            ZeichenBewegt = False

                        End If

                        ' As with palette notes, the sign stays held after every click, whether or
                        ' not it was placed, and AkkordQuelleSetzen runs each time.
                        MausStatus = "Mehrfach"
                        ZeichenBewegt = True

                        Call AkkordQuelleSetzen()

                    End If


                    ' Zeichen im NotenBild bewegen
                    ' ----------------------------
                    If pBildGefunden > 0 Then

                        ' 2) Note löschen
                        If pPosX > xPosPapierkorb - NotenBlattLinkerRand And pPosY > yPosPapierkorb Then

                            NotenBild(pBildGefunden, 1) = 0
                            Call NotenbildGelöschtesEntfernen()

                        Else

                            ' A moved sign keeps its value, direction, column 6 and voice. When no
                            ' zone matched, it stays where it was.
                            If PositionGefunden Then

                                NotenBild(pBildGefunden, 1) = pZeile
                                If pPosX + 2 > NotenLinienLänge - NotenBlattLinkerRand Then pPosX = NotenLinienLänge - NotenBlattLinkerRand - 1
                                If pPosX < NotenAnfangX Then pPosX = NotenAnfangX

                                NotenBild(pBildGefunden, 2) = pPosX
                                NotenBild(pBildGefunden, 3) = MitteY
                                NotenBild(pBildGefunden, 7) = pNote

                            End If

                        End If

                        MausStatus = "Ruhe"
                        ZeichenBewegt = False
                        pBildGefunden = 0

                    End If


                    ' Notenblatt zeichnen
                    ' ---------------------
                    Call NotenblattZeichnen(ObersteZeile)
                    ' Signs follow the same rule as notes: every drop marks the data as changed
                    ' and disables transposing.
                    DatenGeändert = True
                    TransponierenErlaubt = False

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Hover over the score sheet: finds what lies under the mouse for the next click. Only while
    ''' nothing is held (MausStatus "Ruhe" or "Gefunden"). In edit mode the palette is searched first
    ''' (pNoteGefunden = NotenQuelle index, pZeichenGefunden = ZeichenQuelle index, with the sign
    ''' tooltip), then the entries of the three visible lines (pBildGefunden = raw NotenBild entry,
    ''' in Noten-Bereich mode the position in Sort, as NotenBereichClick reads it). A hit sets
    ''' MausStatus "Gefunden" and the hand cursor, otherwise "Ruhe".
    ''' </summary>
    Private Sub panNotenblatt_MouseMove(sender As Object, e As MouseEventArgs) Handles panNotenblatt.MouseMove

        Dim pPosX, pPosY As Integer
        Dim pAbsX As Integer
        Dim i, r As Integer
        Dim pAbstand, pAbstandMin As Integer
        Dim pQuelleY As Integer
        Dim pBildAbstand As Integer

        ' Info display runs before the edit-mode checks, so it updates even while text or
        ' separator editing is active.
        If NotenBlattAktiv = False Then Exit Sub
        If InfoAnzeige Then InfoZeigen(e)
        If TextBearbeitenAktiv Or TrennLinieBearbeitenAktiv Then Exit Sub
        If StatusStückBearbeiten = False And NotenBereichAktiv = 0 Then Exit Sub

        ' A held palette item or sheet entry keeps its finder until it is placed or released.
        If MausStatus <> "Ruhe" And MausStatus <> "Gefunden" Then Exit Sub
        ' The text list of symbol 120 is open: ListBox2_Click still needs pZeichenGefunden.
        If NotenTextAktiv Then Exit Sub

        ' Same conversion as panNotenblatt_MouseClick. Palette places are absolute x (margin included).
        pPosX = (e.X / VGFaktor) - NotenBlattLinkerRand
        pPosY = (e.Y / VGFaktor)
        pAbsX = (e.X / VGFaktor)

        ' The finders are cleared on every move, so a click always acts on what was under the
        ' mouse last.
        pNoteGefunden = 0
        pZeichenGefunden = 0
        pBildGefunden = 0
        ZeichenErklärungAktiv = False

        ' Quelle (Palette)
        ' ----------------
        If StatusStückBearbeiten And NotenBereichAktiv = 0 And LeerTaktAktiv = False Then

            ' The palette is searched only when the mouse lies within three spacings of the
            ' palette row.
            pQuelleY = QuellePosY()

            If Abs(pPosY - pQuelleY) < 3 * NotenLinienAbstand Then

                ' Nearest palette place within 8 units, as drawn by NotenQuelleZeichnen /
                ' ZeichenQuelleZeichnen.
                pAbstandMin = 8

                ' In the note palette, notes 1 to 21 are tried first and then signs 1 to 22. A
                ' sign wins only if it is strictly nearer, and then the note hit is cleared, so at
                ' most one of the two finders is set.
                If optNotenQuelle.Checked Then

                    For i = 1 To 21
                        If NotenQuelleWert(i) = 0 Then Continue For
                        pAbstand = Abs(pAbsX - NotenQuellePosX(i))
                        If pAbstand < pAbstandMin Then
                            pAbstandMin = pAbstand
                            pNoteGefunden = i
                        End If
                    Next i

                    For i = 1 To 22
                        If ZeichenQuelleWert(i) = 0 Then Continue For
                        pAbstand = Abs(pAbsX - ZeichenQuellePosX(i))
                        If pAbstand < pAbstandMin Then
                            pAbstandMin = pAbstand
                            pNoteGefunden = 0
                            pZeichenGefunden = i
                        End If
                    Next i

                End If

                If optZeichenQuelle.Checked Then

                    ' The sign palette scans every slot from index 1. Empty slots (value 0) are
                    ' skipped.
                    For i = 1 To ZeichenQuelleWert.Length - 1
                        If ZeichenQuelleWert(i) = 0 Then Continue For
                        pAbstand = Abs(pAbsX - ZeichenQuellePosX(i))
                        If pAbstand < pAbstandMin Then
                            pAbstandMin = pAbstand
                            pZeichenGefunden = i
                        End If
                    Next i

                End If

                ' Sign tooltip, shown by tmrZeichenErklärung_Tick after a short delay.
                If pZeichenGefunden > 0 Then
                    ZeichenPosition = pZeichenGefunden
                    ZeichenErklärungPositionX = ZeichenQuellePosX(pZeichenGefunden)
                    ZeichenErklärungAktiv = True
                End If

            End If

        End If

        ' Notenblatt: Einträge der drei sichtbaren Zeilen
        ' ------------------------------------------------
        If pNoteGefunden = 0 And pZeichenGefunden = 0 Then

            ' Within 10 units in x and y of the stored position, as in
            ' panNotenblatt_MouseDoubleClick. The nearest entry wins.
            pAbstandMin = 1000

            ' Entries are visited in Sort order. Ties keep the earlier one because the comparison
            ' is strict.
            For i = 1 To pNotenBildMax

                r = Sort(i)

                ' Only entries on the three visible lines can be hit.
                If NotenBild(r, 1) < ObersteZeile Or NotenBild(r, 1) > ObersteZeile + 2 Then Continue For

                ' Notes of a voice that is not shown cannot be taken.
                If NotenBild(r, 9) = 1 And AnsichtErsteStimme = False Then Continue For
                If NotenBild(r, 9) = 2 And AnsichtZweiteStimme = False Then Continue For

                ' Leertakt: only a barline is clicked.
                If LeerTaktAktiv And (NotenBild(r, 5) <> 0 Or NotenBild(r, 4) <> 103) Then Continue For

                ' An entry must lie within 10 units in both x and y. The nearest is chosen by
                ' summed distance: an entry 3 units off in x and 4 in y scores 7 and beats one
                ' scoring 9.
                If Abs(pPosX - NotenBild(r, 2)) < 10 And Abs(NotenBild(r, 3) + ZeileY(NotenBild(r, 1)) - pPosY) < 10 Then

                    pBildAbstand = Abs(pPosX - NotenBild(r, 2)) + Abs(NotenBild(r, 3) + ZeileY(NotenBild(r, 1)) - pPosY)

                    If pBildAbstand < pAbstandMin Then

                        pAbstandMin = pBildAbstand

                        If NotenBereichAktiv > 0 Then
                            pBildGefunden = i
                        Else
                            pBildGefunden = r
                        End If

                    End If

                End If

            Next i

        End If

        ' Finding nothing resets the cursor only if it had been set to the hand by an earlier hit.
        If pNoteGefunden > 0 Or pZeichenGefunden > 0 Or pBildGefunden > 0 Then

            MausStatus = "Gefunden"
            panNotenblatt.Cursor = Cursors.Hand

        Else

            If MausStatus = "Gefunden" Then panNotenblatt.Cursor = Cursors.Default
            MausStatus = "Ruhe"

        End If

    End Sub

    ' Hilfe -> Info: lblinfo zeigt, was unter der Maus liegt (wie lblInfo im Zither-Scanner): die
    ' nächste der drei sichtbaren Zeilen, x / y in Blatt-Einheiten wie NotenBild Spalte 2 / 3, und
    ' der nächste Eintrag dieser Zeile innerhalb 10 Einheiten mit Wert, Notenname und Stimme.
    Private Sub InfoZeigen(ByVal e As MouseEventArgs)
        Dim pPosX, pPosY As Integer
        Dim i, zeile, gefunden As Integer
        Dim pAbstand, pAbstandMin As Integer

        pPosX = (e.X / VGFaktor) - NotenBlattLinkerRand
        pPosY = (e.Y / VGFaktor)
        ' The nearest visible line is chosen, limited to ZeilenMax. Ties keep the upper line
        ' because the comparison is strict.
        zeile = ObersteZeile
        For i = ObersteZeile + 1 To Min(ObersteZeile + 2, ZeilenMax)
            If Abs(pPosY - ZeileY(i)) < Abs(pPosY - ZeileY(zeile)) Then zeile = i
        Next i
        ' From here on y is relative to the chosen line, matching NotenBild column 3.
        pPosY = pPosY - ZeileY(zeile)
        lblinfo.Text = frmZitherSprache.UebersetzenWort("Zeile") & " " & zeile & "   x=" & pPosX & "   y=" & pPosY

        gefunden = 0
        ' Each axis must be below 10, so the summed distance is at most 18. The start value of 20
        ' therefore accepts any candidate.
        pAbstandMin = 20
        For i = 1 To pNotenBildMax
            ' Unlike MouseMove, raw entry indexes are scanned, with no Sort mapping and no voice
            ' filter.
            If NotenBild(i, 1) <> zeile Or Abs(pPosX - NotenBild(i, 2)) >= 10 Or Abs(pPosY - NotenBild(i, 3)) >= 10 Then Continue For
            pAbstand = Abs(pPosX - NotenBild(i, 2)) + Abs(pPosY - NotenBild(i, 3))
            If pAbstand < pAbstandMin Then
                pAbstandMin = pAbstand
                gefunden = i
            End If
        Next i
        ' With no entry nearby, only the line and coordinates are shown.
        If gefunden = 0 Then Exit Sub

        lblinfo.Text = lblinfo.Text & vbCrLf & frmZitherSprache.UebersetzenWort("Wert") & " " & NotenBild(gefunden, 4)
        ' Notenname wie lblReferenzSaite: deutsch mit Oktav-Strichen, sonst mit Oktav-Nummer
        If NotenBild(gefunden, 5) <> 0 Then lblinfo.Text = lblinfo.Text & "   " & NotenName(NotenBild(gefunden, 8), If(Sprache = "D", 4, 5))
        ' The voice is shown for every entry; signs show 0.
        lblinfo.Text = lblinfo.Text & "   " & frmZitherSprache.UebersetzenWort("Stimme") & " " & NotenBild(gefunden, 9)
    End Sub

End Class
