' Keeps a restorable copy of the note sheet and changes the sheet in place. NotenBlattRetten
' copies NotenBild, Sort, Tonart, Taktart and a few settings into the Save arrays, and
' NotenBlattErstellen copies them back and resets the editing flags. TransponierenOktave walks the
' entries in Sort order, shifts marked stretches by seven Lage positions and appends marker rows
' at pNotenBild, falling back to NotenBlattErstellen when storage is full. TeilNachObenSchieben
' rebuilds NotenBild from the saved copy with one section moved to the front. The remaining
' routines set the enabled state of menu items on frmZither and fill ZeichenQuelleWert from the
' key of the top line; routines reading the Save arrays see whatever NotenBlattRetten copied last.
Partial Module SubRoutinen


    ''' <summary>
    ''' Shifts entries by seven Lage positions between marks in NotenBildOktaveTaktMark: mark 1
    ''' starts an upward shift, mark -1 a downward one, and an entry with Wert 103 ends either.
    ''' Entries are visited in Sort order, and each shifted entry gets its new Lage in column 7, its
    ''' y from NotenPosY and column 6 from NotenMidi. Rows appended at pNotenBild lie past the
    ''' loop's end bound, which VB evaluates once, so they are not visited.
    ''' </summary>
    Public Sub TransponierenOktave()
        Dim i As Integer
        Dim Wert As Integer
        Dim Lage As Integer
        Dim iSave As Integer
        Dim OktaveAktiv As Integer
        Dim ZeileAktiv As Integer
        Dim XVersatz As Single

        ' Both start at 0, so the first entry with a line number above 0 resets iSave, and no
        ' shift is active before the first mark.
        ZeileAktiv = 0
        OktaveAktiv = 0

        For i = 1 To pNotenBildMax
            Wert = NotenBild(Sort(i), 4)
            Lage = NotenBild(Sort(i), 7)
            'nächste Zeile finden
            If NotenBild(Sort(i), 1) > ZeileAktiv Then
                ' iSave holds the loop index of the last Wert 103 entry on the current line;
                ' resetting it at each new line keeps a marker from being placed relative to an
                ' entry on an earlier line.
                iSave = 0
                ZeileAktiv = NotenBild(Sort(i), 1)
            End If
            'SichereOktave füllen
            If NotenBildOktaveTaktMark(Sort(i)) = 1 Then
                OktaveAktiv = 1
                ' The appended marker row takes the line of the marked entry, Wert 56, Lage 2 and
                ' y position NotenPosY(2).
                NotenBild(pNotenBild, 1) = NotenBild(Sort(i), 1)
                ' Example: if a Wert 103 entry earlier on this line sits at x 120, the marker goes
                ' to 124; with none since the line began, it goes to NotenAnfangX - 2.
                If iSave > 0 Then
                    XVersatz = NotenBild(Sort(iSave), 2) + 4  'Vers. = Anacrusic
                Else
                    XVersatz = NotenAnfangX - 2
                End If
                NotenBild(pNotenBild, 2) = XVersatz
                NotenBild(pNotenBild, 3) = NotenPosY(2)
                NotenBild(pNotenBild, 4) = 56
                NotenBild(pNotenBild, 5) = 0
                NotenBild(pNotenBild, 6) = 0
                NotenBild(pNotenBild, 7) = 2
                NotenBild(pNotenBild, 9) = 0
                ' Sort maps the new position to its own row, so the appended row is reachable
                ' through Sort like the others.
                Sort(pNotenBild) = pNotenBild
                ' pNotenBild only advances while below SpeicherVoll. At the limit the sheet is
                ' restored from the saved copy by NotenBlattErstellen and the whole shift is
                ' abandoned, including the changes already made to earlier entries and the row
                ' just written.
                If pNotenBild < SpeicherVoll Then
                    pNotenBild += 1
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
                    NotenBlattErstellen()
                    Exit Sub
                End If
            End If
            ' The -1 mark is consumed: column 1 is set to 0 and the mark is cleared, so a later
            ' pass does not act on it again. The downward shift then lasts until an entry with Wert
            ' 103.
            If NotenBildOktaveTaktMark(Sort(i)) = -1 Then
                OktaveAktiv = -1
                NotenBild(Sort(i), 1) = 0
                NotenBildOktaveTaktMark(Sort(i)) = 0
            End If

            ' Column 5 splits entries into two kinds: with 0, only Wert -2, -1 and 1 are moved and
            ' y comes straight from NotenPosY; otherwise Wert 2 to 32 are moved, clamped to
            ' 1..NotenPosMax, with y set to NotenPosY(Lage) + 1.
            If NotenBild(Sort(i), 5) = 0 Then
                If OktaveAktiv = 1 Then
                    ' Only Wert -2, -1 and 1 are shifted here, by 7 table positions and without a
                    ' range check. All other values are left unchanged.
                    If Wert <> -2 And Wert <> -1 And Wert <> 1 Then
                    Else
                        Lage = Lage + 7
                        NotenBild(Sort(i), 7) = Lage
                        NotenBild(Sort(i), 3) = NotenPosY(Lage)
                        NotenBild(Sort(i), 6) = NotenMidi(Lage)
                    End If
                End If
                If OktaveAktiv = -1 Then
                    If Wert <> -2 And Wert <> -1 And Wert <> 1 Then
                    Else
                        Lage = Lage - 7
                        NotenBild(Sort(i), 7) = Lage
                        NotenBild(Sort(i), 3) = NotenPosY(Lage)
                        NotenBild(Sort(i), 6) = NotenMidi(Lage)
                    End If
                End If
                ' An entry with Wert 103 ends the shift. Its index is kept, and its column 2 places
                ' the next marker entry on this line.
                If Wert = 103 Then
                    iSave = i
                    OktaveAktiv = 0
                End If
            Else
                If OktaveAktiv = 1 Then

                    ' Any Wert outside 2 to 32 falls through the Select unchanged.
                    Select Case Wert

                        Case 2 To 32
                            Lage = Lage + 7
                            ' In a single-line If, every statement after Then runs only when the
                            ' value is out of range, including the error text and
                            ' TransponierenMisslungen. Example: Lage = NotenPosMax - 3 gives
                            ' NotenPosMax + 4, which is stored as NotenPosMax and flagged.
                            If Lage > NotenPosMax Then Lage = NotenPosMax : NotenBildFehler(Sort(i)) = "Ausser Bereich" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1) : TransponierenMisslungen = True
                            NotenBild(Sort(i), 7) = Lage
                            NotenBild(Sort(i), 3) = NotenPosY(Lage) + 1
                            NotenBild(Sort(i), 6) = NotenMidi(Lage)

                    End Select


                End If
                If OktaveAktiv = -1 Then

                    Select Case Wert

                        Case 2 To 32
                            Lage = Lage - 7
                            ' Same clamp at the low end: Lage = 3 gives -4, which is stored as 1
                            ' and flagged.
                            If Lage < 1 Then Lage = 1 : NotenBildFehler(Sort(i)) = "Ausser Bereich" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1) : TransponierenMisslungen = True
                            NotenBild(Sort(i), 7) = Lage
                            NotenBild(Sort(i), 3) = NotenPosY(Lage) + 1
                            NotenBild(Sort(i), 6) = NotenMidi(Lage)

                    End Select

                End If
            End If

        Next

        ' pNotenBild points one past the last used row, so the count now includes the marker rows
        ' appended during the loop.
        pNotenBildMax = pNotenBild - 1

        ' Called after pNotenBildMax is updated; the entries whose column 1 was set to 0 for a -1
        ' mark are still in the arrays at this point.
        NotenbildGelöschtesEntfernen()

    End Sub

    ''' <summary>
    ''' Takes the snapshot that NotenBlattErstellen and TeilNachObenSchieben read back: rows 1 to
    ''' pNotenBildMax with columns 1 to 12, their Sort entries, the key and time signature of each
    ''' line up to ZeilenMax, plus path, count and instrument. Rows above pNotenBildMax in the Save
    ''' arrays keep their earlier contents. Afterwards transposing is allowed and no rebuild is
    ''' pending.
    ''' </summary>
    Public Sub NotenBlattRetten()

        Dim i, j As Short

        'NotenSave
        For i = 1 To pNotenBildMax
            SortSave(i) = Sort(i)

            For j = 1 To 12
                NotenBildSave(i, j) = NotenBild(i, j)
            Next

        Next


        For i = 1 To ZeilenMax
            TonartSave(i) = Tonart(i)
            TaktartSave(i) = Taktart(i)
        Next

        PfadUndDateiNameSave = PfadUndDateiName
        pNotenBildMaxSave = pNotenBildMax
        InstrumentNummerSave = InstrumentNummer
        TransponierenErlaubt = True
        NotenBlattErstellenNötig = False

    End Sub

    ''' <summary>
    ''' Restores the snapshot from NotenBlattRetten. Sort and NotenBild are cleared completely
    ''' first, so rows beyond the saved count, such as marker rows appended by TransponierenOktave,
    ''' are zeroed rather than left behind. Error, range and chord arrays are emptied, the editing
    ''' and transposing flags reset, and the transpose menus enabled again.
    ''' </summary>
    Public Sub NotenBlattErstellen()

        Dim i, j As Short

        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        pNotenBildMax = pNotenBildMaxSave

        For i = 1 To pNotenBildMax
            Sort(i) = SortSave(i)
            For j = 1 To 12
                NotenBild(i, j) = NotenBildSave(i, j)
            Next
        Next

        For i = 1 To ZeilenMax
            Tonart(i) = TonartSave(i)
            Taktart(i) = TaktartSave(i)
        Next

        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)

        PfadUndDateiName = PfadUndDateiNameSave
        InstrumentNummer = InstrumentNummerSave
        DatenGeändert = False
        NotenBlattErstellenNötig = False
        TaktNummernAlt = False
        StatusSpeichernUnter = ""
        StatusStückBearbeiten = True
        TransponierenAktiv = False
        TransponierenErlaubt = True
        TransponierenMisslungen = False
        NotenBereichAktiv = 0

        ' The next appended row goes straight after the restored ones; with 40 saved rows,
        ' pNotenBild becomes 41.
        pNotenBild = pNotenBildMax + 1

        TransponierenEnable()

    End Sub

    ''' <summary>
    ''' Greys out the transpose and sheet-edit menu items; only the transpose-original item stays
    ''' available, and only while TransponierenAktiv is set.
    ''' </summary>
    Public Sub TransponierenDisable()

        If TransponierenAktiv = True Then
            frmZither.mnuTransponierenOriginal.Enabled = True
        Else
            frmZither.mnuTransponierenOriginal.Enabled = False

        End If
        frmZither.mnuTransponierenNachEDur.Enabled = False
        frmZither.mnuTransponierenNachADur.Enabled = False
        frmZither.mnuTransponierenNachDDur.Enabled = False
        frmZither.mnuTransponierenNachGDur.Enabled = False
        frmZither.mnuTransponierenNachCDur.Enabled = False
        frmZither.mnuTransponierenNachFDur.Enabled = False
        frmZither.mnuTransponierenNachBDur.Enabled = False
        frmZither.mnuTransponierenNachViertelTakt.Enabled = False
        frmZither.mnuTransponieren2Stimme.Enabled = False
        frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = False
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = False

    End Sub

    ''' <summary>
    ''' Enables the transpose menu and its targets, with two conditions: the second-voice item needs
    ''' AnzahlNotenStimme2 above 1, and the empty-line item is only switched on while ZeilenZahl is
    ''' below 8; at 8 or more it keeps whatever state it had.
    ''' </summary>
    Public Sub TransponierenEnable()

        frmZither.mnuTransponieren.Enabled = True
        frmZither.mnuTransponierenOriginal.Enabled = True
        frmZither.mnuTransponierenNachEDur.Enabled = True
        frmZither.mnuTransponierenNachADur.Enabled = True
        frmZither.mnuTransponierenNachDDur.Enabled = True
        frmZither.mnuTransponierenNachGDur.Enabled = True
        frmZither.mnuTransponierenNachCDur.Enabled = True
        frmZither.mnuTransponierenNachFDur.Enabled = True
        frmZither.mnuTransponierenNachBDur.Enabled = True
        frmZither.mnuTransponierenNachViertelTakt.Enabled = True
        If AnzahlNotenStimme2 > 1 Then
            frmZither.mnuTransponieren2Stimme.Enabled = True
        Else
            frmZither.mnuTransponieren2Stimme.Enabled = False
        End If
        frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = True
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = True
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = True
        If ZeilenZahl < 8 Then
            frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Disables the sheet-editing items, keeping the view-original item on only while
    ''' NotenBlattBearbeitenAktiv is set. The note-range item is switched off only when
    ''' NotenBereichAktiv is 0; otherwise it is left as it was.
    ''' </summary>
    Public Sub BearbeitenDisable()

        If NotenBlattBearbeitenAktiv = True Then

            frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = True

        Else
            frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = False

        End If
        frmZither.mnuNotenblattBearbeitenKomprimieren.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerTakt.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = False
        frmZither.mnuNotenblattBearbeitenStimmeAustauschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenStimmeLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenRastern.Enabled = False
        frmZither.mnuNotenblattBearbeitenWHEntfernen.Enabled = False
        frmZither.mnuNotenblattBearbeitenOktaveEntfernen.Enabled = False
        frmZither.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = False
        frmZither.mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = False
        frmZither.mnuNotenblattBearbeitenStückInfo.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilNachOben.Enabled = False
        frmZither.mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = False
        frmZither.mnuZitherBlatt12ZurückSetzen.Enabled = False
        If NotenBereichAktiv = 0 Then frmZither.MnuNotenblattBearbeitenNotenBereich.Enabled = False


    End Sub

    ''' <summary>
    ''' Fills slots 15 to 22 of ZeichenQuelleWert with one character code each, chosen by the key of
    ''' the top shown line, ObersteZeile. Keys -1 to 2 give the same eight codes; each further step
    ''' swaps one more slot for another letter: key 3 changes slot 20 and key 4 also slot 17, while
    ''' -2 changes slot 19, -3 adds slot 15 and -4 adds slot 18. Keys outside -4 to 4 leave the
    ''' slots as they were.
    ''' </summary>
    Public Sub AkkordQuelleSetzen()

        ' The flag is cleared on every call, even when the key matches no case.
        AkkordQuelleKorrigiert = False

        Select Case Tonart(ObersteZeile)
            Case -4
                ZeichenQuelleWert(15) = Asc("K") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("N") 'd
                ZeichenQuelleWert(19) = Asc("O") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case -3
                ZeichenQuelleWert(15) = Asc("K") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("O") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case -2
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("O") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case -1
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case 0
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case 1
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case 2
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("F") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case 3
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("C") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("P") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
            Case 4
                ZeichenQuelleWert(15) = Asc("A") 'g
                ZeichenQuelleWert(16) = Asc("B") 'b
                ZeichenQuelleWert(17) = Asc("M") 'c
                ZeichenQuelleWert(18) = Asc("D") 'd
                ZeichenQuelleWert(19) = Asc("E") 'e
                ZeichenQuelleWert(20) = Asc("P") 'f
                ZeichenQuelleWert(21) = Asc("G") 'g
                ZeichenQuelleWert(22) = Asc("H") 'h
        End Select

    End Sub

    ''' <summary>
    ''' Moves one section of the sheet to the front. A section starts at the entry whose Wert is 110
    ''' + TeilNrNachOben and runs up to the entry before the next Wert 111 to 114, or to the last
    ''' entry. Example: with 10 entries and a section at positions 4 to 6, positions 1 to 3 receive
    ''' entries 4 to 6, positions 4 to 6 receive 1 to 3, and 7 to 10 keep their order.
    ''' </summary>
    Public Sub TeilNachObenSchieben()

        Dim i, j, k, TeilAnfang, TeilEnde As Integer

        For i = 1 To pNotenBildMax

            ' The end test runs before the start test, so the start marker itself never closes the
            ' section; if the marker is the last entry, TeilEnde stays 0 and the missing-part
            ' message is shown.
            If TeilAnfang > 0 Then
                If NotenBild(Sort(i), 4) > 110 And NotenBild(Sort(i), 4) < 115 Then
                    TeilEnde = i - 1
                    Exit For
                Else
                    If i = pNotenBildMax Then
                        TeilEnde = i 'letzte Note ist letzte des Teils
                        Exit For
                    End If
                End If
            End If
            If NotenBild(Sort(i), 4) = 110 + TeilNrNachOben Then
                TeilAnfang = i
            End If
        Next
        ' TeilAnfang is only 0 when no entry carries the start marker; TeilEnde is also 0 when the
        ' marker is the last entry.
        If TeilAnfang = 0 Or TeilEnde = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Teil fehlt !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If

        ' Rows are copied from NotenBildSave, not from NotenBild, so no source row is overwritten
        ' while positions are filled. Only columns 1 to 9 are copied, the source row is looked up
        ' through the current Sort, and the last loop runs to pNotenBildMaxSave.
        j = 0
        For k = TeilAnfang To TeilEnde
            j += 1
            For i = 1 To 9
                NotenBild(Sort(j), i) = NotenBildSave(Sort(k), i)
            Next
        Next
        For k = 1 To TeilAnfang - 1
            j += 1
            For i = 1 To 9
                NotenBild(Sort(j), i) = NotenBildSave(Sort(k), i)
            Next
        Next
        For k = TeilEnde + 1 To pNotenBildMaxSave
            j += 1
            For i = 1 To 9
                NotenBild(Sort(j), i) = NotenBildSave(Sort(k), i)
            Next
        Next
        ' The three layout routines run on the reordered rows before the sheet is drawn.
        MasstabFüllen()
        PositionenKorrigieren()
        ZusammenschiebenOptimieren()

        ' These flags record that the sheet was edited and differs from the saved copy;
        ' StatusSpeichernUnter records which edit it was.
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "TeilNachOben"
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        ' When the scroll bar is already at 1, assigning it changes no value, so the top line is
        ' set and the sheet drawn directly here.
        If Not frmZither.VScrollBar1.Value = 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If
        ' FehlerZusammenschieben is only reported here, after drawing; the reordered data is kept
        ' either way.
        If FehlerZusammenschieben = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))

    End Sub


End Module
