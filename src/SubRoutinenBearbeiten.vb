Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    ' Notenbild: gelöschte Einträge (Spalte 1 = 0) entfernen

    ''' <summary>
    ''' Drops every NotenBild entry whose row (column 1) is 0 and closes the gaps. The kept entries
    ''' are copied in reading order (Sort), so afterwards Sort(i) = i for 1..pNotenBildMax. The
    ''' tables indexed by the raw NotenBild entry move along with it. pNotenBildMax and pNotenBild
    ''' are set to the new count.
    ''' </summary>
    Public Sub NotenbildGelöschtesEntfernen()
        Dim i, k, n As Integer
        Dim pMaxAlt As Integer
        Dim Neu(SpeicherVoll) As Integer            'neue Position -> alter Eintrag

        pMaxAlt = pNotenBildMax
        n = 0
        For i = 1 To pMaxAlt
            k = Sort(i)
            If NotenBild(k, 1) <> 0 Then
                n = n + 1
                Neu(n) = k
            End If
        Next

        ' Felder mit einer Zeile je NotenBild-Eintrag umordnen
        Umordnen(NotenBild, Neu, n, pMaxAlt)
        Umordnen(NotenBildFehler, Neu, n, pMaxAlt)
        Umordnen(NotenBildFehlerZeile, Neu, n, pMaxAlt)
        Umordnen(NotenBildZeichenStimme, Neu, n, pMaxAlt)
        Umordnen(NotenBildStimmeMark, Neu, n, pMaxAlt)
        Umordnen(NotenBildOktaveTaktMark, Neu, n, pMaxAlt)
        Umordnen(NotenBildHörenFarbe, Neu, n, pMaxAlt)
        Umordnen(NotenBildTaktNummer, Neu, n, pMaxAlt)
        Umordnen(NotenBildTaktOffen, Neu, n, pMaxAlt)
        Umordnen(NotenBildTaktOffenPos, Neu, n, pMaxAlt)
        Umordnen(NotenBildMasstab, Neu, n, pMaxAlt)
        Umordnen(AkkGeniNotenBildArray, Neu, n, pMaxAlt)

        For i = 1 To pMaxAlt + 1
            Sort(i) = i
        Next

        pNotenBildMax = n
        pNotenBild = n + 1

    End Sub

    ' Zeile i bekommt den Inhalt der alten Zeile Neu(i); die Zeilen n+1..pMaxAlt werden geleert.
    Private Sub Umordnen(Of T)(ByVal Feld() As T, ByVal Neu() As Integer, ByVal n As Integer, ByVal pMaxAlt As Integer)
        Dim i As Integer
        Dim Alt() As T = CType(Feld.Clone(), T())
        For i = 1 To n
            Feld(i) = Alt(Neu(i))
        Next
        For i = n + 1 To pMaxAlt
            Feld(i) = Nothing
        Next
    End Sub

    Private Sub Umordnen(Of T)(ByVal Feld(,) As T, ByVal Neu() As Integer, ByVal n As Integer, ByVal pMaxAlt As Integer)
        Dim i, j As Integer
        Dim Alt(,) As T = CType(Feld.Clone(), T(,))
        For i = 1 To n
            For j = 0 To Feld.GetUpperBound(1)
                Feld(i, j) = Alt(Neu(i), j)
            Next
        Next
        For i = n + 1 To pMaxAlt
            For j = 0 To Feld.GetUpperBound(1)
                Feld(i, j) = Nothing
            Next
        Next
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Hören: Farben der Noten beim Abspielen

    ''' <summary>
    ''' Stores the playback colour of every entry: the entries of row Zeile take the colour of the
    ''' playback cursor, all others the colour of their voice (as BereichFarbeAblegen). The sheet
    ''' uses these colours while AbspielenLäuft.
    ''' </summary>
    Public Sub HörenFarbeAblegen(ByVal Zeile As Integer)
        Dim i As Integer
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 1) = Zeile Then
                NotenBildHörenFarbe(Sort(i)) = frmZither.lblCursor.BackColor
            Else
                If (NotenBild(Sort(i), 9) = 0) Or (NotenBild(Sort(i), 9) = 1) Then
                    NotenBildHörenFarbe(Sort(i)) = FarbeErsteStimme
                End If
                If (NotenBild(Sort(i), 9) = 2) Then
                    NotenBildHörenFarbe(Sort(i)) = FarbeZweiteStimme
                End If
            End If
        Next
    End Sub

End Module
