''' <summary>
''' Keeps no state of its own: every routine reads and rewrites the shared table BildNotenBild. Its
''' rows are visited through the index array BildSort, in order of sheet line then X position, up to
''' BildNotenBildMax. Column 1 holds the sheet line and is set to 0 to delete a row. Column 2 is the
''' X position, column 4 the value code (2 to 32 note values, 103 bar line), column 7 the staff
''' position and column 9 the voice. Appended rows only take their place in BildSort after
''' SortierenBildNotenBild runs again.
''' </summary>
Module ScanKorrekturen

    ''' <summary>
    ''' Runs the whole clean-up in a fixed order, and each step relies on the table state left by
    ''' the ones before it, so reordering the calls changes the results. Voices are assigned before
    ''' the steps that filter on column 9. Time signatures are settled before the value checks that
    ''' read BildTaktart. Bar lines are aligned only after X positions have been rastered.
    ''' </summary>
    Public Sub NotenBlattKorrigieren()

        ' Every pass walks rows through BildSort, so the order must be built from the current
        ' table before anything else reads it.
        SortierenBildNotenBild()


        ' Overlapping rest entries go first so they do not feed into the bar sums that the
        ' bar-line insertion and time-signature steps compute.
        PausenKorrigieren()
        ' Needs the codes already in BildTaktart to know which total closes a line; it re-sorts
        ' afterwards, so the inserted bar lines are in reading order for the following passes.
        TaktstricheAmZeilenEndeEinfügen()
        VorigeNotenLöschen()                       'Wird noch nicht gebraucht
        ' Voices are assigned from chord stacks only for these ZeilenAusgabe values; for any other
        ' value column 9 keeps whatever it held on entry.
        Select Case ZeilenAusgabe
            Case 123, 135, 147, 246, 258
                StimmenBestimmen()
        End Select
        ' Fills BildAnzahlStimme1, BildAnzahlStimme2 and BildAnzahlStimme3Plus from the current
        ' voice numbers.
        StimmenZählen()
        ' Derives a time signature code per sheet line from the bar totals; ZuGrosseNotenMarkieren
        ' and TaktWertFehlerKorrigieren read these codes next.
        TaktArtBestätigen()
        ZuGrosseNotenMarkieren()
        TaktWertFehlerKorrigieren()
        ' Accidentals with no note of the same staff position close after them are deleted here,
        ' before the second voice count.
        VorzeichenLöschen()
        ' Recounted because the deletions since the first count can change the third-voice total
        ' that the prompt below tests.
        StimmenZählen()

        ' Only asks when at least one counted entry carries voice 3 or higher; answering no leaves
        ' those voices in the table for all later steps.
        If BildAnzahlStimme3Plus > 0 Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es hat mehr als 2 Stimmen") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Sollen diese Noten entfernt werden?"), vbYesNo + vbQuestion, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = vbYes Then
                ' Also moves the accidentals of removed notes onto matching notes of voices 1 and
                ' 2, appending them as unsorted rows.
                StimmenReduzieren()
            End If
        End If

        ' Rows appended by StimmenReduzieren are not sorted yet, so this pass visits them after
        ' all sorted rows.
        BildNotenRastern()

        TaktstricheKorrigieren()
        OktaveKorrektur()
        ZweiterSchlussEinfügen()

        ' Runs after all bar lines are in place because it measures bars between bar lines; the
        ' bar lines it adds are appended unsorted.
        TaktWandler64()

        ' OktaveKorrektur, ZweiterSchlussEinfügen and TaktWandler64 append rows whose BildSort
        ' entry points at themselves, so the order is rebuilt before any output reads it.
        SortierenBildNotenBild()
        BildNotenBildAusschreiben("Schluss")

        ZitherScanner.AusgabeZither()
        AusgabeDatei("Schluss")

    End Sub

    ''' <summary>
    ''' Splits bars on sheet lines coded 64 into two halves and relabels those lines as 34. For each
    ''' such line it finds the sorted range of its rows and sums first-voice values between bar
    ''' lines. A bar totalling close to 48 gets a new bar line where the running first-voice sum
    ''' first passes 24.
    ''' </summary>
    Public Sub TaktWandler64()
        Dim aktuell As Integer
        Dim zähler As Integer
        Dim zähler2 As Integer
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim wert As Integer
        Dim taktAnfangsZeile As Integer
        Dim taktEndZeile As Integer
        Dim taktwert, notenSumme, taktstrichX As Integer

        ' 48 is the bar total this routine expects for code 64, the same figure
        ' TaktWertFehlerKorrigieren uses for codes 32 and 64.
        taktwert = 48

        aktuell = 1

        Do
            If BildTaktart(aktuell) = 64 Then
                zeile1 = 0
                zeile2 = 0
                notenSumme = 0
                ' Locates the sorted range of this line: zeile1 is the first live row whose line
                ' equals aktuell, and zeile2 is the row just before the first live row of a higher
                ' line, or the last row of the table.
                For zähler = 1 To BildNotenBildMax
                    If BildNotenBild(BildSort(zähler), 1) > 0 Then
                        wert = BildNotenBild(BildSort(zähler), 1)
                        If wert = aktuell Then
                            If zeile1 = 0 Then zeile1 = zähler    'Ausgangszeile wird festgelegt
                        End If
                        If wert > aktuell Then             'Wenn Notenzeile grösser als aktuell ist die Suche abbrechen
                            zeile2 = zähler - 1
                            Exit For
                        End If
                        If zähler = BildNotenBildMax Then zeile2 = zähler
                    End If
                Next

                ' If the line has no live rows, zeile1 stays 0 and the line is left to the
                ' relabelling after the loop.
                If zeile1 > 0 And zeile2 > 0 Then  'Wenn beide Zeilen identifiziert sind
                    ' taktAnfangsZeile marks where the current bar starts; the first bar starts
                    ' at the line's first row.
                    taktAnfangsZeile = zeile1     'Beginn der Taktnote (Achtel/ 8 / Viertel / 4 etc.)
                    ' VB evaluates For bounds once, so reassigning zeile1 and zeile2 in the bar
                    ' handling below does not change the range of this scan.
                    For zähler = zeile1 To zeile2  'Alle Zeilen scannen
                        If BildNotenBild(BildSort(zähler), 1) > 0 Then 'keine gelöschte Note
                            wert = BildNotenBild(BildSort(zähler), 4)
                            Select Case wert
                                Case 103     'Takstrich
                                    taktEndZeile = zähler
                                    ' A bar qualifies when its first-voice sum lies within 4 of
                                    ' 48, that is 44 to 52. Example: six values of 8 give 48 and
                                    ' the bar is split.
                                    If Math.Abs(taktwert - notenSumme) < 5 Then
                                        zeile1 = 0
                                        zeile2 = 0
                                        notenSumme = 0
                                        ' Recounts the bar from its start. zeile1 tracks the last
                                        ' first-voice note while the running sum is at most 24,
                                        ' and zeile2 the note that pushes it past 24. With six 8s
                                        ' the sums are 8, 16, 24, 32, so zeile1 is the third note
                                        ' and zeile2 the fourth.
                                        For zähler2 = taktAnfangsZeile To taktEndZeile
                                            If BildNotenBild(BildSort(zähler2), 1) > 0 Then
                                                If BildNotenBild(BildSort(zähler2), 9) < 2 Then                 '1. Stimme
                                                    If BildNotenBild(BildSort(zähler2), 4) >= 2 And BildNotenBild(BildSort(zähler2), 4) <= 32 Then
                                                        notenSumme = notenSumme + BildNotenBild(BildSort(zähler2), 4)
                                                        If notenSumme <= (taktwert / 2) Then
                                                            zeile1 = zähler2
                                                        Else
                                                            zeile2 = zähler2
                                                            ' Midpoint of the two notes' X positions, rounded by
                                                            ' CInt: notes at X 300 and 340 put the new bar line
                                                            ' at X 320. The appended row lies outside the fixed
                                                            ' bounds of the running scans and stays unsorted
                                                            ' until the next sort.
                                                            taktstrichX = CInt((BildNotenBild(BildSort(zeile1), 2) + BildNotenBild(BildSort(zeile2), 2)) / 2)
                                                            TaktstrichEinfügen(aktuell, taktstrichX)
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Reset at every bar line, whether or not the bar was split,
                                    ' so each bar is measured on its own.
                                    notenSumme = 0
                                    ' The bar-line row itself has value 103, outside 2 to 32, so
                                    ' it never enters the next sum.
                                    taktAnfangsZeile = zähler 'neuer Startpunkt, zähler entspricht dem Takstrich. Die vorige Takart rechnen wir nicht aus
                                Case 2 To 32
                                    'übrige Noten zusätzlich zählen
                                    If BildNotenBild(BildSort(zähler), 9) < 2 Then 'keine 2. + Stimme
                                        notenSumme = notenSumme + BildNotenBild(BildSort(zähler), 4) ' auf Anzahl Notenwert aufzählen
                                    End If
                            End Select
                        End If
                    Next
                    ' Only lines whose row range was found are relabelled here.
                    BildTaktart(aktuell) = 34 'Ersetzung Taktart 64 mit Takt etwa 34
                End If
            End If
            aktuell = aktuell + 1
        Loop While aktuell <= ZeilenMax

        ' Any line still coded 64, because no live rows were found for it, is relabelled too, so
        ' no 64 code survives this routine.
        For zähler = 1 To ZeilenMax
            If BildTaktart(zähler) = 64 Then BildTaktart(zähler) = 34
        Next

    End Sub

    ''' <summary>
    ''' Handles bars that contain entries written an octave low (column 13 negative). The first low
    ''' entry of a bar finds the bar's extent, from the preceding bar line to the next bar line or
    ''' the last row. All affected entries in that bar are lifted by seven staff steps, and a marker
    ''' row with value 56 is appended at the bar start. taktEnde carries over between iterations, so
    ''' later rows of the same bar are skipped.
    ''' </summary>
    Public Sub OktaveKorrektur()
        Dim aktuell As Integer
        Dim zähler As Integer
        Dim taktZeile As Integer
        Dim notenLage As Integer
        Dim zeichenX As Integer
        Dim taktAnfang As Integer
        Dim taktEnde As Integer
        Dim neueZeile As Integer
        Dim oktavTrigger As Boolean
        Dim tMöglichkeit As Boolean
        Dim nMöglichkeit As Boolean

        ' New marker rows go after the current last row; BildNotenBildMax is updated only at the
        ' end, so the scan never reaches them.
        neueZeile = BildNotenBildMax

        For aktuell = 1 To BildNotenBildMax
            ' Rows up to taktEnde belong to a bar already handled; taktEnde starts at 0, so the
            ' first low entry always triggers.
            If aktuell > taktEnde Then
                If BildNotenBild(BildSort(aktuell), 1) > 0 Then
                    If BildNotenBild(BildSort(aktuell), 13) < 0 Then      'ist eine Oktave tiefer geschrieben
                        taktAnfang = 0
                        ' Walks back from the low entry to the nearest live bar line.
                        For zähler = aktuell To 1 Step -1 'Anfang des Taktes festlegen
                            If BildNotenBild(BildSort(zähler), 1) > 0 Then
                                If BildNotenBild(BildSort(zähler), 4) = 103 Then 'Takt
                                    taktAnfang = zähler
                                    Exit For
                                End If
                            End If
                        Next
                        ' Without a preceding bar line the bar starts at sorted row 1, and the
                        ' marker goes 5 units left of that row's X, on that row's line; with a bar
                        ' line, it goes 3 units right of it.
                        If taktAnfang = 0 Then             'Kein Takstrich vorhanden (oder alle gelöscht!)
                            zeichenX = BildNotenBild(BildSort(1), 2) - 5
                            taktZeile = BildNotenBild(BildSort(1), 1)
                            taktAnfang = 1
                        Else
                            zeichenX = BildNotenBild(BildSort(taktAnfang), 2) + 3
                            taktZeile = BildNotenBild(BildSort(taktAnfang), 1)
                        End If
                        ' The bar ends at the next live bar line, or at the last row when that row
                        ' is live.
                        For zähler = aktuell To BildNotenBildMax
                            If BildNotenBild(BildSort(zähler), 1) > 0 Then
                                If BildNotenBild(BildSort(zähler), 4) = 103 Or zähler = BildNotenBildMax Then 'Takt
                                    taktEnde = zähler
                                    Exit For
                                End If
                            End If
                        Next

                        ' tMöglichkeit records a low entry with nonzero column 5 in the bar,
                        ' nMöglichkeit a low entry with column 5 at 0.
                        tMöglichkeit = False
                        nMöglichkeit = False

                        For zähler = taktAnfang To taktEnde
                            If BildNotenBild(BildSort(zähler), 1) > 0 Then
                                If BildNotenBild(BildSort(zähler), 13) < 0 Then
                                    If BildNotenBild(BildSort(zähler), 5) <> 0 Then
                                        tMöglichkeit = True
                                    Else
                                        nMöglichkeit = True
                                    End If
                                End If
                            End If
                        Next

                        ' When every low entry in the bar has column 5 at 0, their offset is
                        ' simply cleared and nothing is moved or marked.
                        If Not tMöglichkeit And nMöglichkeit Then    'Nur triolische Noten vorhanden
                            For zähler = taktAnfang To taktEnde
                                If BildNotenBild(BildSort(zähler), 1) > 0 Then    'Note nicht gelöscht
                                    If BildNotenBild(BildSort(zähler), 13) < 0 Then    'Note eine Oktave tiefer schreiben jetzt 0 Oktave!!
                                        BildNotenBild(BildSort(zähler), 13) = 0
                                    End If
                                End If
                            Next
                        End If

                        oktavTrigger = False

                        ' Once any low entry has nonzero column 5, every live entry in the bar
                        ' whose value falls in the handled ranges is lifted, not only the low
                        ' ones.
                        If tMöglichkeit Then
                            For zähler = taktAnfang To taktEnde
                                If BildNotenBild(BildSort(zähler), 1) > 0 Then    'Note nicht gelöscht
                                    ' The new staff position is column 7 plus the column 13 offset
                                    ' plus 7. Example: position 9 with offset 0 becomes 16, and
                                    ' position 9 with an offset of -7 stays 9.
                                    notenLage = BildNotenBild(BildSort(zähler), 7) + BildNotenBild(BildSort(zähler), 13)
                                    If BildNotenBild(BildSort(zähler), 5) <> 0 Then  ' triolische Note
                                        If BildNotenBild(BildSort(zähler), 4) >= 2 And BildNotenBild(BildSort(zähler), 4) <= 32 Then ' Note, Pause
                                            notenLage = notenLage + 7
                                            ' Positions are capped at 21, the highest index used
                                            ' here for BildNotenPosY and BildNotenMidi, and a
                                            ' capped entry gets its line number in column 12.
                                            ' Example: 18 + 7 = 25 becomes 21.
                                            If notenLage > NotenPosMax Then
                                                notenLage = NotenPosMax
                                                BildNotenBild(BildSort(zähler), 12) = taktZeile
                                            End If
                                            ' Entries with nonzero column 5 get the table Y plus
                                            ' 1; those in the other branch get the table Y itself.
                                            ' MIDI value and staff position follow the new
                                            ' position.
                                            BildNotenBild(BildSort(zähler), 3) = CInt(BildNotenPosY(notenLage) + 1)
                                            BildNotenBild(BildSort(zähler), 6) = BildNotenMidi(notenLage)
                                            BildNotenBild(BildSort(zähler), 7) = notenLage
                                            oktavTrigger = True
                                        End If
                                    Else 'triolische und nicht triolische Noten
                                        ' In this branch only value codes -2 to 1 are lifted;
                                        ' other entries with column 5 at 0, such as bar lines,
                                        ' keep their place.
                                        If BildNotenBild(BildSort(zähler), 4) <= 1 And BildNotenBild(BildSort(zähler), 4) >= -2 Then       'normale Note, keine triolische
                                            notenLage = notenLage + 7
                                            If notenLage > NotenPosMax Then
                                                notenLage = NotenPosMax
                                                BildNotenBild(BildSort(zähler), 12) = taktZeile
                                            End If
                                            BildNotenBild(BildSort(zähler), 3) = CInt(BildNotenPosY(notenLage))
                                            BildNotenBild(BildSort(zähler), 6) = BildNotenMidi(notenLage)
                                            BildNotenBild(BildSort(zähler), 7) = notenLage
                                            oktavTrigger = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' One marker row per processed bar: the line from the bar line (or sorted
                        ' row 1), X from zeichenX, Y 40, value 56 and voice 0. BildSort points it
                        ' at itself until the next sort.
                        If oktavTrigger Then
                            ' neueZeile stops growing at 2000, so from there on further markers
                            ' overwrite that row.
                            If neueZeile < 2000 Then neueZeile = neueZeile + 1
                            BildNotenBild(neueZeile, 1) = taktZeile
                            BildNotenBild(neueZeile, 2) = zeichenX
                            BildNotenBild(neueZeile, 3) = 40
                            BildNotenBild(neueZeile, 4) = 56
                            BildNotenBild(neueZeile, 5) = 0
                            BildNotenBild(neueZeile, 6) = 0
                            BildNotenBild(neueZeile, 7) = 0
                            BildNotenBild(neueZeile, 9) = 0
                            BildSort(neueZeile) = neueZeile
                        End If
                    End If
                End If
            End If
        Next
        ' Publishes the appended markers; callers must sort again before relying on the order.
        BildNotenBildMax = neueZeile
    End Sub


    ''' <summary>
    ''' Makes sure a 122 sign accompanies every 121 and 105 pair. Walking the sorted rows, it
    ''' remembers the X of the latest 121, 105 and 122 signs and the line of the 105. At the first
    ''' note or rest after both a 121 and a 105 were seen, it appends a 122 at the 105's X and line
    ''' unless a 122 was seen, then forgets all three.
    ''' </summary>
    Public Sub ZweiterSchlussEinfügen()
        Dim aktuell As Integer
        Dim anfang As Integer
        Dim zwischen As Integer
        Dim ende As Integer
        Dim endeZeile As Integer
        Dim x As Integer
        Dim neueZeile As Integer


        ' Sorting first makes the sign sequence follow reading order.
        SortierenBildNotenBild()

        neueZeile = BildNotenBildMax

        For aktuell = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(aktuell), 1) > 0 Then     'Note
                x = BildNotenBild(BildSort(aktuell), 2)
                Select Case BildNotenBild(BildSort(aktuell), 4) 'Schlüsselfindung
                    Case 121                                    'Start - End
                        ' A sign counts as seen only when its X is above 0, since the test below
                        ' compares the stored positions with 0.
                        anfang = x
                    Case 105
                        ende = x
                        endeZeile = BildNotenBild(BildSort(aktuell), 1)
                    Case 122
                        zwischen = x
                    Case 2 To 32
                        If anfang > 0 And ende > 0 Then
                            If zwischen = 0 Then
                                ' Capped at 2000 like the markers in OktaveKorrektur.
                                If neueZeile < 2000 Then neueZeile = neueZeile + 1
                                BildNotenBild(neueZeile, 1) = endeZeile
                                BildNotenBild(neueZeile, 2) = ende
                                BildNotenBild(neueZeile, 3) = -45
                                BildNotenBild(neueZeile, 4) = 122
                                BildNotenBild(neueZeile, 5) = 0
                                BildNotenBild(neueZeile, 6) = 0
                                BildNotenBild(neueZeile, 7) = 0
                                BildNotenBild(neueZeile, 9) = 0
                                BildSort(neueZeile) = neueZeile
                            End If
                            ' Reset after the check so the next pair is judged on its own signs. A
                            ' 122 seen earlier without a pair also satisfies the next pair,
                            ' because zwischen is cleared only here.
                            anfang = 0
                            zwischen = 0
                            ende = 0
                        End If
                End Select
            End If
        Next
        BildNotenBildMax = neueZeile
    End Sub

    ''' <summary>
    ''' Tidies X positions in three passes. First it rounds entries with nonzero column 5 to the
    ''' nearest 10. Then it pushes one entry of a voice 1 and voice 2 pair 10 units aside when both
    ''' share an X and lie one staff step apart or less. Last it pulls entries with value codes -2
    ''' to 1 to 10 units before a close note or rest at the same staff position.
    ''' </summary>
    Public Sub BildNotenRastern()
        Dim zähler As Integer
        Dim aktuell As Integer
        Dim unterschied As Integer
        Dim raster As Integer
        Dim letztX As Integer
        Dim akX As Integer
        Dim errechneteX As Integer

        ' Distance below which an entry in the third pass is snapped to the note after it.
        raster = 10 'Raster
        letztX = BildXAnfang - 20

        For aktuell = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(aktuell), 1) > 0 Then
                akX = BildNotenBild(BildSort(aktuell), 2)
                If akX < letztX Then letztX = BildXAnfang - 20
                If BildNotenBild(BildSort(aktuell), 5) <> 0 Then                  'Triolen Noten runden
                    ' Adds 5 and floors to the next lower multiple of 10: X 347 becomes 350, X 344
                    ' becomes 340.
                    errechneteX = CInt(Math.Floor((BildNotenBild(BildSort(aktuell), 2) + 5) / 10) * 10)
                    BildNotenBild(BildSort(aktuell), 2) = errechneteX
                End If
                letztX = akX
            End If
        Next

        For aktuell = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(aktuell), 1) > 0 Then
                If BildNotenBild(BildSort(aktuell), 9) = 1 Then
                    ' Scans forward on the same line for the first voice-2 entry. One at a
                    ' different X ends the search, and so does a close pair once it has been
                    ' shifted.
                    For zähler = aktuell + 1 To BildNotenBildMax              'Durchsuchen weiterer Noten
                        If BildNotenBild(BildSort(zähler), 1) = BildNotenBild(BildSort(aktuell), 1) Then    'gleiche Notenzeile
                            If BildNotenBild(BildSort(zähler), 9) = 2 Then                      'zweite Stimme
                                If BildNotenBild(BildSort(zähler), 2) = BildNotenBild(BildSort(aktuell), 2) Then   'gleiche Zeilen 1. Note , 2. Stimme
                                    ' Staff positions include the column 13 offset; a difference
                                    ' of 0 or 1 means the two heads would overlap.
                                    If Math.Abs((BildNotenBild(BildSort(zähler), 7) + BildNotenBild(BildSort(zähler), 13)) - (BildNotenBild(BildSort(aktuell), 7) + BildNotenBild(BildSort(aktuell), 13))) <= 1 Then
                                        ' The voice-2 entry moves 10 left when more than 10 units
                                        ' separate it from the sorted row before the voice-1
                                        ' entry, and 10 right otherwise. Example: both at X 300
                                        ' with the previous row at 280 gives 20, so voice 2 moves
                                        ' to 290.
                                        If BildNotenBild(BildSort(zähler), 2) - BildNotenBild(BildSort(aktuell - 1), 2) > 10 Then 'vorige Note nicht beeinflussen
                                            BildNotenBild(BildSort(zähler), 2) = (BildNotenBild(BildSort(aktuell), 2) - 10)
                                        Else
                                            BildNotenBild(BildSort(zähler), 2) = (BildNotenBild(BildSort(aktuell), 2) + 10)
                                        End If
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If

                ' Same test with the roles swapped, for when the voice-2 entry sorts first; the
                ' voice-1 entry that follows it is the one moved.
                If BildNotenBild(BildSort(aktuell), 9) = 2 Then
                    For zähler = aktuell + 1 To BildNotenBildMax              'Durchsuchen weiterer Noten
                        If BildNotenBild(BildSort(zähler), 1) = BildNotenBild(BildSort(aktuell), 1) Then
                            If BildNotenBild(BildSort(zähler), 9) = 1 Then                      'erste Stimme
                                If BildNotenBild(BildSort(zähler), 2) = BildNotenBild(BildSort(aktuell), 2) Then   'gleiche Zeilen 1. Note , 2. Stimme
                                    If Math.Abs((BildNotenBild(BildSort(zähler), 7) + BildNotenBild(BildSort(zähler), 13)) - (BildNotenBild(BildSort(aktuell), 7) + BildNotenBild(BildSort(aktuell), 13))) <= 1 Then
                                        If BildNotenBild(BildSort(zähler), 2) - BildNotenBild(BildSort(aktuell - 1), 2) > 10 Then 'vorige Note nicht beeinflussen
                                            BildNotenBild(BildSort(zähler), 2) = (BildNotenBild(BildSort(aktuell), 2) - 10)
                                        Else
                                            BildNotenBild(BildSort(zähler), 2) = (BildNotenBild(BildSort(aktuell), 2) + 10)
                                        End If
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        'Ganze Pausen, halbe Pausen rastern
        For aktuell = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(aktuell), 1) > 0 Then
                ' Value codes -2 to 1 are the entries moved in this pass.
                If BildNotenBild(BildSort(aktuell), 4) >= -2 And BildNotenBild(BildSort(aktuell), 4) < 2 Then
                    For zähler = aktuell + 1 To BildNotenBildMax
                        ' Only the first note or rest at the same staff position is considered,
                        ' and this loop does not check deletion or line. Example: an entry at X
                        ' 193 and a note at X 200 differ by 7, below 10, so the entry moves to
                        ' 190; at a difference of 10 or more it stays.
                        If BildNotenBild(BildSort(zähler), 4) >= 2 And BildNotenBild(BildSort(zähler), 4) <= 32 Then
                            If BildNotenBild(BildSort(zähler), 7) = BildNotenBild(BildSort(aktuell), 7) Then
                                unterschied = Math.Abs(BildNotenBild(BildSort(zähler), 2) - BildNotenBild(BildSort(aktuell), 2))
                                If unterschied < raster Then
                                    BildNotenBild(BildSort(aktuell), 2) = BildNotenBild(BildSort(zähler), 2) - 10  'aktuell Pause wird eingerückt
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes entries with value codes -2, -1 and 1 and column 5 at 0 that have no matching note
    ''' close behind them. A match is any of the next four sorted rows with nonzero column 5, a
    ''' value of 2 to 32, the same staff position and an X less than 30 away.
    ''' </summary>
    Public Sub VorzeichenLöschen()
        'die Vorzeichen die nicht unmittelbar vor der Note stehen löschen
        Dim zeile2 As Integer
        Dim zähler As Integer
        Dim raster As Integer
        Dim noteGefunden As Boolean = False

        ' Example: an accidental at X 200, position 8, stays when a note at position 8 sits at X
        ' 222, 22 away. With the note at X 235, 35 away, it is deleted.
        raster = 30

        For zeile2 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile2), 1) > 0 Then  'Note nicht gelöscht
                If BildNotenBild(BildSort(zeile2), 5) = 0 Then 'Keine triolische Note
                    Select Case BildNotenBild(BildSort(zeile2), 4)
                        Case -2, -1, 1            'Vorzeichen
                            noteGefunden = False
                            ' The look-ahead window is fixed at four sorted rows and does not
                            ' check deletion or line of those rows.
                            For zähler = zeile2 + 1 To zeile2 + 4
                                If BildNotenBild(BildSort(zähler), 5) <> 0 Then  'triolische Note
                                    Select Case BildNotenBild(BildSort(zähler), 4)
                                        Case 2 To 32
                                            If Math.Abs(BildNotenBild(BildSort(zeile2), 2) - BildNotenBild(BildSort(zähler), 2)) < raster Then
                                                If BildNotenBild(BildSort(zeile2), 7) = BildNotenBild(BildSort(zähler), 7) Then
                                                    noteGefunden = True
                                                End If
                                            End If
                                    End Select
                                End If
                            Next
                            ' Deleting means setting column 1 to 0; every pass skips such rows.
                            If Not noteGefunden Then BildNotenBild(BildSort(zeile2), 1) = 0
                    End Select
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Groups entries that have nonzero column 5 and a value of 2 to 32 into stacks lying within 5
    ''' X units of the stack's first entry. Each stack is then numbered by descending staff
    ''' position, so the highest entry becomes voice 1. Column 10 is scratch space: -1 means in the
    ''' current stack and 1 means numbered. Afterwards the stack's span is stored there so its rows
    ''' are not grouped again.
    ''' </summary>
    Public Sub StimmenBestimmen()
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim stapelEnde As Integer
        Dim max As Integer
        Dim maxLag As Integer
        Dim xAbstand As Integer
        Dim Rasterwert As Integer
        Dim ergebnis As Boolean
        Dim aktuell As Integer
        Dim ueber As Integer
        Dim lage As Integer
        Dim stapelX As Integer

        Rasterwert = 5

        For zeile1 = 1 To BildNotenBildMax
            ' Clears the scratch column so that every row can start a stack.
            BildNotenBild(BildSort(zeile1), 10) = 0
        Next

        ' Writes into the row that BildSort maps just past the last row, which the stack scan
        ' below reads as its final candidate; column 1 of that row is not set here.
        BildNotenBild(BildSort(BildNotenBildMax + 1), 2) = 1
        BildNotenBild(BildSort(BildNotenBildMax + 1), 4) = 8
        BildNotenBild(BildSort(BildNotenBildMax + 1), 5) = 1

        'Doppelnoten Lage untereinander (Count KomponentenTriolen Achtel 2-3-4 Stimmen mit Trio 3)
        For zeile1 = 1 To BildNotenBildMax
            stapelX = BildNotenBild(BildSort(zeile1), 2)
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                If BildNotenBild(BildSort(zeile1), 5) <> 0 Then
                    If BildNotenBild(BildSort(zeile1), 4) > 1 And BildNotenBild(BildSort(zeile1), 4) < 33 Then
                        If BildNotenBild(BildSort(zeile1), 10) = 0 Then
                            ergebnis = False
                            ' The stack scan starts at the entry itself and stops at the first
                            ' live row with column 5 at 0. Entries farther than 5 units away are
                            ' skipped without ending it, and stapelEnde ends at the last matching
                            ' row.
                            For zeile2 = zeile1 To BildNotenBildMax + 1
                                If BildNotenBild(BildSort(zeile2), 1) > 0 Then
                                    If BildNotenBild(BildSort(zeile2), 5) <> 0 Then
                                        xAbstand = Math.Abs(BildNotenBild(BildSort(zeile2), 2) - stapelX)
                                        ' Example: entries at X 300, 302 and 304 all lie within 5
                                        ' of 300 and form one stack; an entry at X 306 does not
                                        ' join it.
                                        If xAbstand <= Rasterwert Then          'Rasterwert
                                            BildNotenBild(BildSort(zeile2), 10) = -1
                                            stapelEnde = zeile2
                                            ergebnis = True
                                        End If
                                    Else
                                        Exit For
                                    End If
                                End If
                            Next

                            If ergebnis = True Then
                                aktuell = 0
                                ' Each pass picks the unnumbered stack member with the greatest
                                ' column 7. Members at position 0 or lower never beat maxLag 0, so
                                ' they stay at -1 and end the loop unnumbered.
                                Do                     'Höchste Note in der Notenstimme finden
                                    maxLag = 0
                                    ueber = 0
                                    For zeile2 = zeile1 To stapelEnde
                                        If BildNotenBild(BildSort(zeile2), 10) = -1 Then
                                            lage = BildNotenBild(BildSort(zeile2), 7)
                                            If lage > maxLag Then
                                                maxLag = lage
                                                ueber = zeile2
                                            End If
                                        End If
                                    Next
                                    If ueber > 0 Then                   'Höchste Note gefunden
                                        aktuell = aktuell + 1
                                        BildNotenBild(BildSort(ueber), 10) = 1
                                        ' With ScannerNotenTyp 2 only the third and later members
                                        ' are written; voices 1 and 2 keep their earlier columns 9
                                        ' and 5.
                                        If (ScannerNotenTyp < 2) Or (ScannerNotenTyp = 2 And aktuell > 2) Then
                                            BildNotenBild(BildSort(ueber), 9) = aktuell
                                            ' Column 5 records the voice: negative for value 32,
                                            ' and capped at 2 in magnitude. Example: positions 12,
                                            ' 9 and 5 at X 300 become voices 1, 2 and 3 with
                                            ' column 5 at 1, 2 and 2, or -1, -2 and -2 for value
                                            ' 32.
                                            If (BildNotenBild(BildSort(ueber), 4) = 32) Then
                                                If aktuell < 3 Then       'zweite oder erste Stimme
                                                    BildNotenBild(BildSort(ueber), 5) = 0 - aktuell
                                                Else
                                                    BildNotenBild(BildSort(ueber), 5) = -2     'dritte ... Stimme
                                                End If
                                            Else
                                                If aktuell < 3 Then       'zweite oder erste Stimme
                                                    BildNotenBild(BildSort(ueber), 5) = aktuell
                                                Else
                                                    BildNotenBild(BildSort(ueber), 5) = 2     'dritte ... Stimme
                                                End If
                                            End If
                                        End If
                                    End If
                                Loop While ueber <> 0
                                ' max counts the sorted rows from the stack start to its last
                                ' member, skipped ones included. When it is above 1, every row in
                                ' that span is marked with it, which stops them from starting a
                                ' new stack; a single entry keeps the 1 written above.
                                max = stapelEnde - zeile1 + 1
                                If max > 1 Then
                                    For zeile2 = zeile1 To stapelEnde
                                        BildNotenBild(BildSort(zeile2), 10) = max
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Counts live entries that have nonzero column 5 and a value of 2 to 32, grouped by column 9
    ''' into voice 1, voice 2, and voice 3 or more. Entries with voice 0 are not counted, and the
    ''' totals replace the previous ones.
    ''' </summary>
    Public Sub StimmenZählen()
        Dim zeile1 As Integer
        Dim stimme As Integer

        BildAnzahlStimme1 = 0
        BildAnzahlStimme2 = 0
        BildAnzahlStimme3Plus = 0

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                If BildNotenBild(BildSort(zeile1), 5) <> 0 Then
                    If BildNotenBild(BildSort(zeile1), 4) > 1 And BildNotenBild(BildSort(zeile1), 4) < 33 Then
                        stimme = BildNotenBild(BildSort(zeile1), 9)
                        Select Case stimme
                            Case 1
                                BildAnzahlStimme1 = BildAnzahlStimme1 + 1
                            Case 2
                                BildAnzahlStimme2 = BildAnzahlStimme2 + 1
                            Case Is > 2
                                BildAnzahlStimme3Plus = BildAnzahlStimme3Plus + 1
                        End Select
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes every live entry with nonzero column 5 and a voice above 2. An entry with value code
    ''' -2 to 1 at the same staff position may sit within 20 X units among the five sorted rows
    ''' before it. That entry is deleted too, and its value is re-created before the next voice 1 or
    ''' 2 entry at that position in the same bar. Up to 20 re-created entries are collected and
    ''' appended after the loop.
    ''' </summary>
    Public Sub StimmenReduzieren()
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim aktuell As Integer
        Dim vorzeichenWert As Integer
        Dim zwischen As Integer
        Dim notenX As Integer
        Dim aktuell2 As Integer
        Dim anzahl As Integer
        ' Rows 1 to 20 of neuerinhalt hold the line, X, value code and staff position of each
        ' re-created entry.
        Dim neuerinhalt(20, 4) As Integer  ' bis zu 20 Akkorde und 4 Inhalten
        Dim notenLage As Integer

        'Höhere Noten bis zu 2 Stimmen bis Takstrich wegnehmen (Reduzierung bei normalen und dekadischen)
        For zeile2 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile2), 1) > 0 Then
                If BildNotenBild(BildSort(zeile2), 5) <> 0 Then
                    If BildNotenBild(BildSort(zeile2), 9) > 2 Then
                        BildNotenBild(BildSort(zeile2), 1) = 0
                        ' The backward search is limited to five sorted rows and stops at row 1.
                        zwischen = zeile2 - 5
                        If zwischen < 1 Then zwischen = 1
                        For aktuell = zeile2 - 1 To zwischen Step -1
                            If BildNotenBild(BildSort(aktuell), 1) > 0 Then
                                If BildNotenBild(BildSort(aktuell), 4) >= -2 And BildNotenBild(BildSort(aktuell), 4) <= 1 Then
                                    If BildNotenBild(BildSort(aktuell), 7) = BildNotenBild(BildSort(zeile2), 7) Then
                                        If Math.Abs(BildNotenBild(BildSort(aktuell), 2) - BildNotenBild(BildSort(zeile2), 2)) < 20 Then
                                            notenLage = BildNotenBild(BildSort(aktuell), 7)
                                            vorzeichenWert = BildNotenBild(BildSort(aktuell), 4)
                                            BildNotenBild(BildSort(aktuell), 1) = 0
                                            ' Searches forward for the next live voice 1 or 2
                                            ' entry at the same position. A live row with column 5
                                            ' at 0 and value 103 ends the search, so the value
                                            ' never crosses into the next bar.
                                            For zeile1 = zeile2 + 1 To BildNotenBildMax
                                                If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                                                    If BildNotenBild(BildSort(zeile1), 5) <> 0 Then     'triolische Note
                                                        If BildNotenBild(BildSort(zeile1), 9) <= 2 Then
                                                            If BildNotenBild(BildSort(zeile1), 7) = notenLage Then
                                                                notenX = BildNotenBild(BildSort(zeile1), 2)
                                                                ' anzahl stops at 20, so any further entry
                                                                ' overwrites record 20.
                                                                If anzahl < 20 Then anzahl = anzahl + 1
                                                                neuerinhalt(anzahl, 1) = BildNotenBild(BildSort(zeile1), 1)
                                                                ' Placed 12 units left of the receiving note: a note
                                                                ' at X 260 gets the value at X 248.
                                                                neuerinhalt(anzahl, 2) = notenX - 12
                                                                neuerinhalt(anzahl, 3) = vorzeichenWert
                                                                neuerinhalt(anzahl, 4) = notenLage
                                                                Exit For
                                                            End If
                                                        End If
                                                    Else
                                                        If BildNotenBild(BildSort(zeile1), 4) = 103 Then    'Ende des Taktes erreicht
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next


        ' All third and higher voices are deleted by now, so the count is cleared directly instead
        ' of recounted.
        BildAnzahlStimme3Plus = 0
        If anzahl > 0 Then
            For aktuell = 1 To anzahl
                ' New rows follow the current last row and map to themselves in BildSort, so they
                ' are visited after all sorted rows until the next sort. Y comes from
                ' ScannerNotenPosY for the staff position, and the voice is 0.
                aktuell2 = BildNotenBildMax + aktuell                  'Akzidentierte Note übernehmen
                notenLage = neuerinhalt(aktuell, 4)
                BildNotenBild(aktuell2, 1) = neuerinhalt(aktuell, 1)
                BildNotenBild(aktuell2, 2) = neuerinhalt(aktuell, 2)
                BildNotenBild(aktuell2, 3) = ScannerNotenPosY(notenLage)
                BildNotenBild(aktuell2, 4) = neuerinhalt(aktuell, 3)
                BildNotenBild(aktuell2, 5) = 0
                BildNotenBild(aktuell2, 6) = 0
                BildNotenBild(aktuell2, 7) = notenLage
                BildNotenBild(aktuell2, 9) = 0
                BildSort(aktuell2) = aktuell2
            Next
            ' aktuell2 holds the last appended row, which becomes the new end of the table.
            BildNotenBildMax = aktuell2
        End If

    End Sub
    ''' <summary>
    ''' Removes entries that overlap other entries, in two passes over the sorted rows.
    ''' </summary>
    Public Sub PausenKorrigieren()
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim raster As Integer

        ' Maximum X distance for the first pass.
        raster = 15

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                Select Case BildNotenBild(BildSort(zeile1), 4)
                    ' Value codes 3, 6, 12 and 24 trigger a scan of every later row. Rows with
                    ' column 5 at 0 and value 2 or 4, on the same line and less than 15 units
                    ' away, are deleted. Example: a 12 at X 400 deletes a value-4 row at X 410 but
                    ' not one at X 416.
                    Case 3, 6, 12, 24
                        For zeile2 = zeile1 To BildNotenBildMax     'überlagerte Note löschen (Note über Pause)
                            If BildNotenBild(BildSort(zeile2), 5) = 0 Then
                                Select Case BildNotenBild(BildSort(zeile2), 4)              'Pause
                                    Case 2, 4
                                        If BildNotenBild(BildSort(zeile2), 1) = BildNotenBild(BildSort(zeile1), 1) Then         'gleiche Zeile
                                            If Math.Abs(BildNotenBild(BildSort(zeile2), 2) - BildNotenBild(BildSort(zeile1), 2)) < raster Then
                                                BildNotenBild(BildSort(zeile2), 1) = 0
                                            End If
                                        End If
                                End Select
                            End If
                        Next
                End Select
            End If
        Next
        'Die sichtbaren Noten löschen (Pause unter Note)
        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                If BildNotenBild(BildSort(zeile1), 5) = 0 Then
                    ' For a live row with column 5 at 0 and a value of 2 to 32, rows of the same
                    ' kind among the next five sorted rows are deleted when within 2 X units. The
                    ' first such row farther away ends the check, and rows of other kinds are
                    ' passed over. Example: rows at X 500 and 502 leave only the first.
                    If BildNotenBild(BildSort(zeile1), 4) >= 2 And BildNotenBild(BildSort(zeile1), 4) <= 32 Then
                        For zeile2 = zeile1 + 1 To zeile1 + 5    'alle Pausen darüber (bei Takt und Takstrich)
                            If BildNotenBild(BildSort(zeile2), 5) = 0 Then
                                If BildNotenBild(BildSort(zeile2), 4) >= 2 And BildNotenBild(BildSort(zeile2), 4) <= 32 Then
                                    If Math.Abs(BildNotenBild(BildSort(zeile2), 2) - BildNotenBild(BildSort(zeile1), 2)) <= 2 Then
                                        BildNotenBild(BildSort(zeile2), 1) = 0        'unter den Noten befindlichen Pausen löschen
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Derives a time signature code for each sheet line from its bar totals. At each bar line it
    ''' sums values 2 to 32 in the bar twice, once for voice 1 and once for voice 2, with voice 0
    ''' counted in both. Every nonzero total goes into taktSummen. When a live row lies on a higher
    ''' line, or after the last row, the finished line's totals are sorted into six ranges, and
    ''' the most frequent range picks a code for BildTaktart.
    ''' </summary>
    Public Sub TaktArtBestätigen()
        Dim bereich As Integer
        Dim zeile1 As Integer
        Dim zeileAktuell As Integer
        Dim zeileBis As Integer
        Dim freierPlatz As Integer
        Dim höchsteAnzahl As Integer
        Dim bereichAnzahl(6) As Integer
        Dim taktSummen(40) As Integer
        Dim taktart As Integer
        Dim stimme As Integer
        Dim alter As Integer
        Dim neuer As Integer
        Dim zeileNr As Integer
        Dim platz As Integer
        Dim resultat As Integer
        Dim taktAnsich As Boolean
        Dim tabellenEnde As Boolean

        ' alter is the line being collected, neuer the first row of the current bar, and freierPlatz
        ' the next free slot in taktSummen.
        alter = 1
        neuer = 1
        freierPlatz = 1
        tabellenEnde = False


        ' One pass past the last row: there zeileNr is pushed one past the current line so that the
        ' final line is evaluated too, after its last bar was summed.
        For zeile1 = 1 To BildNotenBildMax + 1
            If zeile1 = BildNotenBildMax + 1 Then tabellenEnde = True         'alles in einen Takt bringen
            If BildNotenBild(BildSort(zeile1), 1) > 0 Or tabellenEnde Then
                If tabellenEnde Then                                       'Wenn ENDE erreicht wurde
                    zeileNr = zeileNr + 1
                Else                                                  'wenn nicht ENDE
                    zeileNr = BildNotenBild(BildSort(zeile1), 1)
                End If
                If zeileNr > alter Then
                    Array.Clear(bereichAnzahl, 0, bereichAnzahl.Length)
                    taktAnsich = False
                    ' freierPlatz is one past the last stored total, so the extra slot holds 0 and
                    ' falls in no range.
                    For platz = 1 To freierPlatz
                        Select Case taktSummen(platz)
                            ' Select Case takes the first matching range, so a total of 34 counts
                            ' for range 3 and never for range 5, which in effect covers 35 to 38.
                            Case 15 To 17
                                bereichAnzahl(1) = bereichAnzahl(1) + 1            'Takt (4)
                            Case 22 To 26
                                bereichAnzahl(2) = bereichAnzahl(2) + 1            'Takt (8)
                            Case 30 To 34
                                bereichAnzahl(3) = bereichAnzahl(3) + 1            'Takt (12)
                            Case 11 To 13
                                bereichAnzahl(4) = bereichAnzahl(4) + 1            'Takt (3)
                            Case 34 To 38
                                bereichAnzahl(5) = bereichAnzahl(5) + 1            'Takt (9)
                            Case 42 To 56
                                bereichAnzahl(6) = bereichAnzahl(6) + 1            'Takt (15)
                        End Select
                    Next

                    höchsteAnzahl = 0
                    taktart = 0                   ' Taktart wird festgelegt
                    resultat = 0
                    ' The strict comparison keeps the lowest range number on ties; with no totals
                    ' in any range taktart and resultat stay 0, and the line gets 11.
                    For bereich = 1 To 6
                        If bereichAnzahl(bereich) > höchsteAnzahl Then     'Der grösste die ganze Serie muss sein
                            höchsteAnzahl = bereichAnzahl(bereich)
                            taktart = bereich
                        End If
                    Next

                    ' Ranges 2 and 6 cannot tell two codes apart and yield the combined values
                    ' 3468 and 3264.
                    Select Case taktart
                        Case 1
                            resultat = 24
                        Case 2
                            resultat = 3468
                        Case 3
                            resultat = 44
                        Case 4
                            resultat = 38
                        Case 5
                            resultat = 98
                        Case 6
                            resultat = 3264
                    End Select
                    ' For a combined value, the code already stored for the line is kept when it
                    ' is one of the pair; otherwise taktAnsich defers the choice.
                    If resultat = 3468 Then   '34 oder 68 Takt
                        If BildTaktart(alter) = 34 Or BildTaktart(alter) = 68 Then
                            resultat = BildTaktart(alter)
                        Else
                            taktAnsich = True
                        End If
                    End If

                    If resultat = 3264 Then   '32 oder 64 Takt
                        If BildTaktart(alter) = 32 Or BildTaktart(alter) = 64 Then
                            resultat = BildTaktart(alter)
                        Else
                            taktAnsich = True
                        End If
                    End If


                    If taktAnsich Then
                        ' taktAnsich is set only for the combined values, which are never below
                        ' 100, so a good enough match stores 11. The match is good enough when the
                        ' winning range holds about half the slots or more. Example: three totals
                        ' of 24 give freierPlatz 4, and |4 - 3| = 1 is within 2.
                        If Math.Abs(freierPlatz - bereichAnzahl(taktart)) <= freierPlatz / 2 Then            'Vergleich von aktuellem Takt mit der richtigen Taktart
                            If resultat < 100 Then
                                BildTaktart(alter) = resultat
                            Else
                                BildTaktart(alter) = 11
                            End If
                        Else                                                        'unpassende Taktart
                            If alter > 1 Then
                                BildTaktart(alter) = BildTaktart(alter - 1)
                            Else
                                BildTaktart(alter) = 11
                            End If
                        End If
                    Else                                                            'taktart ist eindeutig
                        ' Example: totals 32, 32, 24, 32 fall three times in range 3 and once in
                        ' range 2, so the line gets 44.
                        If resultat > 0 Then
                            BildTaktart(alter) = resultat
                        Else
                            BildTaktart(alter) = 11
                        End If
                    End If

                    ' Totals are cleared so the next line starts empty. neuer is not reset, so
                    ' notes after a line's last bar line count toward the next bar.
                    Array.Clear(taktSummen, 0, taktSummen.Length)

                    alter = zeileNr
                    freierPlatz = 1
                End If
                ' Only bar lines close a bar; zeileBis is the bar line's row in both branches.
                If BildNotenBild(BildSort(zeile1), 4) = 103 Then   'Letzte Note und Takstrich finden
                    If zeile1 = BildNotenBildMax Then
                        zeileBis = BildNotenBildMax
                    Else
                        zeileBis = zeile1
                    End If
                    ' Pass 1 sums voices 0 and 1, pass 2 voices 0 and 2, and each nonzero total
                    ' takes its own slot. When all notes in the bar are voice 0, the same total is
                    ' stored twice. Example: voice-1 values 8, 8, 8, 8 store 32, and pass 2 stores
                    ' nothing.
                    For stimme = 1 To 2
                        For zeileAktuell = neuer To zeileBis       'Summe aller Notenwerte des neuen Taktes
                            If BildNotenBild(BildSort(zeileAktuell), 1) > 0 Then
                                If BildNotenBild(BildSort(zeileAktuell), 4) > 1 And BildNotenBild(BildSort(zeileAktuell), 4) < 33 Then    'nur Noten und Pausen
                                    If BildNotenBild(BildSort(zeileAktuell), 9) = 0 Or BildNotenBild(BildSort(zeileAktuell), 9) = stimme Then      'Notenstimme
                                        taktSummen(freierPlatz) = taktSummen(freierPlatz) + BildNotenBild(BildSort(zeileAktuell), 4)
                                    End If

                                End If
                            End If
                        Next
                        If taktSummen(freierPlatz) > 0 Then freierPlatz = freierPlatz + 1
                    Next stimme
                    neuer = zeileBis + 1
                End If
            End If
        Next

        For zeile1 = 2 To ZeilenMax              'Zeile 1 bis 9 dürfen keine freie Taktart haben
            If BildTaktart(zeile1) = 0 Then BildTaktart(zeile1) = BildTaktart(zeile1 - 1)
        Next
    End Sub

    ''' <summary>
    ''' Walks the sorted rows bar by bar, a bar ending at a live bar line or the last row. For
    ''' entries with nonzero column 5 it gathers the count, sum, lowest and highest staff position
    ''' in three value classes: 2 to 12, 16 or 24, and 32. From these it forms per-class and overall
    ''' average positions.
    ''' </summary>
    Public Sub VorigeNotenLöschen()
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim klasse As Integer
        Dim zeileLetzter As Integer
        Dim zeileAktueller As Integer
        Dim anzahl(3) As Integer
        Dim tiefsteLage(3) As Integer
        Dim höchsteLage(3) As Integer
        Dim summe(3) As Integer
        Dim durchschnitt(3) As Integer
        Dim gesamtDurchschnitt As Integer
        Dim gesamtAnzahl As Integer

        zeileLetzter = 1

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then

                If BildNotenBild(BildSort(zeile1), 4) = 103 Or zeile1 = BildNotenBildMax Then 'Neuer Takt jetzt!!
                    zeileAktueller = zeile1         'nicht überschreiten !!

                    Array.Clear(anzahl, 0, anzahl.Length)        'Zählen der Anzahl
                    Array.Clear(summe, 0, summe.Length)        'Summe
                    Array.Clear(durchschnitt, 0, durchschnitt.Length)        'Durchschnitt
                    Array.Clear(höchsteLage, 0, höchsteLage.Length)        'Ober

                    ' Lowest positions start at 100 so that the first entry in a class replaces
                    ' them.
                    For zeile2 = 1 To 3
                        tiefsteLage(zeile2) = 100        'Unter
                    Next

                    For zeile2 = zeileLetzter To zeileAktueller
                        If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                            If BildNotenBild(BildSort(zeile2), 5) <> 0 Then
                                klasse = 0
                                ' Values outside the three classes leave klasse at 0 and are not
                                ' counted.
                                Select Case BildNotenBild(BildSort(zeile2), 4)
                                    Case 2 To 12
                                        klasse = 1
                                    Case 16, 24
                                        klasse = 2
                                    Case 32
                                        klasse = 3
                                End Select
                                If klasse > 0 Then
                                    anzahl(klasse) = anzahl(klasse) + 1
                                    summe(klasse) = summe(klasse) + BildNotenBild(BildSort(zeile2), 7)
                                    If BildNotenBild(BildSort(zeile2), 7) < tiefsteLage(klasse) Then tiefsteLage(klasse) = BildNotenBild(BildSort(zeile2), 7)
                                    If BildNotenBild(BildSort(zeile2), 7) > höchsteLage(klasse) Then höchsteLage(klasse) = BildNotenBild(BildSort(zeile2), 7)
                                End If
                            End If
                        End If
                    Next
                    For zeile2 = 1 To 3
                        ' CInt rounds halves to the even neighbour: positions 7 and 8 average 7.5
                        ' and give 8, while positions 6 and 7 give 6.
                        If anzahl(zeile2) > 0 Then durchschnitt(zeile2) = CInt(summe(zeile2) / anzahl(zeile2))
                    Next

                    gesamtDurchschnitt = 0
                    gesamtAnzahl = anzahl(1) + anzahl(2) + anzahl(3)
                    ' Guarded so that a bar with no counted entry leaves the overall average at 0
                    ' instead of dividing by zero.
                    If gesamtAnzahl > 0 Then gesamtDurchschnitt = CInt((summe(1) + summe(2) + summe(3)) / gesamtAnzahl)

                    For zeile2 = zeileLetzter To zeileAktueller
                        If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                            If BildNotenBild(BildSort(zeile2), 5) <> 0 Then
                            End If
                        End If
                    Next
                    ' The next bar starts just after this bar's closing row.
                    zeileLetzter = zeileAktueller + 1
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Flags entries with nonzero column 5 whose value exceeds what fits the line's time signature,
    ''' by storing the line number plus 10 in column 12.
    ''' </summary>
    Public Sub ZuGrosseNotenMarkieren()
        Dim zeile1 As Integer
        Dim aktuell As Integer
        Dim obergrenze As Integer

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                If BildNotenBild(BildSort(zeile1), 5) <> 0 Then
                    aktuell = BildNotenBild(BildSort(zeile1), 1)
                    ' Codes without a case keep the limit 32. 68 shares the limit 24 with 34.
                    obergrenze = 32
                    Select Case BildTaktart(aktuell)
                        Case 24
                            obergrenze = 16
                        Case 34  'Takt 
                            obergrenze = 24
                        Case 38
                            obergrenze = 12
                        Case 68
                            obergrenze = 24
                    End Select
                    If BildNotenBild(BildSort(zeile1), 4) > obergrenze Then    'TaktWert ist erreicht/ überschritten !!!
                        BildNotenBild(BildSort(zeile1), 12) = BildNotenBild(BildSort(zeile1), 1) + 10
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares each bar's voice 0 and 1 total with the total expected from the line's time
    ''' signature and fixes two patterns. In code 44 bars it handles a 4-unit excess or shortage
    ''' around a 12 and 8 or an 8 and 4 pair. In code 34 bars it handles an 8-unit shortage with a
    ''' 16. Each changed value is copied to voice 2 entries at the same X.
    ''' </summary>
    Public Sub TaktWertFehlerKorrigieren()
        'durchgehen mit hilfe von BildTaktart
        Dim zeile1 As Integer
        Dim zeile2 As Integer
        Dim zähler As Integer
        Dim zeileLetzter As Integer
        Dim zeileAktueller As Integer
        Dim taktwertGemessen As Integer
        Dim taktwertSoll As Integer
        Dim notenAnzahl As Integer
        Dim taktNoten(30, 2) As Integer
        Dim summeDavor(30) As Integer
        Dim summe As Integer
        Dim unterschied As Integer
        Dim zeilenTaktart As Integer

        zeileLetzter = 1

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                Select Case BildNotenBild(BildSort(zeile1), 4)
                    Case 2 To 32
                        ' Only voices 0 and 1 count toward the measured total.
                        If BildNotenBild(BildSort(zeile1), 9) = 0 Or BildNotenBild(BildSort(zeile1), 9) = 1 Then       '1. Notenstimme
                            taktwertGemessen = taktwertGemessen + BildNotenBild(BildSort(zeile1), 4)
                        End If

                        ' The expected total follows the line of the current note; codes not
                        ' listed keep the previous expected value.
                        zeilenTaktart = BildTaktart(BildNotenBild(BildSort(zeile1), 1))
                        Select Case zeilenTaktart
                            Case 38
                                taktwertSoll = 12
                            Case 24
                                taktwertSoll = 16
                            Case 34, 68
                                taktwertSoll = 24
                            Case 44
                                taktwertSoll = 32
                            Case 98
                                taktwertSoll = 36
                            Case 32, 64
                                taktwertSoll = 48
                            Case 11
                                taktwertSoll = 100
                        End Select
                    ' A bar line closes the bar, and unterschied is the measured total minus the
                    ' expected one.
                    Case 103
                        zeileAktueller = zeile1
                        unterschied = taktwertGemessen - taktwertSoll
                        ' A bar whose range starts at row 1 is left unchanged, because
                        ' zeileLetzter is still 1 there.
                        If zeileLetzter > 1 And unterschied <> 0 Then

                            Array.Clear(taktNoten, 0, taktNoten.Length)
                            Array.Clear(summeDavor, 0, summeDavor.Length)

                            notenAnzahl = 0
                            summe = 0
                            ' Collects the bar's voice 0 and 1 entries. Column 1 of taktNoten
                            ' holds the sorted row and column 2 marks a changed entry; summeDavor
                            ' holds the total before that entry. At most 30 entries are kept, and
                            ' more overwrite slot 30.
                            For zeile2 = zeileLetzter To zeileAktueller
                                If BildNotenBild(BildSort(zeile2), 1) > 0 Then
                                    If BildNotenBild(BildSort(zeile2), 4) >= 2 And BildNotenBild(BildSort(zeile2), 4) <= 32 Then
                                        If BildNotenBild(BildSort(zeile2), 9) = 0 Or BildNotenBild(BildSort(zeile2), 9) = 1 Then       '1. Stimme

                                            If (notenAnzahl < 30) Then notenAnzahl = notenAnzahl + 1
                                            taktNoten(notenAnzahl, 1) = zeile2
                                            summeDavor(notenAnzahl) = summe
                                            summe = summe + BildNotenBild(BildSort(zeile2), 4)
                                        End If
                                    End If
                                End If
                            Next zeile2


                            For zähler = 1 To notenAnzahl
                                If taktNoten(zähler, 2) = 0 Then
                                    Select Case zeilenTaktart
                                        Case 44
                                            ' Example: 12, 8, 8, 8 totals 36, 4 over 32. The 12
                                            ' starts at 0, a multiple of 16, so the following 8
                                            ' becomes 4, giving 12, 4, 8, 8 = 32. Off such a
                                            ' boundary the 12 itself becomes 8 instead.
                                            If unterschied = 4 Then
                                                If BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 12 And BildNotenBild(BildSort(taktNoten(zähler + 1, 1)), 4) = 8 Then
                                                    If summeDavor(zähler) Mod 16 = 0 Then
                                                        BildNotenBild(BildSort(taktNoten(zähler + 1, 1)), 4) = 4
                                                        taktNoten(zähler + 1, 2) = 1
                                                        'Wert Fehler Korrektur der zweiten Note 
                                                        TaktWertZweiteStimmeKorrigieren(zeileLetzter, zeileAktueller, taktNoten(zähler + 1, 1))   'Wert wieder erstellen
                                                    Else
                                                        BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 8
                                                        taktNoten(zähler, 2) = 1
                                                        'Wert Fehler Korrektur der zweiten Note 
                                                        TaktWertZweiteStimmeKorrigieren(zeileLetzter, zeileAktueller, taktNoten(zähler, 1))

                                                    End If
                                                End If
                                            End If

                                            ' Example: 8, 4, 8, 8 totals 28, 4 short. The 8 starts
                                            ' at 0, so it becomes 12; off a 16 boundary the 4
                                            ' becomes 8 instead.
                                            If unterschied = -4 Then
                                                If BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 8 And BildNotenBild(BildSort(taktNoten(zähler + 1, 1)), 4) = 4 Then
                                                    If summeDavor(zähler) Mod 16 = 0 Then
                                                        BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 12
                                                        taktNoten(zähler, 2) = 1
                                                        'Wert Fehler Korrektur der zweiten Note 
                                                        TaktWertZweiteStimmeKorrigieren(zeileLetzter, zeileAktueller, taktNoten(zähler, 1))

                                                    Else
                                                        BildNotenBild(BildSort(taktNoten(zähler + 1, 1)), 4) = 8
                                                        taktNoten(zähler + 1, 2) = 1
                                                        'Wert Fehler Korrektur der zweiten Note 
                                                        TaktWertZweiteStimmeKorrigieren(zeileLetzter, zeileAktueller, taktNoten(zähler + 1, 1))

                                                    End If
                                                End If
                                            End If
                                        Case 34
                                            ' Sicherheitskorrektur für Takt 
                                            If unterschied = -8 Then
                                                If BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 16 Then
                                                    BildNotenBild(BildSort(taktNoten(zähler, 1)), 4) = 24
                                                    taktNoten(zähler, 2) = 1
                                                    'Wert Fehler Korrektur der zweiten Note 
                                                    TaktWertZweiteStimmeKorrigieren(zeileLetzter, zeileAktueller, taktNoten(zähler, 1))
                                                End If
                                            End If

                                    End Select
                                End If
                            Next
                        End If

                        ' Reset for the next bar, which starts after this bar line.
                        taktwertGemessen = 0
                        unterschied = 0
                        zeileLetzter = zeileAktueller + 1
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the value code of the entry at sorted row ptAktuell to every entry with a voice above
    ''' 1 and the same X in sorted rows ptanf to ptEnde, so a chord's second voice takes the
    ''' corrected value. All three arguments are positions in BildSort, and neither deletion nor
    ''' line is checked.
    ''' </summary>
    Public Sub TaktWertZweiteStimmeKorrigieren(ptanf As Integer, ptEnde As Integer, ptAktuell As Integer)
        Dim zähler As Integer

        For zähler = ptanf To ptEnde
            If BildNotenBild(BildSort(zähler), 2) = BildNotenBild(BildSort(ptAktuell), 2) Then 'gleiche Zeile
                If BildNotenBild(BildSort(zähler), 9) > 1 Then                                '2. Stimme
                    BildNotenBild(BildSort(zähler), 4) = BildNotenBild(BildSort(ptAktuell), 4)

                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds a bar line at X 690 at the end of a sheet line when the voice 0 and 1 values since the
    ''' last bar line exactly fill one bar of the line's time signature. The running total is
    ''' cleared only by bar lines and after an insertion, so an unfilled remainder carries into the
    ''' next line's count. It re-sorts at the end so the new bar lines take their place.
    ''' </summary>
    Public Sub TaktstricheAmZeilenEndeEinfügen()
        Dim zeile1 As Integer
        Dim zeileAktueller As Integer
        Dim note As Integer
        Dim aktuelleStimme As Integer
        Dim taktSumme As Integer
        Dim taktwert As Integer
        Dim xTakt As Integer

        ' Fixed X used for every inserted line-end bar line.
        xTakt = 690
        ' Rows deleted by PausenKorrigieren (line 0) sort to the front and are skipped, so they
        ' neither add to the bar sum nor stand between a line's last row and the next line.
        SortierenBildNotenBild()
        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) = 0 Then Continue For
            zeileAktueller = BildNotenBild(BildSort(zeile1), 1)
            note = BildNotenBild(BildSort(zeile1), 4)
            aktuelleStimme = BildNotenBild(BildSort(zeile1), 9)
            Select Case note
                Case 2 To 32                                                     'Noten und Pausen
                    If aktuelleStimme < 2 Then                                  '1.+ Stimme
                        taktSumme = taktSumme + note
                    End If
                Case 103
                    taktSumme = 0
            End Select
            ' The current row is the last on its line when the next sorted row has a higher line
            ' number.
            If BildNotenBild(BildSort(zeile1 + 1), 1) > zeileAktueller Then   'neue Zeile wird festgelegt
                ' Codes 32 and 64 are not listed and fall to 100, like any other unlisted code.
                Select Case BildTaktart(zeileAktueller)
                    Case 24
                        taktwert = 16
                    Case 34
                        taktwert = 24
                    Case 44
                        taktwert = 32
                    Case 38
                        taktwert = 12
                    Case 68
                        taktwert = 24
                    Case 98
                        taktwert = 36
                    Case Else
                        taktwert = 100
                End Select
                ' Example: on a code 34 line, 8, 8, 8 after the last bar line total 24, so a bar
                ' line is added at X 690.
                If taktSumme = taktwert Then
                    TaktstrichEinfügen(zeileAktueller, xTakt)
                    taktSumme = 0
                End If
            End If
        Next
        SortierenBildNotenBild()
    End Sub

    ''' <summary>
    ''' Appends a bar-line row after the last row and raises BildNotenBildMax. The row gets the
    ''' given line and X, Y from ScannerNotenPosY(10), value 103, staff position 10 and voice 0.
    ''' BildSort maps the row to itself, so callers must sort again before it appears in reading
    ''' order, and loops whose bounds were fixed earlier do not reach it.
    ''' </summary>
    Public Sub TaktstrichEinfügen(zeile As Integer, x As Integer)
        Dim zeileBild As Integer

        zeileBild = BildNotenBildMax + 1
        BildNotenBild(zeileBild, 1) = zeile
        BildNotenBild(zeileBild, 2) = x
        BildNotenBild(zeileBild, 3) = ScannerNotenPosY(10)
        BildNotenBild(zeileBild, 4) = 103    'Takstrich
        BildNotenBild(zeileBild, 5) = 0
        BildNotenBild(zeileBild, 6) = 0
        BildNotenBild(zeileBild, 7) = 10     'Notenlage
        BildNotenBild(zeileBild, 9) = 0
        BildSort(zeileBild) = zeileBild
        BildNotenBildMax = zeileBild
    End Sub


    Public Sub TaktstricheKorrigieren()
        Dim zeile1 As Integer
        Dim zeileAktueller As Integer
        Dim raster As Integer
        Dim zeile2 As Integer
        Dim zeile3 As Integer

        raster = 10

        For zeile1 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile1), 1) > 0 Then
                If BildNotenBild(BildSort(zeile1), 4) = 103 Then
                    ' Going forward, each voice-1 entry closer than 10 moves the bar line to 10
                    ' units left of it, and the first one farther away stops the search. The
                    ' backward search then does the same to the right, and as it runs last it
                    ' decides. Example: a bar at 305 with the next voice-1 entry at 310 moves to
                    ' 300; a previous entry at 280 is 20 away, so it stays at 300.
                    For zeileAktueller = zeile1 + 1 To BildNotenBildMax
                        If BildNotenBild(BildSort(zeileAktueller), 1) > 0 Then
                            If BildNotenBild(BildSort(zeileAktueller), 9) = 1 Then    'Takstrich immer in der ersten Stimme
                                If Math.Abs(BildNotenBild(BildSort(zeileAktueller), 2) - BildNotenBild(BildSort(zeile1), 2)) < raster Then
                                    BildNotenBild(BildSort(zeile1), 2) = BildNotenBild(BildSort(zeileAktueller), 2) - raster
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    For zeile2 = zeile1 - 1 To 1 Step -1
                        If BildNotenBild(BildSort(zeile2), 1) > 0 Then
                            If BildNotenBild(BildSort(zeile2), 9) = 1 Then    'Takstrich immer in der ersten Stimme
                                If Math.Abs(BildNotenBild(BildSort(zeile2), 2) - BildNotenBild(BildSort(zeile1), 2)) < raster Then
                                    BildNotenBild(BildSort(zeile1), 2) = BildNotenBild(BildSort(zeile2), 2) + raster
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        For zeile3 = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(zeile3), 1) > 0 Then
                If BildNotenBild(BildSort(zeile3), 4) = 103 Then
                    ' Only the next sorted row is checked, regardless of its line or deletion; of
                    ' two adjacent bar lines the first is deleted.
                    If BildNotenBild(BildSort(zeile3 + 1), 4) = 103 Then BildNotenBild(BildSort(zeile3), 1) = 0    'doppelter Takstrich gleiche Höhe
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Reorders BildSort so that it lists rows by line and X. It computes a key per physical row
    ''' and bubble-sorts the existing BildSort entries. BildSort must therefore already hold each
    ''' row index from 1 to BildNotenBildMax exactly once, which rows appended with BildSort(i) = i
    ''' satisfy.
    ''' </summary>
    Public Sub SortierenBildNotenBild()
        Dim zeile1 As Integer
        Dim neu As Integer
        Dim ende As Boolean

        Array.Clear(BildNotenBildSortX, 0, BildNotenBildSortX.Length)

        For zeile1 = 1 To BildNotenBildMax 'Zeile * 1000 + X-Lage = absolute Position der Note
            BildNotenBildSortX(zeile1) = BildNotenBild(zeile1, 1) * 1000 + BildNotenBild(zeile1, 2)
        Next

        Do
            ende = True
            ' Swaps only on strictly smaller keys, so rows with equal keys keep their previous
            ' relative order; the pass repeats until it makes no swap.
            For zeile1 = 2 To BildNotenBildMax                  'Sortierung von BildSort nach BildNotenBildSortX, bubble sort
                If BildNotenBildSortX(BildSort(zeile1)) < BildNotenBildSortX(BildSort(zeile1 - 1)) Then
                    neu = BildSort(zeile1)
                    BildSort(zeile1) = BildSort(zeile1 - 1)
                    BildSort(zeile1 - 1) = neu
                    ende = False
                End If
            Next
        Loop Until ende = True
    End Sub
End Module
