' Fills the accidental table from a line's key, derives the line count and the file name parts,
' updates the title labels and menus, and transposes every line of the piece. All routines work on
' shared module state: the NotenBild table (entries 1 to pNotenBildMax, read through the Sort
' index), the per-line key arrays Tonart, TonartAlt and TonartNeu, and the controls of frmZither.
' Transponieren sorts and counts lines first, because its key loops run from 1 to ZeilenZahl. It
' then checks every new key against the range -4 to 4 before any Tonart entry is written. Outside
' control mode, a rejected key therefore leaves all keys unchanged. AnsichtOriginalEinschalten is
' the common way back to the untransposed note sheet.
Option Strict Off
Option Explicit On
Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    'Vorzeichen setzen
    Public Sub VorzeichenFüllen(ByRef zeile As Short)

        ' Clearing first means a key outside -4 to 4, including 0, leaves every position at 0.
        ' Each case below repeats the groups of the smaller key of the same sign and adds one more
        ' group.
        Array.Clear(Vorzeichen, 0, Vorzeichen.Length)

        Select Case Tonart(zeile)
            ' Positions repeat every 7 indices, so each accidental is set in three places. For
            ' example, key 1 sets 7, 14 and 21 to +1, and key 2 adds 4, 11 and 18. zeile is only
            ' read.
            Case 1
                Vorzeichen(7) = 1
                Vorzeichen(14) = 1
                Vorzeichen(21) = 1
            Case 2
                Vorzeichen(7) = 1
                Vorzeichen(14) = 1
                Vorzeichen(21) = 1
                Vorzeichen(4) = 1
                Vorzeichen(11) = 1
                Vorzeichen(18) = 1
            Case 3
                Vorzeichen(7) = 1
                Vorzeichen(14) = 1
                Vorzeichen(21) = 1
                Vorzeichen(4) = 1
                Vorzeichen(11) = 1
                Vorzeichen(18) = 1
                Vorzeichen(1) = 1
                Vorzeichen(8) = 1
                Vorzeichen(15) = 1
            Case 4
                Vorzeichen(7) = 1
                Vorzeichen(14) = 1
                Vorzeichen(21) = 1
                Vorzeichen(4) = 1
                Vorzeichen(11) = 1
                Vorzeichen(18) = 1
                Vorzeichen(1) = 1
                Vorzeichen(8) = 1
                Vorzeichen(15) = 1
                Vorzeichen(5) = 1
                Vorzeichen(12) = 1
                Vorzeichen(19) = 1
            ' Negative keys store -1 in their own groups, starting with 3, 10 and 17. Key -4
            ' shares only the group 5, 12, 19 with key 4.
            Case -1
                Vorzeichen(3) = -1
                Vorzeichen(10) = -1
                Vorzeichen(17) = -1
            Case -2
                Vorzeichen(3) = -1
                Vorzeichen(10) = -1
                Vorzeichen(17) = -1
                Vorzeichen(6) = -1
                Vorzeichen(13) = -1
                Vorzeichen(20) = -1
            Case -3
                Vorzeichen(3) = -1
                Vorzeichen(10) = -1
                Vorzeichen(17) = -1
                Vorzeichen(6) = -1
                Vorzeichen(13) = -1
                Vorzeichen(20) = -1
                Vorzeichen(2) = -1
                Vorzeichen(9) = -1
                Vorzeichen(16) = -1
            Case -4
                Vorzeichen(3) = -1
                Vorzeichen(10) = -1
                Vorzeichen(17) = -1
                Vorzeichen(6) = -1
                Vorzeichen(13) = -1
                Vorzeichen(20) = -1
                Vorzeichen(2) = -1
                Vorzeichen(9) = -1
                Vorzeichen(16) = -1
                Vorzeichen(5) = -1
                Vorzeichen(12) = -1
                Vorzeichen(19) = -1
        End Select
    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub MidiNrKorrFüllen()
        Dim i As Short

        ' Copies column 6 of every entry into column 8, so column 8 starts equal to column 6
        ' before anything else changes it.
        For i = 1 To pNotenBildMax
            NotenBild(i, 8) = NotenBild(i, 6)
        Next

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub ZeilenZahlBerechnen()
        Dim i As Short

        ' The line count is the largest column-1 value over all entries. With no entries, or only
        ' values ≤ 0, it stays 0, and the per-line loops in Transponieren then do nothing.
        ZeilenZahl = 0
        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) > ZeilenZahl Then ZeilenZahl = NotenBild(i, 1)
        Next

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub PfadDateiNameTrennen()
        Dim i As Integer

        Dim Text As String = PfadUndDateiName
        ' Without a backslash (or, under Mono, a slash), Pfad and DateiName keep their earlier values. Example:
        ' "C:\Noten\Lied.txt" gives Pfad "C:\Noten\", DateiName "Lied.txt" and DateiNameOhneExt
        ' "Lied".
        i = Text.LastIndexOfAny({"\"c, "/"c})
        If i >= 0 Then
            Pfad = Text.Substring(0, i + 1)
            DateiName = Text.Substring(i + 1, Len(Text) - i - 1)
        End If

        ' The extension split works on DateiName even when no separator was found above, so it
        ' then uses the name from an earlier call. Without a dot, DateiNameOhneExt keeps its
        ' earlier value; a leading dot, as in ".txt", gives an empty name.
        Text = DateiName
        i = Text.LastIndexOf(".")
        If i >= 0 Then
            DateiNameOhneExt = Text.Substring(0, i)
        End If

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub TitelSchreiben()

        frmZither.lblTitel.Text = StückName
        frmZither.lblKomponist.Text = Komponist
        frmZither.lblDateiName.Text = PfadUndDateiName

        ' With both voices shown, the caption always says original, and the wording depends on
        ' which voices have notes. For example, 12 notes in voice 1 and none in voice 2 shows only
        ' the first voice's name. If both flags are False, none of the three blocks runs and
        ' lblTitelStimme keeps its previous text.
        If AnsichtErsteStimme = True And AnsichtZweiteStimme = True Then
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 > 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & " und " & StimmeBezeichnung2 & "  original )"
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 = 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  original )"
            If AnzahlNotenStimme1 = 0 And AnzahlNotenStimme2 > 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  original )"
            If AnzahlNotenStimme1 = 0 And AnzahlNotenStimme2 = 0 Then frmZither.lblTitelStimme.Text = "(  Original )"
        End If
        If AnsichtErsteStimme = True And AnsichtZweiteStimme = False Then
            ' The translated notengerecht caption appears only when a single voice is shown.
            If AnsichtNotenGerecht = True Then
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  " & frmZitherSprache.UebersetzenWort("notengerecht") & " )"
            Else
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  original )"
            End If
        End If
        If AnsichtErsteStimme = False And AnsichtZweiteStimme = True Then
            If AnsichtNotenGerecht = True Then
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  " & frmZitherSprache.UebersetzenWort("notengerecht") & " )"
            Else
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  original )"
            End If
        End If


    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub AnsichtOriginalEinschalten()

        ' Switches to the untransposed note sheet with both voices and clears the transposition
        ' flags; TransponierenEnable is called only after they are reset.
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        StatusStückBearbeiten = True

        frmZither.mnuHören.Enabled = True
        frmZither.gbxQuelle.Visible = True
        frmZither.lblCursor.Visible = False
        frmZither.lblAkkorde.Visible = True
        frmZither.lblZeichen.Visible = True
        frmZither.lblTeilNr.Visible = True

        frmZither.mnuTransponieren.Enabled = True
        TransponierenMisslungen = False
        TransponierenAktiv = False
        TransponierenEnable()

        frmZither.mnuTonart.Enabled = True
        frmZither.mnuTaktart.Enabled = True
        frmZither.mnuStück.Enabled = True

        PlayerSchliessen()
        TaktNummernAlt = False

        frmZither.ListBox1.Visible = False
        TextfelderRuhePosition()
        frmZither.picBild.Visible = False

        ' The pointers are zeroed before BereichFarbeAblegen, so it receives the empty range 0 to
        ' 0.
        NotenBereichAktiv = 0
        BereichsAnfangPointer = 0
        BereichsEndePointer = 0
        BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)

        frmZither.VScrollBar1.Visible = True
        ' Assigning the value the bar already has raises no ValueChanged event, so when it is
        ' already at 1 this branch sets ObersteZeile and draws the sheet itself.
        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub VorzeichenStimmeSetzen()
        Dim i, k, Wert As Integer

        ' Cleared first, so entries that are skipped or find no match end with 0.
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)

        For i = 1 To pNotenBildMax Step 1

            ' Entries with nonzero column 5 are never sources; they serve only as the matches
            ' searched for below.
            Select Case True
                Case NotenBild(Sort(i), 5) <> 0
                    '--> Schlaginstrument
                Case Else

                    Wert = NotenBild(Sort(i), 4)
                    Select Case Wert
                        Case -2, -1, 1
                            ' The search starts at i, but entry i itself has column 5 = 0, so only
                            ' a later note with the same column 7 can match. Entries
                            ' without a match keep the cleared value 0.
                            For k = i To pNotenBildMax Step 1

                                If NotenBild(Sort(k), 5) <> 0 Then
                                    '------- Schlaginstrument
                                    If NotenBild(Sort(k), 7) = NotenBild(Sort(i), 7) Then
                                        NotenBildZeichenStimme(Sort(i)) = NotenBild(Sort(k), 9)
                                        Exit For
                                    End If
                                End If
                            Next
                    End Select
            End Select

        Next

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub AlleMenuEnabled()

        ' Turns every top-level menu back on without changing any other state.
        frmZither.mnuDatei.Enabled = True
        frmZither.mnuStück.Enabled = True
        frmZither.mnuTaktart.Enabled = True
        frmZither.mnuTonart.Enabled = True
        frmZither.mnuAnsicht.Enabled = True
        frmZither.mnuTransponieren.Enabled = True
        frmZither.mnuZitherBlatt.Enabled = True
        frmZither.mnuDrucken.Enabled = True
        frmZither.mnuNotenblattBearbeiten.Enabled = True
        frmZither.mnuHören.Enabled = True
        frmZither.mnuEinstellungen.Enabled = True
    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub Transponieren()
        Dim i As Integer
        Dim Intervall As Integer
        Dim Text As String
        Dim TonartText As String

        ' Errors and voice marks from an earlier attempt are cleared. TransponierenMisslungen is
        ' reset for the same reason, since it is tested after the note, chord and octave steps.
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(NotenBildStimmeMark, 0, NotenBildStimmeMark.Length)

        TransponierenMisslungen = False
        ' In control mode the sheet rebuild flag is left alone.
        If TransponierenKontrolleAktiv = False Then NotenBlattErstellenNötig = True
        ' Sorting and counting come first, because the key loops below run from 1 to ZeilenZahl;
        ' OktaveMarkieren runs on the sorted table.
        SortierenNotenBild()
        ZeilenZahlBerechnen()
        OktaveMarkieren()

        If TransponierenStimme > 0 Then
            TonartNeu(1) = Tonart(1)
            TransponierenStimmeMarkieren()
        End If

        For i = 1 To ZeilenMax
            TonartAlt(i) = Tonart(i)
        Next

        Intervall = TonartNeu(1) - Tonart(1)
        For i = 1 To ZeilenZahl
            TonartNeu(i) = TonartAlt(i) + Intervall

            ' Only -4 to 4 are accepted, the same range VorzeichenFüllen handles. Values beyond ±7
            ' leave TonartText empty in the message.
            If TonartNeu(i) < -4 Or TonartNeu(i) > 4 Then
                TonartText = ""
                Select Case TonartNeu(i)
                    Case -5
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("des") & ") (bbbbb)"
                    Case -6
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("ges") & ") (bbbbbb)"
                    Case -7
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("h") & ") (bbbbbbb)"
                    Case 5
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("h") & ") (#####)"
                    Case 6
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("fis") & ") (######)"
                    Case 7
                        TonartText = "(" & frmZitherSprache.UebersetzenWort("cis") & ") (#######)"
                End Select

                ' Restores the line's old key. Outside control mode the routine reports the line
                ' and returns through AnsichtOriginalEinschalten before any Tonart entry changes.
                ' In control mode it only records the failure and leaves the check loop, and the
                ' steps below still run.
                TonartNeu(i) = TonartAlt(i)
                If TransponierenKontrolleAktiv = False Then
                    MsgBox(frmZitherSprache.UebersetzenWort("Auf ") & TonartText & " " & frmZitherSprache.UebersetzenSatz("in Zeile ") & i & frmZitherSprache.UebersetzenSatz(" kann nicht transponiert werden !"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
                    AnsichtOriginalEinschalten()
                    Exit Sub
                Else
                    TransponierenKontrolleMisslungen = True
                    Exit For
                End If
            End If
        Next

        ' Each line's key is written before that line's notes and chords are transposed, one line
        ' at a time.
        For i = 1 To ZeilenZahl
            Tonart(i) = TonartNeu(i)
            TransponierenNoten(i)
            TransponierenAkkorde(i)
        Next

        TransponierenOktave()

        ' Among the messages, later assignments win, so with both TiefHoch flags set the
        ' second-voice text is shown.
        If TransponierenMisslungen Then
            If TransponierenKontrolleAktiv = False Then
                Text = frmZitherSprache.UebersetzenSatz("Das Stück kann nicht transponiert werden !")
                If TiefHoch1Aktiv Then Text = frmZitherSprache.UebersetzenSatz("Die 1.Stimme kann nicht transponiert werden !")
                If TiefHoch2Aktiv Then Text = frmZitherSprache.UebersetzenSatz("Die 2.Stimme kann nicht transponiert werden !")
                MsgBox(Text & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach OK rot markiert"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
            Else
                TransponierenKontrolleMisslungen = True
            End If
        End If

        '---> Tonart auf max oberen Wert
        For i = ZeilenZahl + 1 To ZeilenMax
            Tonart(i) = TonartNeu(ZeilenZahl)
        Next

        ' Sorted again after the notes changed, so Sort matches the transposed table.
        SortierenNotenBild()

        ' State, scroll position and error display change only for a real transposition, not in
        ' control mode or while TransponierenStimmeTiefHochAktiv is set. TransponierenStimme
        ' decides which save status name is stored.
        If TransponierenKontrolleAktiv = False And TransponierenStimmeTiefHochAktiv = False Then
            TransponierenAktiv = True
            TransponierenErlaubt = False
            If TransponierenStimme > 0 Then
                StatusSpeichernUnter = "TransponierenStimme"
            Else
                StatusSpeichernUnter = "Transponieren"
            End If
            StatusStückBearbeiten = False

            If frmZither.VScrollBar1.Value <> 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If

            FehlerzeileObenZeigen()
        End If

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Sub TransponierenStimmeMarkieren()
        Dim i, k, Wert As Integer
        Dim Lage As Integer

        ' Transponieren clears NotenBildStimmeMark before calling this, so entries that get no
        ' mark stay 0.
        For i = 1 To pNotenBildMax Step 1

            Wert = NotenBild(Sort(i), 4)
            Lage = NotenBild(Sort(i), 7)
            Select Case Wert

                ' Unlike VorzeichenStimmeSetzen, the search starts at i + 1 and does not check
                ' column 5 of entry i. The first later entry with nonzero column 5 and the same
                ' column 7 gives its column 9.
                Case -2, -1, 1
                    '--> Töne, die transponiert wurden
                    For k = i + 1 To pNotenBildMax Step 1
                        If NotenBild(Sort(k), 5) <> 0 And NotenBild(Sort(k), 7) = Lage Then
                            NotenBildStimmeMark(Sort(i)) = NotenBild(Sort(k), 9)
                            Exit For
                        End If
                    Next

                ' Notes of value 2 to 32 carry their own column 9 as the mark.
                Case 2 To 32
                    '--> Schlaginstrument
                    If NotenBild(Sort(i), 5) <> 0 Then
                        ' This happens only when column 5 is nonzero; a value of 2 to 32 with
                        ' column 5 = 0 gets no mark.
                        NotenBildStimmeMark(Sort(i)) = NotenBild(Sort(i), 9)
                    End If
            End Select

        Next


    End Sub
    '-----------------------------------------------------------------------------------------
End Module
