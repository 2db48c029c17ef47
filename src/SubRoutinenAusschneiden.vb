' Cuts a marked range of notes out of the sheet and recolors notes by range or by voice.
' NotenBereichAusschneiden copies each selected note's 13 columns into NotenBildBereich and zeroes
' column 1 to mark the note. It then removes the marked notes, resets the colors through
' BereichFarbeAblegen and redraws at the current scroll position.
Partial Module SubRoutinen

    Public Sub BereichFarbeAblegen(ByVal pA As Integer, ByVal pE As Integer)
        Dim i As Integer
        For i = 1 To pNotenBildMax
            If (i >= pA And i <= pE) Then
                NotenBildHörenFarbe(Sort(i)) = NotenBereichsFarbe
            Else
                ' Column 9 picks the voice: 0 or 1 gives the first-voice color and 2 the second,
                ' while any other value keeps its current color.
                If (NotenBild(Sort(i), 9) = 0) Or (NotenBild(Sort(i), 9) = 1) Then
                    NotenBildHörenFarbe(Sort(i)) = FarbeErsteStimme
                End If
                If (NotenBild(Sort(i), 9) = 2) Then
                    NotenBildHörenFarbe(Sort(i)) = FarbeZweiteStimme
                End If
            End If
        Next

    End Sub
    Public Sub NotenBereichAusschneiden()
        Dim i, j, k As Integer
        Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        For i = BereichsAnfangPointer To BereichsEndePointer
            ' Copying runs before column 1 is zeroed, so the buffer keeps the original value,
            ' indexed by the position i in reading order, as NotenBereichClick reads it back.
            For k = 1 To 13
                NotenBildBereich(i, k) = NotenBild(Sort(i), k)
            Next
            NotenBild(Sort(i), 1) = 0
        Next
        Call NotenbildGelöschtesEntfernen()
        ' Positions start at 1, so the range 0 to 0 matches no note and every note goes back to
        ' its voice color.
        Call BereichFarbeAblegen(0, 0)
        j = frmZither.VScrollBar1.Value
        Call NotenblattZeichnen(j)
        frmZither.MnuNotenblattBearbeitenNotenBereichAusschneiden.Enabled = False
        frmZither.MnuNotenblattBearbeitenNotenBereichMarkieren.Enabled = False
        frmZither.MnuNotenblattBearbeitenNotenBereichEinfügen.Enabled = True
        StatusSpeichernUnter = "BearbeitenNB"
        NotenBlattBearbeitenAktiv = True
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        NotenBereichAktiv = 4
    End Sub

End Module
