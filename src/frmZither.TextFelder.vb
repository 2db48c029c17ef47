' Handles the font button and the mouse on five text boxes that stand for text fields of the
' sheet: boxes 1 to 3 address fields 1 to 3 of voice 1, and boxes 4 and 5 address fields 1 and 2
' of voice 2. A click records the field in TextFeldNummer and advances the string state
' TextMausStatus. In the states BreiteSetzen, HöheSetzen and TextAbBlatt it converts the click
' position to millimetres and writes a new width, height or position into the arrays indexed by
' voice and field. Every such change ends with TextFeldSetzen and DatenGeändert = True. Mouse
' moves only switch cursors, except that in FeldBereit they drop the state back to TextBearbeiten.
' The font button writes to the arrays at (TextStimme, TextFeldNummer), so the field recorded by
' the last click decides what it changes.
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the font dialog preset with the last accepted font and writes the choice to one of two
    ''' targets: the note-text settings while NotenTextAktiv is True, otherwise the text field at
    ''' (TextStimme, TextFeldNummer). Bold and italic are stored as 1 or 0 rather than as Boolean.
    ''' On Cancel nothing is written and LetzteSchriftWahl keeps its old font.
    ''' </summary>
    Private Sub cmdSchrift_Click(sender As Object, e As EventArgs) Handles cmdSchrift.Click
        ' Both branches update LetzteSchriftWahl, so the dialog opens on the font chosen last,
        ' whichever target received it.
        FontDialog1.Font = LetzteSchriftWahl
        If NotenTextAktiv = True Then
            If FontDialog1.ShowDialog() = DialogResult.OK Then
                NotenTextSchriftName = FontDialog1.Font.Name
                NotenTextSchriftGrösse = FontDialog1.Font.Size
                If FontDialog1.Font.Bold = True Then
                    NotenTextSchriftFett = 1
                Else
                    NotenTextSchriftFett = 0
                End If
                If FontDialog1.Font.Italic = True Then
                    NotenTextSchriftSchräg = 1
                Else
                    NotenTextSchriftSchräg = 0
                End If
                LetzteSchriftWahl = FontDialog1.Font
                ' Refills the note-text list so it shows the new font; this branch does not set
                ' DatenGeändert.
                NotenTextListBoxFüllen()
                Exit Sub
            End If
        Else
            If FontDialog1.ShowDialog() = DialogResult.OK Then
                ' Worked case: after a click on TextBox5 with both voices shown, TextStimme is 2
                ' and TextFeldNummer is 2, so this writes to (2, 2).
                SchriftName(TextStimme, TextFeldNummer) = FontDialog1.Font.Name
                SchriftGrösse(TextStimme, TextFeldNummer) = FontDialog1.Font.Size
                If FontDialog1.Font.Bold = True Then
                    SchriftFett(TextStimme, TextFeldNummer) = 1
                Else
                    SchriftFett(TextStimme, TextFeldNummer) = 0
                End If
                If FontDialog1.Font.Italic = True Then
                    SchriftSchräg(TextStimme, TextFeldNummer) = 1
                Else
                    SchriftSchräg(TextStimme, TextFeldNummer) = 0
                End If
                LetzteSchriftWahl = FontDialog1.Font
                ' Redraws the fields from the arrays just written and marks the document as
                ' changed.
                TextFeldSetzen()
                DatenGeändert = True
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Click handler for the box of field 1 of voice 1. The click is converted from pixels to
    ''' millimetres up front because the width, height and move states all consume it. The action
    ''' then depends on TextMausStatus; states not listed, such as TextAbQuelle or FeldBereit, keep
    ''' only the selection changes made at the top.
    ''' </summary>
    Private Sub TextBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick

        ' Example: if PixelProMillimeter were 4, a click at e.X = 120 would give NeueBreite = 30
        ' mm. In TextAbBlatt these two values serve as x and y offsets, not as sizes.
        Dim NeueBreite As Single = e.X / PixelProMillimeter
        Dim NeueHöhe As Single = e.Y / PixelProMillimeter
        ' Stimme is read before TextStimme may be set below, so the array writes in this click use
        ' the voice that was current on entry.
        Dim Stimme As Short = TextStimme
        ' The MouseMove handlers and the font button compare against this number.
        TextFeldNummer = 1
        Dim TF As Short = TextFeldNummer
        ' Switches the form into text editing, clears the other two editing modes and removes the
        ' picture's selection border.
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None

        ' With both voices shown, this box selects voice 1, so later font changes go to voice 1.
        If ZitherBeideStimmen = "ja" Then TextStimme = 1

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' The fixed index (1, 1) is checked regardless of Stimme. An empty field (0) arms
                ' TextAbQuelle with a cross cursor on both the sheet and the box; a filled field
                ' goes to FeldBereit.
                If TextFeldBelegt(1, 1) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox1.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox1.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                ' Width is the click's x distance from the box's left edge, clamped below by
                ' TextFeldMinimum. For example, with a minimum of 10, a click at 6 mm stores 10.
                If NeueBreite > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = NeueBreite
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                If NeueHöhe > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = NeueHöhe
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                ' Adds the click offset to the stored position, so the field moves by how far from
                ' the box's top-left corner the click landed. For example, x 50 mm plus a click at
                ' 12 mm gives 62 mm.
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + NeueBreite
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + NeueHöhe
                TextFeldSetzen()
                TextBox1.Cursor = Cursors.Default
                DatenGeändert = True
                ' Every editing state returns to FeldBereit, so a second click does not repeat the
                ' resize or move.
                TextMausStatus = "FeldBereit"

        End Select

    End Sub

    ''' <summary>
    ''' Gives cursor feedback only, except in FeldBereit, where pointing at anything but the current
    ''' filled field drops the state back to TextBearbeiten so that the next click tests the field
    ''' again.
    ''' </summary>
    Private Sub TextBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseMove

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' IBeam needs TextFeldBelegt to be exactly 1, while the FeldBereit branch below
                ' accepts any value above 0.
                If TextFeldNummer = 1 And TextFeldBelegt(1, 1) = 1 Then
                    TextBox1.Cursor = Cursors.IBeam
                Else
                    TextBox1.Cursor = Cursors.Hand
                End If

            ' All three pending modes show a cross so that the user aims the next click.
            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox1.Cursor = Cursors.Cross

            Case "FeldBereit"
                If TextFeldBelegt(1, 1) > 0 Then
                    ' Only TextFeldNummer is compared, so field number 1 set by TextBox4 also
                    ' shows the IBeam here.
                    If TextFeldNummer = 1 Then
                        TextBox1.Cursor = Cursors.IBeam
                    Else
                        TextBox1.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    End If
                Else
                    ' With an empty field the state returns to TextBearbeiten, which on the next
                    ' click leads to TextAbQuelle.
                    TextBox1.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Same state handling as TextBox1_MouseClick, applied to field 2 of voice 1.
    ''' </summary>
    Private Sub TextBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseClick

        Dim NeueBreite As Single = e.X / PixelProMillimeter
        Dim NeueHöhe As Single = e.Y / PixelProMillimeter
        Dim Stimme As Short = TextStimme
        TextFeldNummer = 2
        Dim TF As Short = TextFeldNummer
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None

        If ZitherBeideStimmen = "ja" Then TextStimme = 1

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' Tests (1, 2), field 2 of voice 1.
                If TextFeldBelegt(1, 2) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox2.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox2.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                If NeueBreite > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = NeueBreite
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                ' Height is the click's y distance from the top edge, with the same lower bound.
                ' For example, at 4 pixels per millimetre, e.Y = 200 gives 50 mm.
                If NeueHöhe > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = NeueHöhe
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + NeueBreite
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + NeueHöhe
                TextFeldSetzen()
                TextBox2.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

        End Select

    End Sub

    ''' <summary>
    ''' Cursor feedback for field 2 of voice 1, following the rules of TextBox1_MouseMove.
    ''' </summary>
    Private Sub TextBox2_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseMove

        Select Case TextMausStatus

            Case "TextBearbeiten"
                If TextFeldNummer = 2 And TextFeldBelegt(1, 2) = 1 Then
                    TextBox2.Cursor = Cursors.IBeam
                Else
                    TextBox2.Cursor = Cursors.Hand
                End If

            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox2.Cursor = Cursors.Cross

            Case "FeldBereit"
                If TextFeldBelegt(1, 2) > 0 Then
                    ' Matches whenever TextFeldNummer is 2, which TextBox5 sets as well.
                    If TextFeldNummer = 2 Then
                        TextBox2.Cursor = Cursors.IBeam
                    Else
                        TextBox2.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    End If
                Else
                    TextBox2.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Same state handling for field 3 of voice 1; with both voices shown it also selects voice 1.
    ''' </summary>
    Private Sub TextBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseClick

        Dim NeueBreite As Single = e.X / PixelProMillimeter
        Dim NeueHöhe As Single = e.Y / PixelProMillimeter
        Dim Stimme As Short = TextStimme
        TextFeldNummer = 3
        Dim TF As Short = TextFeldNummer
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None

        If ZitherBeideStimmen = "ja" Then TextStimme = 1

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' Tests (1, 3); among these handlers only this box sets TextFeldNummer to 3.
                If TextFeldBelegt(1, 3) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox3.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox3.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                If NeueBreite > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = NeueBreite
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                If NeueHöhe > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = NeueHöhe
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                ' The y coordinate works the same way: a stored 80 mm plus a click at 5 mm gives
                ' 85 mm.
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + NeueBreite
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + NeueHöhe
                TextFeldSetzen()
                TextBox3.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

        End Select

    End Sub

    ''' <summary>
    ''' Cursor feedback for field 3 of voice 1.
    ''' </summary>
    Private Sub TextBox3_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseMove

        Select Case TextMausStatus

            Case "TextBearbeiten"
                If TextFeldNummer = 3 And TextFeldBelegt(1, 3) = 1 Then
                    TextBox3.Cursor = Cursors.IBeam
                Else
                    TextBox3.Cursor = Cursors.Hand
                End If

            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox3.Cursor = Cursors.Cross

            Case "FeldBereit"
                If TextFeldBelegt(1, 3) > 0 Then
                    If TextFeldNummer = 3 Then
                        TextBox3.Cursor = Cursors.IBeam
                    Else
                        TextBox3.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    End If
                Else
                    TextBox3.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Same state handling for field 1 of voice 2. It sets TextFeldNummer to 1 just as TextBox1
    ''' does, so only TextStimme tells the two apart.
    ''' </summary>
    Private Sub TextBox4_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox4.MouseClick

        Dim NeueBreite As Single = e.X / PixelProMillimeter
        Dim NeueHöhe As Single = e.Y / PixelProMillimeter
        Dim Stimme As Short = TextStimme
        TextFeldNummer = 1
        Dim TF As Short = TextFeldNummer
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None

        ' With both voices shown this selects voice 2. Otherwise TextStimme keeps its value, so
        ' Stimme and the font target need not match the (2, 1) checked below.
        If ZitherBeideStimmen = "ja" Then TextStimme = 2

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' Tests (2, 1), field 1 of voice 2.
                If TextFeldBelegt(2, 1) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox4.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox4.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                If NeueBreite > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = NeueBreite
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                If NeueHöhe > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = NeueHöhe
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + NeueBreite
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + NeueHöhe
                TextFeldSetzen()
                TextBox4.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

        End Select

    End Sub

    ''' <summary>
    ''' Cursor feedback for field 1 of voice 2.
    ''' </summary>
    Private Sub TextBox4_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox4.MouseMove

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' Compares the field number only with 1, exactly as TextBox1 does.
                If TextFeldNummer = 1 And TextFeldBelegt(2, 1) = 1 Then
                    TextBox4.Cursor = Cursors.IBeam
                Else
                    TextBox4.Cursor = Cursors.Hand
                End If

            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox4.Cursor = Cursors.Cross

            Case "FeldBereit"
                If TextFeldBelegt(2, 1) > 0 Then
                    If TextFeldNummer = 1 Then
                        TextBox4.Cursor = Cursors.IBeam
                    Else
                        TextBox4.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    End If
                Else
                    TextBox4.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Same state handling for field 2 of voice 2.
    ''' </summary>
    Private Sub TextBox5_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox5.MouseClick

        Dim NeueBreite As Single = e.X / PixelProMillimeter
        Dim NeueHöhe As Single = e.Y / PixelProMillimeter
        Dim Stimme As Short = TextStimme
        TextFeldNummer = 2
        Dim TF As Short = TextFeldNummer
        TextBearbeitenAktiv = True
        TrennLinieBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        picBild.BorderStyle = BorderStyle.None

        If ZitherBeideStimmen = "ja" Then TextStimme = 2

        Select Case TextMausStatus

            Case "TextBearbeiten"
                ' Tests (2, 2), field 2 of voice 2.
                If TextFeldBelegt(2, 2) = 0 Then
                    TextMausStatus = "TextAbQuelle"
                    panNotenblatt.Cursor = Cursors.Cross
                    TextBox5.Cursor = Cursors.Cross
                Else
                    TextMausStatus = "FeldBereit"
                    TextBox5.Cursor = Cursors.Default
                    panNotenblatt.Cursor = Cursors.Default
                End If

            Case "BreiteSetzen"
                ' A click exactly at the minimum takes the Else branch and stores the same value.
                ' For example, with TextFeldMinimum at 10, a click at 10 mm stores 10.
                If NeueBreite > TextFeldMinimum Then
                    TextFeldBreite(Stimme, TF) = NeueBreite
                Else
                    TextFeldBreite(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"
                If NeueHöhe > TextFeldMinimum Then
                    TextFeldHöhe(Stimme, TF) = NeueHöhe
                Else
                    TextFeldHöhe(Stimme, TF) = TextFeldMinimum
                End If
                TextFeldSetzen()
                panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "TextAbBlatt"
                TextFeldXPos(Stimme, TF) = TextFeldXPos(Stimme, TF) + NeueBreite
                TextFeldYPos(Stimme, TF) = TextFeldYPos(Stimme, TF) + NeueHöhe
                TextFeldSetzen()
                TextBox5.Cursor = Cursors.Default
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

        End Select

    End Sub

    ''' <summary>
    ''' Cursor feedback for field 2 of voice 2.
    ''' </summary>
    Private Sub TextBox5_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox5.MouseMove

        Select Case TextMausStatus

            Case "TextBearbeiten"
                If TextFeldNummer = 2 And TextFeldBelegt(2, 2) = 1 Then
                    TextBox5.Cursor = Cursors.IBeam
                Else
                    TextBox5.Cursor = Cursors.Hand
                End If

            Case "BreiteSetzen", "HöheSetzen", "TextAbBlatt"
                TextBox5.Cursor = Cursors.Cross

            Case "FeldBereit"
                If TextFeldBelegt(2, 2) > 0 Then
                    If TextFeldNummer = 2 Then
                        TextBox5.Cursor = Cursors.IBeam
                    Else
                        TextBox5.Cursor = Cursors.Hand
                        TextMausStatus = "TextBearbeiten"
                    End If
                Else
                    ' An empty field shows the hand and resets the state, so the next click on it
                    ' can arm TextAbQuelle.
                    TextBox5.Cursor = Cursors.Hand
                    TextMausStatus = "TextBearbeiten"
                End If

        End Select

    End Sub

End Class
