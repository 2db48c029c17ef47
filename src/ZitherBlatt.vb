''' <summary>
''' Zitherblatt: Anordnung und Bildschirm-Zeichnung des Zitherblatts, Raster-Blatt,
''' Einstellungen des Zitherblatts, Instrumente, sowie die Hilfsroutinen, die andere
''' Bereiche mit "ZitherBlatt." aufrufen. Platzhalter: die Logik fehlt noch.
''' </summary>
Module ZitherBlatt

#Region "Zitherblatt anordnen und zeichnen"
    ' Stimme ZitherStimme im Durchgang ZitherBlattDurchgang in BlattDaten(pBlattDatenMin..) anordnen
    Public Sub ZitherBlattZeichnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' BlattDaten auf panNotenblatt zeichnen (neu = True: auch Textfelder und Bild neu setzen)
    Public Sub ZitherGrafikZeichnen(ByVal neu As Boolean)
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Globale Werte in die Steuerelemente von gbxZitherblatt übertragen
    ' (Umkehrung der Handler in frmZither.8/9/11/12; nur bei ZitherBlattAktiv = False aufrufen,
    ' dann setzen die CheckedChanged-Handler weder Werte noch DatenGeändert)
    Public Sub ZitherBlattEinstellungenSetzen()
        With frmZither
            ' Rand (mm): Wert = Minimum + Maximum - Einstellung
            .vscLinkerRand.Value = BalkenWert(.vscLinkerRand, .vscLinkerRand.Minimum + .vscLinkerRand.Maximum - ZBLinkerRand)
            .lblLinkerRand.Text = CStr(ZBLinkerRand)
            .vscUntererRand.Value = BalkenWert(.vscUntererRand, .vscUntererRand.Minimum + .vscUntererRand.Maximum - ZBUntererRand)
            .lblUntererRand.Text = CStr(ZBUntererRand)

            ' Notenabstand und Notenhöhe (mm) in Zehnteln
            .vscNotenAbstand1.Value = BalkenWert(.vscNotenAbstand1, .vscNotenAbstand1.Minimum + .vscNotenAbstand1.Maximum - CInt(ZBNotenAbstand1 * 10))
            .lblNotenAbstand1.Text = Format(ZBNotenAbstand1, "0.0")
            .vscNotenAbstand2.Value = BalkenWert(.vscNotenAbstand2, .vscNotenAbstand2.Minimum + .vscNotenAbstand2.Maximum - CInt(ZBNotenAbstand2 * 10))
            .lblNotenAbstand2.Text = Format(ZBNotenAbstand2, "0.0")
            .vscNotenHöhe1.Value = BalkenWert(.vscNotenHöhe1, .vscNotenHöhe1.Minimum + .vscNotenHöhe1.Maximum - CInt(ZBNotenHöhe1 * 10))
            .lblNotenHöhe1.Text = Format(ZBNotenHöhe1, "0.0")
            .vscNotenHöhe2.Value = BalkenWert(.vscNotenHöhe2, .vscNotenHöhe2.Minimum + .vscNotenHöhe2.Maximum - CInt(ZBNotenHöhe2 * 10))
            .lblNotenHöhe2.Text = Format(ZBNotenHöhe2, "0.0")

            ' Instrument: Wert = Maximum + 1 - InstrumentNummer
            .vscInstrument.Value = BalkenWert(.vscInstrument, .vscInstrument.Maximum + 1 - InstrumentNummer)
            If InstrumentNummerVorhanden(InstrumentNummer) > 0 Then
                .lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & InstrumentNameZeile1(InstrumentNummer) & _
                                      vbNewLine & InstrumentNameZeile2(InstrumentNummer)
            Else
                .lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine & frmZitherSprache.UebersetzenWort("Instrument") & vbNewLine & _
                                      frmZitherSprache.UebersetzenWort("fehlt !")
            End If

            ' Referenz-Saite (0 = automatisch)
            .hscReferenzSaite.Value = BalkenWert(.hscReferenzSaite, ReferenzSaiteWahl)
            If ReferenzSaiteWahl > 0 Then
                If Sprache = "D" Then
                    .lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 4)
                Else
                    .lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 5)
                End If
            Else
                .lblReferenzSaite.Text = "Aut"
            End If

            ' Akkorde grösser
            .hscAkkordGrösser.Value = BalkenWert(.hscAkkordGrösser, AkkordGrösser)
            .lblAkkordGrösserWert.Text = CStr(AkkordGrösser)

            .chkQuerformat.Checked = ZeichnenQuer

            ' AkkordBeiPausen: 0 aus, 1 mit Schlag 1, 2 ohne
            .chkAkkordeBeiPausen.Checked = (AkkordBeiPausen > 0)
            .chkAkkordeBeiPausenSchlag1.Checked = (AkkordBeiPausen = 1)

            ' SchlagWahl: 1 nur erster Schlag, 3 Schlag 1 und 3, 2 keines
            .chkNurErsterSchlag.Checked = (SchlagWahl = 1)
            .chkSchlag13.Checked = (SchlagWahl = 3)

            .chkAkkordeMollX.Checked = (AkkordMollX = 1)

            ' AkkordWahl 0..4
            .optKeineAkkorde.Checked = (AkkordWahl = 0)
            .optZiffernDur.Checked = (AkkordWahl = 1)
            .optBuchstaben.Checked = (AkkordWahl = 2)
            .optZiffernImmer.Checked = (AkkordWahl = 3)
            .optBuchstabenNeu.Checked = (AkkordWahl = 4)

            .chkLinieAuf.Checked = (KorrekturLinieAufAktiv = 1)

            ' AbwechselndeNotenFarbenAktiv: Bit 1 Korrektur-Farben, Bit 2 Linien schwarz
            .chkKorrekturFarben.Checked = ((AbwechselndeNotenFarbenAktiv And 1) <> 0)
            .chkLinienSchwarz.Checked = ((AbwechselndeNotenFarbenAktiv And 2) <> 0)

            .chkTextMitRahmen.Checked = (TextMitRahmen = 1)
        End With
    End Sub

    ' Scroll-Wert innerhalb Minimum..Maximum des Balkens halten
    Private Function BalkenWert(ByVal balken As ScrollBar, ByVal wert As Integer) As Integer
        If wert < balken.Minimum Then Return balken.Minimum
        If wert > balken.Maximum Then Return balken.Maximum
        Return wert
    End Function

    ' Konstanten des Zitherblatts (Papiermasse, Massstab, Scroll-Werte, Textfeld-Minimum ...)
    Public Sub KonstantenZitherBlatt()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Abschneidmasse (Abschneid-Dreieck und Randlinien) berechnen
    Public Sub AbschneidMasseBerechnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' RasterArrayXa/Xe/Y/Text (0..54) füllen
    Public Sub RasterBlattRechnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Raster-Blatt auf panNotenblatt zeichnen
    Public Sub RasterBlattZeichnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Mausrad im Zitherblatt / Rasterblatt: VScrollBar1 verschieben
    Public Sub ZitherBlattRadBehandeln(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Klick auf das Blatt bei aktiver Trennlinien-Bearbeitung (Blatt 1 // Blatt 2)
    Public Sub TrennlinieBearbeitenClick(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Zither sheet")
    End Sub
#End Region

#Region "Hilfsroutinen für Notenblatt, Bearbeiten, Hören und XML"
    ' NotenBildTaktOffen / NotenBildTaktOffenPos für offene Taktart (1/1 = 11) berechnen.
    ' NotenBildTaktOffen(Eintrag): Taktart, die beim Eintrag gilt. In Zeilen mit fester Taktart
    ' ist es Taktart(Zeile), in offenen Zeilen die Länge des Taktes (bis zum Taktstrich), als
    ' Viertel (8 -> 14, 16 -> 24, 24 -> 34, 32 -> 44) oder sonst als Achtel (12 -> 38, 36 -> 98).
    ' NotenBildTaktOffenPos(Eintrag, 1..2): wo der Taktwechsel gezeichnet wird (x wie Spalte 2,
    ' Zeile); gezeichnet wird die Taktart des folgenden Eintrags (Sort(k + 1)).
    ' modus: "aus" vom Notenblatt (einziger Aufruf)
    Public Sub TaktartOffenBerechnen(ByVal modus As String)
        Dim k, kVorher, eintrag, zeile As Integer
        Dim takt, taktZahl As Integer
        Dim wert As Integer
        Dim summe1, summe2 As Integer
        Dim taktart0, taktartVorher As Integer
        Dim ersterEintrag As Boolean
        Dim TaktNr(pNotenBildMax + 1) As Integer          'Takt je Leseposition k
        Dim TaktTaktart(pNotenBildMax + 1) As Integer     'Taktart je Takt (0 = leerer Takt)

        Array.Clear(NotenBildTaktOffen, 0, NotenBildTaktOffen.Length)
        Array.Clear(NotenBildTaktOffenPos, 0, NotenBildTaktOffenPos.Length)
        If pNotenBildMax < 1 Then Exit Sub

        ' 1. Takte abzählen und ihre Länge messen (längere der beiden Stimmen, Pausen zählen
        '    für beide Stimmen, wie beim Auftakt); der Taktstrich gehört zum Takt, den er schliesst
        takt = 1
        summe1 = 0
        summe2 = 0
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            If NotenBild(eintrag, 1) < 1 Then Continue For       'gelöscht
            TaktNr(k) = takt
            wert = NotenBild(eintrag, 4)
            If wert >= 2 And wert <= 32 Then
                ' Triolen (falls markiert) mit ihrer wirklichen Länge
                If NotenBildTriolen(eintrag, 1) > 0 Then wert = NotenBildTriolen(eintrag, 2)
                If NotenBild(eintrag, 5) <> 0 Then
                    If NotenBild(eintrag, 9) = 1 Then summe1 = summe1 + wert
                    If NotenBild(eintrag, 9) = 2 Then summe2 = summe2 + wert
                Else
                    If NotenBild(eintrag, 9) <> 2 Then summe1 = summe1 + wert
                    If NotenBild(eintrag, 9) <> 1 Then summe2 = summe2 + wert
                End If
            End If
            If NotenBild(eintrag, 5) = 0 And NotenBild(eintrag, 4) = 103 Then
                TaktTaktart(takt) = TaktartAusLänge(System.Math.Max(summe1, summe2))
                takt = takt + 1
                summe1 = 0
                summe2 = 0
            End If
        Next
        TaktTaktart(takt) = TaktartAusLänge(System.Math.Max(summe1, summe2))
        taktZahl = takt

        ' 2. Leere Takte (nur Zeichen) behalten die Taktart davor, am Anfang die des ersten Taktes
        taktart0 = 0
        For takt = 1 To taktZahl
            If TaktTaktart(takt) > 0 Then
                taktart0 = TaktTaktart(takt)
                Exit For
            End If
        Next
        If taktart0 = 0 Then taktart0 = 44
        For takt = 1 To taktZahl
            If TaktTaktart(takt) = 0 Then
                TaktTaktart(takt) = taktart0
            Else
                taktart0 = TaktTaktart(takt)
            End If
        Next

        ' 3. Taktart je Eintrag: feste Zeilen behalten ihre Taktart
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            zeile = NotenBild(eintrag, 1)
            If zeile < 1 Then Continue For
            If Taktart(zeile) = 11 Then
                NotenBildTaktOffen(eintrag) = TaktTaktart(TaktNr(k))
            Else
                NotenBildTaktOffen(eintrag) = Taktart(zeile)
            End If
            taktart0 = NotenBildTaktOffen(eintrag)
        Next
        ' Sort(pNotenBildMax + 1) wird nach dem letzten Eintrag gelesen
        NotenBildTaktOffen(0) = taktart0
        NotenBildTaktOffen(pNotenBildMax + 1) = taktart0

        ' 4. Wo sich die Taktart in einer offenen Zeile ändert: nach dem Taktstrich in derselben
        '    Zeile (zwischen Taktstrich und nächstem Eintrag), am Zeilenanfang vor dem ersten
        '    Eintrag (wo sonst die Taktart steht), ebenso beim ersten Takt des Stücks
        ersterEintrag = True
        kVorher = 0
        taktartVorher = 0
        For k = 1 To pNotenBildMax
            eintrag = Sort(k)
            zeile = NotenBild(eintrag, 1)
            If zeile < 1 Then Continue For
            If ersterEintrag Then
                ersterEintrag = False
                If Taktart(zeile) = 11 Then
                    NotenBildTaktOffenPos(eintrag, 1) = NotenAnfangX - 22
                    NotenBildTaktOffenPos(eintrag, 2) = zeile
                End If
            ElseIf TaktNr(k) <> TaktNr(kVorher) And Taktart(zeile) = 11 And NotenBildTaktOffen(eintrag) <> taktartVorher Then
                If zeile <> NotenBild(Sort(kVorher), 1) Then
                    ' Takt beginnt mit einer neuen Zeile: am Zeilenanfang
                    NotenBildTaktOffenPos(eintrag, 1) = NotenAnfangX - 22
                    NotenBildTaktOffenPos(eintrag, 2) = zeile
                Else
                    ' Takt beginnt nach dem Taktstrich Sort(kVorher) in derselben Zeile
                    NotenBildTaktOffenPos(Sort(kVorher), 1) = (NotenBild(Sort(kVorher), 2) + NotenBild(eintrag, 2)) \ 2
                    NotenBildTaktOffenPos(Sort(kVorher), 2) = zeile
                End If
            End If
            taktartVorher = NotenBildTaktOffen(eintrag)
            kVorher = k
        Next
    End Sub

    ' Taktart aus der Länge eines Taktes (Ganze = 32): Viertel, sonst Achtel; 0 = leer/unbestimmt
    Private Function TaktartAusLänge(ByVal länge As Integer) As Integer
        If länge <= 0 Then Return 0
        If länge Mod 8 = 0 Then Return (länge \ 8) * 10 + 4
        If länge Mod 4 = 0 Then Return (länge \ 4) * 10 + 8
        Return 0
    End Function

    ' NotenBildBegleitungStop für die Akkorde der Begleitung setzen
    Public Sub BegleitungStoppen(ByVal modus As Short)
        ' Das Notenblatt hat kein Zeichen für einen Halt der Begleitung: kein Akkord stoppt, jeder
        ' wiederholt sich bis zum nächsten Akkord
        Array.Clear(NotenBildBegleitungStop, 0, NotenBildBegleitungStop.Length)
    End Sub

    ' Vorzeichen in Takten und Zeilen prüfen (korrigieren = True: auch berichtigen)
    ' Geprüft wird wie in VorzeichenLogik (je Stimme und Lage, bis zum Taktstrich): ein
    ' Vorzeichen, das nichts ändert oder vor dem keine Note dieser Lage im Takt folgt, wird
    ' gelöscht (korrigieren) oder rot markiert.
    Public Sub VorzeichenKontrolle(ByVal korrigieren As Boolean)
        Dim i, k, e, lage, stimme, wert, zeile As Integer
        Dim Versetzung(2, NotenPosMax + 7) As Integer
        Dim überflüssig, gefunden As Boolean

        SortierenNotenBild()
        VorzeichenStimmeSetzen()
        zeile = -1
        For i = 1 To pNotenBildMax
            e = Sort(i)
            If NotenBild(e, 1) < 1 Then Continue For
            If NotenBild(e, 1) <> zeile Or (NotenBild(e, 5) = 0 And NotenBild(e, 4) >= 103 And NotenBild(e, 4) <= 105) Then
                If NotenBild(e, 1) <> zeile Then
                    zeile = NotenBild(e, 1)
                    VorzeichenFüllen(CShort(zeile))
                End If
                Array.Clear(Versetzung, 0, Versetzung.Length)
                For k = 0 To 2
                    For lage = 1 To System.Math.Min(Vorzeichen.Length - 1, NotenPosMax + 7)
                        Versetzung(k, lage) = Vorzeichen(lage)
                    Next
                Next
            End If
            If NotenBild(e, 5) <> 0 Or NotenBild(e, 4) < -2 Or NotenBild(e, 4) > 1 Or NotenBild(e, 4) = 0 Then Continue For

            lage = NotenBild(e, 7)
            If lage < 0 Or lage > NotenPosMax + 7 Then Continue For
            wert = NotenBild(e, 4)
            If wert = -2 Then wert = 0
            stimme = NotenBildZeichenStimme(e)
            überflüssig = True
            For k = i + 1 To pNotenBildMax
                If NotenBild(Sort(k), 1) <> zeile Then Exit For
                If NotenBild(Sort(k), 5) = 0 And NotenBild(Sort(k), 4) >= 103 And NotenBild(Sort(k), 4) <= 105 Then Exit For
                If NotenBild(Sort(k), 5) <> 0 And NotenBild(Sort(k), 7) = lage Then
                    überflüssig = (Versetzung(stimme, lage) = wert)
                    Exit For
                End If
            Next
            If überflüssig Then
                If korrigieren Then
                    NotenBild(e, 1) = 0
                    gefunden = True
                Else
                    NotenBildFehler(e) = "Vorzeichen"
                    NotenBildFehlerZeile(e) = zeile
                End If
            ElseIf stimme = 0 Then
                For k = 0 To 2
                    Versetzung(k, lage) = wert
                Next
            Else
                Versetzung(stimme, lage) = wert
            End If
        Next
        If gefunden Then NotenbildGelöschtesEntfernen()
    End Sub

    ' Aufeinander liegende Noten löschen
    ' (gleiche Zeile, x und y; von zwei Noten bleibt die der 1. Stimme, von zwei gleichen
    ' Vorzeichen das erste)
    Public Sub AufeinanderLöschen()
        Dim i, k, a, b As Integer
        Dim gefunden As Boolean

        For i = 1 To pNotenBildMax
            a = Sort(i)
            For k = i + 1 To pNotenBildMax
                b = Sort(k)
                If NotenBild(a, 1) < 1 Then Exit For
                If NotenBild(b, 1) < 1 Or NotenBild(b, 1) <> NotenBild(a, 1) Or NotenBild(b, 2) <> NotenBild(a, 2) Or NotenBild(b, 3) <> NotenBild(a, 3) Then Continue For
                If NotenBild(a, 5) <> 0 And NotenBild(b, 5) <> 0 Then
                    If NotenBild(a, 9) = 2 And NotenBild(b, 9) = 1 Then
                        NotenBild(a, 1) = 0
                    Else
                        NotenBild(b, 1) = 0
                    End If
                    gefunden = True
                ElseIf NotenBild(a, 5) = 0 And NotenBild(b, 5) = 0 And NotenBild(a, 4) = NotenBild(b, 4) And NotenBild(a, 4) >= -2 And NotenBild(a, 4) <= 1 Then
                    NotenBild(b, 1) = 0
                    gefunden = True
                End If
            Next
        Next
        If gefunden Then
            NotenbildGelöschtesEntfernen()
            If StatusSpeichernUnter.StartsWith("XML-Datei") Then
                StatusSpeichernUnter = "XML-Datei+Aufeinander"
            Else
                StatusSpeichernUnter = "Aufeinander"
            End If
        End If
    End Sub

    ' Akkorde zur Melodie erzeugen (Tabelle AkkGeniDekoderTabNr): je Takt der Akkord der Tabelle,
    ' der die meisten Notenwerte der 1. Stimme enthält (erste Note doppelt), als Akkordzeichen
    ' unter der ersten Note des Taktes (Moll mit 'm'). Vorhandene Akkordzeichen werden ersetzt.
    ' Tabellen (Stufen ab Grundton der Tonart, Moll negativ): 1 normal I IV V ii vi,
    ' 2 einfach (ohne Moll) I IV V, 3 nur Moll vi ii iii.
    Public Sub AkkordGenerator()
        Dim Tabelle()() As Integer = {New Integer() {}, New Integer() {1, 6, 8, -3, -10},
                                      New Integer() {1, 6, 8}, New Integer() {-10, -3, -5}}
        Dim Namen() As String = {"", "C", "Cis", "D", "Es", "E", "F", "Fis", "G", "As", "A", "B", "H"}
        Dim i, j, k, von, Zeile, Erste, Grundton, Punkte, Beste, BesterWert, Treffer, BesteTreffer As Integer
        Dim Wert() As Integer
        Dim Takte As New List(Of Integer())

        For i = 1 To 12
            AkkordBuchstabenAnzeigeArray(i) = frmZitherSprache.UebersetzenWort(Namen(i))
        Next
        SortierenNotenBild()
        For i = 1 To pNotenBildMax
            If NotenBild(i, 5) = 0 Then
                Select Case NotenBild(i, 4)
                    Case 65 To 72, 75 To 82, 109
                        NotenBild(i, 1) = 0
                End Select
            End If
        Next
        NotenbildGelöschtesEntfernen()
        SortierenNotenBild()
        VorzeichenLogik()
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)

        von = 1
        For i = 1 To pNotenBildMax
            If (NotenBild(Sort(i), 5) = 0 And NotenBild(Sort(i), 4) = 103) Or i = pNotenBildMax Then
                Erste = 0
                For j = von To i
                    k = Sort(j)
                    If NotenBild(k, 5) <> 0 And NotenBild(k, 9) = 1 And NotenBild(k, 4) >= 2 And NotenBild(k, 4) <= 32 Then
                        If Erste = 0 Then Erste = k
                    End If
                Next
                If Erste > 0 Then
                    Zeile = NotenBild(Erste, 1)
                    Beste = 0
                    BesterWert = 0
                    BesteTreffer = 0
                    For Each Stufe As Integer In Tabelle(AkkGeniDekoderTabNr)
                        Grundton = ((Tonart(Zeile) * 7 + Math.Abs(Stufe) - 1) Mod 12 + 12) Mod 12
                        Punkte = 0
                        Treffer = 0
                        For j = von To i
                            k = Sort(j)
                            If NotenBild(k, 5) <> 0 And NotenBild(k, 9) = 1 And NotenBild(k, 4) >= 2 And NotenBild(k, 4) <= 32 Then
                                Select Case ((NotenBild(k, 8) - Grundton) Mod 12 + 12) Mod 12
                                    Case 0, 7, If(Stufe < 0, 3, 4)
                                        Punkte += NotenBild(k, 4) * If(k = Erste, 2, 1)
                                        Treffer += 1
                                End Select
                            End If
                        Next
                        If Punkte > BesterWert Then
                            BesterWert = Punkte
                            Beste = Stufe
                            BesteTreffer = Treffer
                        End If
                    Next
                    If Beste <> 0 Then
                        Grundton = ((Tonart(Zeile) * 7 + Math.Abs(Beste) - 1) Mod 12 + 12) Mod 12
                        Takte.Add({Erste, AkkordCode(Grundton, Tonart(Zeile)), If(Beste < 0, 109, 0)})
                        For j = 4 To 8 Step 2
                            AkkGeniNotenBildArray(Erste, j) = (Grundton + 1) * Math.Sign(Beste)
                            AkkGeniNotenBildArray(Erste, j + 1) = BesteTreffer
                        Next
                    End If
                End If
                von = i + 1
            End If
        Next

        For Each Takt As Integer() In Takte
            For j = 1 To 2
                If Takt(j) = 0 Or pNotenBild >= SpeicherVoll - 50 Then Continue For
                NotenBild(pNotenBild, 1) = NotenBild(Takt(0), 1)
                NotenBild(pNotenBild, 2) = NotenBild(Takt(0), 2) + (j - 1) * 8
                NotenBild(pNotenBild, 3) = NotenPosY(0) + 8
                NotenBild(pNotenBild, 4) = Takt(j)
                For k = 5 To 13
                    NotenBild(pNotenBild, k) = 0
                Next
                Sort(pNotenBild) = pNotenBild
                pNotenBildMax = pNotenBild
                pNotenBild += 1
            Next
        Next

        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "AkkEingefügt"
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        NotenblattZeichnen(ObersteZeile)
    End Sub
#End Region

#Region "Instrumente"
    ' vscInstrument.Maximum aus den vorhandenen Instrumenten setzen
    Public Sub InstrumentMaximumBerechnen()
        Dim n As Short
        Dim maximum As Short = frmZither.vscInstrument.Minimum
        ' Höchster belegter Platz 1..9; leere Plätze darunter zeigt vscInstrument als "fehlt !"
        For n = 1 To 9
            If InstrumentNummerVorhanden(n) > 0 Then maximum = n
        Next
        frmZither.vscInstrument.Maximum = maximum
        ' Umgekehrte Zuordnung wie in vscInstrument_Scroll: Value = Maximum + 1 - InstrumentNummer
        If InstrumentNummer >= 1 And InstrumentNummer <= maximum Then
            frmZither.vscInstrument.Value = maximum + 1 - InstrumentNummer
        End If
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName prüfen (setzt InstrumentDateiPrüfFehler)
    Public Sub InstrumentDateiPrüfen()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName in einen Platz 1..9 einlesen
    Public Sub InstrumentDateiLesen()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Programmiertes Instrument (Nr. 10) nach PfadUndInstrumentDateiName schreiben
    Public Sub InstrumentDateiAusgabe()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Instrument Nummer (3..9) löschen
    Public Sub InstrumentLöschen(ByVal nummer As Short)
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Programmier-Notenblatt für ein neues Instrument aufbauen
    Public Sub ZitherInstrumentProgrammieren()
        Throw New NotImplementedException("Instruments")
    End Sub
#End Region

End Module
