Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    ' Dateien: Stück-Datei (.zit) lesen, speichern, anfügen; Bild lesen; Notenblatt löschen
    '
    ' Aufbau der .zit-Datei (FileOpen / WriteLine / Input, Felder durch Komma getrennt):
    '  1. Kopf, 17 Felder (die Stückliste liest sie, frmZither.StückListeInstrumente.vb):
    '     StückName, Komponist,
    '     14 Zahlen: InstrumentNummer, ZBLinkerRand, ZBUntererRand, ZBNotenAbstand1,
    '       ZBNotenAbstand2, ZBNotenHöhe1, ZBNotenHöhe2, TextMitRahmen, ReferenzSaiteWahl,
    '       KorrekturLinieAufAktiv, AkkordGrösser, AkkordWahl, AkkordBeiPausen, SchlagWahl,
    '     DiverseFunktionen
    '  2. Anzahl Zeilen, dann je Zeile: Tonart, Taktart
    '  3. pNotenBildMax, dann je Eintrag: NotenBild(i, 1..13)
    '  4. StimmeBezeichnung1, StimmeBezeichnung2
    '  5. Stücktexte: NotenText_Text, NotenTextSchriftName, -Grösse, -Fett, -Schräg
    '  6. Textfelder (Stimme 1..2, Feld 1..3): TextFeldBelegt, TextFeldText, TextFeldXPos,
    '     TextFeldYPos, TextFeldBreite, TextFeldHöhe, SchriftName, SchriftGrösse, SchriftFett,
    '     SchriftSchräg
    '  7. Bild: BildVorhanden, BildPfadUndDateiname, BildXpos1, BildYpos1, BildXpos2, BildYpos2
    '  8. Zitherblatt: ZitherBeideStimmen, ZeichnenQuer, AkkordMollX,
    '     AbwechselndeNotenFarbenAktiv, ReferenzSaiteWahlTiefHochEinzel,
    '     ReferenzSaiteWahlTiefHochDoppel, TrennLinieX, XML_NichtGerastert
    '  9. Version
    ' Texte: Input liest ein Anführungszeichen als Feldende, darum wird es als Chr(171)
    ' gespeichert (wie bei den Notentexten).

    Private Const StückDateiVersion As Integer = 1

    Public Sub DateiLesen()
        Dim Nummer As Integer

        ' NotenBild and its side tables are cleared first, so entries beyond the new file's
        ' pNotenBildMax cannot survive from the previous piece.
        NotenDatenLeeren()

        Nummer = FreeFile()
        Try
            FileOpen(Nummer, PfadUndDateiName, OpenMode.Input)
            ' Every field is read in the exact order StückDatenSchreiben writes it. A short,
            ' malformed or oversized file throws inside this call, and the Catch below handles it.
            StückDatenLesen(Nummer)
            FileClose(Nummer)
        Catch ex As Exception
            ' The file is closed here as well, because the exception can leave it open.
            FileClose(Nummer)
            ' Die halb gelesenen Daten werden vor der Meldung verworfen (unter ihr wird das
            ' Notenblatt neu gezeichnet), ohne Dateinamen kann nichts überschrieben werden
            NotenblattLöschen()
            DateiName = ""
            DateiNameOhneExt = ""
            PfadUndDateiName = ""
            ' The cleared sheet counts as unchanged, so the piece that failed to load is not
            ' offered for saving.
            DatenGeändert = False
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            Exit Sub
        End Try

        ' NotenBild steht in der Datei in der Reihenfolge der Einträge
        Dim i As Integer
        ' With Sort as the identity, sorted position i is stored entry i. For example, 3 entries
        ' give Sort(1..3) = 1, 2, 3.
        For i = 1 To pNotenBildMax
            Sort(i) = i
        Next
        ' pNotenBild points at the first free slot after the loaded entries, where new entries are
        ' added.
        pNotenBild = pNotenBildMax + 1

        ' Werte der Datei merken (Vergleich beim Zitherblatt)
        ZitherBeideStimmenDatei = ZitherBeideStimmen
        ZeichnenQuerDatei = ZeichnenQuer
        AkkordGrösserDatei = AkkordGrösser

        PfadDateiNameTrennen()

        StatusSpeichernUnter = ""
        ' Every editing and view mode is switched off, so the new piece starts in plain view at
        ' row 1.
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        ObersteZeile = 1
        AkkordQuelleKorrigiert = False
        VergleichenAktiv = False
        NotenBlattBearbeitenAktiv = False
        TransponierenAktiv = False
        TextBearbeitenAktiv = False
        BildBearbeitenAktiv = False

        AlleMenuEnabled()
        NotenBlattRetten()

        ' Bild der Datei laden
        If BildVorhanden = True Then
            Try
                ' The bytes are read completely before the bitmap is built, so the image file
                ' itself does not stay open. A missing or unreadable image only clears
                ' BildVorhanden, and the piece still loads.
                BildFeld = New System.Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(BildPfadUndDateiname)))
                ' BildLesen sets DatenGeändert to True, which is why it is reset further down.
                BildLesen()
            Catch ex As Exception
                BildVorhanden = False
                MsgBox(BildPfadUndDateiname & vbCrLf & frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            End Try
        End If

        ZitherBlattEinstellungenSetzen()

        ' Stücktexte
        frmZither.TextBox_NotenText.Text = NotenText_Text
        ' NotenTextListBoxFüllen returns at once on empty text without clearing, so the list box
        ' is cleared here instead.
        If NotenText_Text = "" Then
            frmZither.ListBox2.Items.Clear()
        Else
            NotenTextListBoxFüllen()
        End If

        ' Loading counts as unchanged even though BildLesen or other steps above set the flag.
        DatenGeändert = False
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True

    End Sub

    Public Sub DateiSpeichern()
        Dim Nummer As Integer

        ' Ohne Dateinamen wird nicht gespeichert
        If PfadUndDateiName = "" Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
            Exit Sub
        End If

        Nummer = FreeFile()
        Try
            ' OpenMode.Output replaces the file's contents from the start.
            FileOpen(Nummer, PfadUndDateiName, OpenMode.Output)
            StückDatenSchreiben(Nummer)
            FileClose(Nummer)
        Catch ex As Exception
            FileClose(Nummer)
            ' After a failed write, DatenGeändert keeps its value, so the piece still counts as
            ' unsaved.
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
            Exit Sub
        End Try

        ' Die gespeicherten Werte sind jetzt die Werte der Datei
        ZitherBeideStimmenDatei = ZitherBeideStimmen
        ZeichnenQuerDatei = ZeichnenQuer
        AkkordGrösserDatei = AkkordGrösser
        ' Name parts are derived again in case the path came from "Save as".
        PfadDateiNameTrennen()
        DatenGeändert = False

    End Sub

    Public Sub DateiAnfügen()
        Dim Nummer As Integer
        Dim i, j As Integer
        ' Indices 1..ZeilenMax are used, matching the ZeilenMax rows that StückDatenSchreiben
        ' writes. A file with more rows throws and is reported as unreadable.
        Dim AnfügeTonart(ZeilenMax + 1) As Short
        Dim AnfügeTaktart(ZeilenMax + 1) As Short
        ' Room for SpeicherVoll entries. A file with more entries fails while being read and lands
        ' in the Catch.
        Dim AnfügeNoten(SpeicherVoll, 13) As Integer
        Dim AnfügeMax As Integer
        Dim AnfügeZeilen As Integer
        Dim Wert As Single
        Dim Text As String = ""

        Nummer = FreeFile()
        Try
            FileOpen(Nummer, PfadUndAnfügeDateiName, OpenMode.Input)
            ' Kopf überspringen: 2 Texte, 14 Zahlen, DiverseFunktionen
            Input(Nummer, Text)
            Input(Nummer, Text)
            For i = 1 To 15
                Input(Nummer, Wert)
            Next
            ' Only parts 2 and 3 are needed. The rest of the file is never read.
            NotenDatenLesen(Nummer, AnfügeTonart, AnfügeTaktart, AnfügeNoten, AnfügeMax)
            FileClose(Nummer)
        Catch ex As Exception
            FileClose(Nummer)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            Exit Sub
        End Try

        ' Die Zeilen der angefügten Datei kommen unter die letzte Zeile des Stücks
        ZeilenZahlBerechnen()
        AnfügeZeilen = 0
        ' The highest row number among the appended entries gives their row count. Entries on row
        ' 0 never raise it.
        For i = 1 To AnfügeMax
            If AnfügeNoten(i, 1) > AnfügeZeilen Then AnfügeZeilen = AnfügeNoten(i, 1)
        Next
        ' Both limits must hold. For example, a sheet using 6 rows plus 4 appended rows needs
        ' ZeilenMax of at least 10. The entry limit SpeicherVoll - 50 is the same bound at which
        ' pNotenBild stops advancing elsewhere.
        If ZeilenZahl + AnfügeZeilen > ZeilenMax Or pNotenBildMax + AnfügeMax > SpeicherVoll - 50 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zu wenig Platz zum Einfügen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Datei anfügen"))
            Exit Sub
        End If

        For i = 1 To AnfügeZeilen
            ' Key and time signature move with their rows. For example, with ZeilenZahl 5,
            ' appended row 1 becomes row 6.
            Tonart(ZeilenZahl + i) = AnfügeTonart(i)
            Taktart(ZeilenZahl + i) = AnfügeTaktart(i)
        Next

        For i = 1 To AnfügeMax
            ' gelöschte Einträge (Zeile 0) werden nicht übernommen
            If AnfügeNoten(i, 1) > 0 Then
                pNotenBildMax = pNotenBildMax + 1
                For j = 1 To 13
                    NotenBild(pNotenBildMax, j) = AnfügeNoten(i, j)
                Next
                ' Column 1 is the row, so the offset places the entry below the current piece. For
                ' example, row 2 with ZeilenZahl 5 becomes row 7.
                NotenBild(pNotenBildMax, 1) = AnfügeNoten(i, 1) + ZeilenZahl
                ' New entries are appended at the end with identity sort indices, like in
                ' DateiLesen.
                Sort(pNotenBildMax) = pNotenBildMax
            End If
        Next
        pNotenBild = pNotenBildMax + 1

        DatenGeändert = True
        ' The result is a new, unsaved combination.
        StatusSpeichernUnter = "DateiAnfügen"
        NotenblattZeichnen(ObersteZeile)

    End Sub

    Public Sub BildLesen()
        ' BildFeld ist gerade geladen (Datei → Öffnen Bild oder DateiLesen)
        BildAuflösung = BildFeld.HorizontalResolution
        ' Als 32-Bit-ARGB-Kopie: Monos PictureBox zeigt ein 24-Bit-Bild (RGB-PNG, JPEG) ohne Rahmen nur in BackColor
        BildFeld = New System.Drawing.Bitmap(BildFeld)
        ' Any image load, from a menu or from DateiLesen, marks the data as changed. DateiLesen
        ' resets the flag afterwards.
        BildVorhanden = True
        DatenGeändert = True
        BildFeldSetzen()
    End Sub

    Public Sub NotenblattLöschen()
        Dim i As Integer

        NotenDatenLeeren()
        ' The marked range buffer used for cut and paste is emptied too.
        Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        pNotenBildMax = 0
        pNotenBild = 1
        ' Every row is reset to key 0 and time signature 44, the state of an empty sheet.
        For i = 1 To ZeilenMax
            Tonart(i) = 0
            Taktart(i) = 44
        Next
        StückName = ""
        Komponist = ""
        VergleichenAktiv = False
        BildVorhanden = False
        frmZither.picBild.Visible = False
        ' XML data from an earlier import no longer counts as ready.
        XML_DatenBereit = False

        ObersteZeile = 1
        NotenblattZeichnen(ObersteZeile)
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Notentexte ("Meine Texte") in Pfad schreiben, in der Reihenfolge von NotenTexteLesen
    Public Sub NotenTexteSpeichern()
        ' There is no Try here, so an open or write error reaches the caller.
        Dim Nummer As Integer = FreeFile()

        FileOpen(Nummer, Pfad & NotenTextDateiName, OpenMode.Output)
        ' NotenTextOberkante, NotenTextLinks, NotenTextBreit, NotenTextHoch
        WriteLine(Nummer, frmZither.TextBox_NotenText.Top, frmZither.TextBox_NotenText.Left, frmZither.TextBox_NotenText.Width, frmZither.TextBox_NotenText.Height)
        ' SeitenRand, OberenAbstand, LinkerFensterAbstand, ZeilenAbstand (werden nicht gebraucht)
        WriteLine(Nummer, 0.0F, 0.0F, 0.0F, 0.0F)
        ' Only the font name and the text pass through DateiText. Size, bold and italic are
        ' written as they are.
        WriteLine(Nummer, DateiText(NotenTextSchriftName), NotenTextSchriftGrösse, NotenTextSchriftFett, NotenTextSchriftSchräg)
        ' Quotes in the text are written as Chr(171), which NotenTexteLesen turns back into
        ' quotes.
        WriteLine(Nummer, DateiText(NotenText_Text))
        FileClose(Nummer)
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Hilfsroutinen der Stück-Datei

    ' NotenBild und die Tabellen daneben leeren (wie AusgabeZither)
    Private Sub NotenDatenLeeren()
        ' Array.Clear keeps the array sizes. Only the contents become zero.
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
    End Sub

    ' Anführungszeichen als Chr(171) speichern; Nothing wird als leerer Text geschrieben
    Private Function DateiText(ByVal Text As String) As String
        ' Example: the text a"b is written as a, Chr(171), b. Chr(171) is not a field delimiter
        ' for Input.
        If Text Is Nothing Then Return ""
        Return Text.Replace(Chr(34), Chr(171))
    End Function

    Private Function DateiTextZurück(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        ' Inverse of DateiText. A Chr(171) that was already in the original text also comes back
        ' as a quote.
        Return Text.Replace(Chr(171), Chr(34))
    End Function

    ' Teile 2 und 3: Tonart/Taktart je Zeile und NotenBild (DateiLesen und DateiAnfügen)
    Friend Sub NotenDatenLesen(ByVal Nummer As Integer, ByVal TonartZeile() As Short, ByVal TaktartZeile() As Short,
                                ByVal Noten(,) As Integer, ByRef NotenMax As Integer)
        ' The arrays are passed by reference value, so Input fills the caller's arrays directly.
        ' Only the entry count needs ByRef. Index 0 of each array stays unused.
        Dim i, j As Integer
        Dim Anzahl As Integer

        ' The row count comes from the file, which StückDatenSchreiben sets to ZeilenMax. A count
        ' larger than the arrays throws, and both callers catch that.
        Input(Nummer, Anzahl)
        For i = 1 To Anzahl
            Input(Nummer, TonartZeile(i))
            Input(Nummer, TaktartZeile(i))
        Next
        ' Each entry is read as 13 integers, the same columns that StückDatenSchreiben writes.
        Input(Nummer, NotenMax)
        For i = 1 To NotenMax
            For j = 1 To 13
                Input(Nummer, Noten(i, j))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Input fills each variable according to its own type, so the reading order and the variable
    ''' types must match StückDatenSchreiben field for field.
    ''' </summary>
    Private Sub StückDatenLesen(ByVal Nummer As Integer)
        Dim i, j As Integer
        Dim Version As Integer

        ' 1. Kopf
        Input(Nummer, StückName)
        StückName = DateiTextZurück(StückName)
        Input(Nummer, Komponist)
        Komponist = DateiTextZurück(Komponist)
        ' These 14 numbers plus DiverseFunktionen are the 15 values that DateiAnfügen skips by
        ' count.
        Input(Nummer, InstrumentNummer)
        Input(Nummer, ZBLinkerRand)
        Input(Nummer, ZBUntererRand)
        Input(Nummer, ZBNotenAbstand1)
        Input(Nummer, ZBNotenAbstand2)
        Input(Nummer, ZBNotenHöhe1)
        Input(Nummer, ZBNotenHöhe2)
        Input(Nummer, TextMitRahmen)
        Input(Nummer, ReferenzSaiteWahl)
        Input(Nummer, KorrekturLinieAufAktiv)
        Input(Nummer, AkkordGrösser)
        Input(Nummer, AkkordWahl)
        Input(Nummer, AkkordBeiPausen)
        Input(Nummer, SchlagWahl)
        Input(Nummer, DiverseFunktionen)

        ' 2. und 3. Zeilen und Noten
        NotenDatenLesen(Nummer, Tonart, Taktart, NotenBild, pNotenBildMax)

        ' 4. Stimmen
        Input(Nummer, StimmeBezeichnung1)
        StimmeBezeichnung1 = DateiTextZurück(StimmeBezeichnung1)
        Input(Nummer, StimmeBezeichnung2)
        StimmeBezeichnung2 = DateiTextZurück(StimmeBezeichnung2)

        ' 5. Stücktexte
        Input(Nummer, NotenText_Text)
        NotenText_Text = DateiTextZurück(NotenText_Text)
        Input(Nummer, NotenTextSchriftName)
        NotenTextSchriftName = DateiTextZurück(NotenTextSchriftName)
        Input(Nummer, NotenTextSchriftGrösse)
        Input(Nummer, NotenTextSchriftFett)
        Input(Nummer, NotenTextSchriftSchräg)

        ' 6. Textfelder
        For i = 1 To 2
            For j = 1 To 3
                Input(Nummer, TextFeldBelegt(i, j))
                Input(Nummer, TextFeldText(i, j))
                TextFeldText(i, j) = DateiTextZurück(TextFeldText(i, j))
                Input(Nummer, TextFeldXPos(i, j))
                Input(Nummer, TextFeldYPos(i, j))
                Input(Nummer, TextFeldBreite(i, j))
                Input(Nummer, TextFeldHöhe(i, j))
                Input(Nummer, SchriftName(i, j))
                SchriftName(i, j) = DateiTextZurück(SchriftName(i, j))
                Input(Nummer, SchriftGrösse(i, j))
                Input(Nummer, SchriftFett(i, j))
                Input(Nummer, SchriftSchräg(i, j))
            Next
        Next

        ' 7. Bild
        Input(Nummer, BildVorhanden)
        Input(Nummer, BildPfadUndDateiname)
        BildPfadUndDateiname = DateiTextZurück(BildPfadUndDateiname)
        Input(Nummer, BildXpos1)
        Input(Nummer, BildYpos1)
        Input(Nummer, BildXpos2)
        Input(Nummer, BildYpos2)

        ' 8. Zitherblatt
        Input(Nummer, ZitherBeideStimmen)
        Input(Nummer, ZeichnenQuer)
        Input(Nummer, AkkordMollX)
        Input(Nummer, AbwechselndeNotenFarbenAktiv)
        Input(Nummer, ReferenzSaiteWahlTiefHochEinzel)
        Input(Nummer, ReferenzSaiteWahlTiefHochDoppel)
        Input(Nummer, TrennLinieX)
        Input(Nummer, XML_NichtGerastert)

        ' 9. Version
        Input(Nummer, Version)
    End Sub

    ''' <summary>
    ''' WriteLine separates fields with commas and quotes strings. Input treats line breaks like
    ''' commas, so only the order of the values matters, not how they are grouped into lines.
    ''' </summary>
    Private Sub StückDatenSchreiben(ByVal Nummer As Integer)
        Dim i, j As Integer

        ' 1. Kopf
        WriteLine(Nummer, DateiText(StückName), DateiText(Komponist),
                  InstrumentNummer, ZBLinkerRand, ZBUntererRand, ZBNotenAbstand1, ZBNotenAbstand2,
                  ZBNotenHöhe1, ZBNotenHöhe2, TextMitRahmen, ReferenzSaiteWahl, KorrekturLinieAufAktiv,
                  AkkordGrösser, AkkordWahl, AkkordBeiPausen, SchlagWahl,
                  DiverseFunktionen)

        ' 2. Tonart und Taktart je Zeile
        WriteLine(Nummer, ZeilenMax)
        For i = 1 To ZeilenMax
            WriteLine(Nummer, Tonart(i), Taktart(i))
        Next

        ' 3. NotenBild
        WriteLine(Nummer, pNotenBildMax)
        ' Entries on row 0 are written as well. DateiAnfügen skips them when appending.
        For i = 1 To pNotenBildMax
            WriteLine(Nummer, NotenBild(i, 1), NotenBild(i, 2), NotenBild(i, 3), NotenBild(i, 4), NotenBild(i, 5),
                      NotenBild(i, 6), NotenBild(i, 7), NotenBild(i, 8), NotenBild(i, 9), NotenBild(i, 10),
                      NotenBild(i, 11), NotenBild(i, 12), NotenBild(i, 13))
        Next

        ' 4. Stimmen
        WriteLine(Nummer, DateiText(StimmeBezeichnung1), DateiText(StimmeBezeichnung2))

        ' 5. Stücktexte
        WriteLine(Nummer, DateiText(NotenText_Text))
        WriteLine(Nummer, DateiText(NotenTextSchriftName), NotenTextSchriftGrösse, NotenTextSchriftFett, NotenTextSchriftSchräg)

        ' 6. Textfelder
        For i = 1 To 2
            For j = 1 To 3
                WriteLine(Nummer, TextFeldBelegt(i, j), DateiText(TextFeldText(i, j)),
                          TextFeldXPos(i, j), TextFeldYPos(i, j), TextFeldBreite(i, j), TextFeldHöhe(i, j),
                          DateiText(SchriftName(i, j)), SchriftGrösse(i, j), SchriftFett(i, j), SchriftSchräg(i, j))
            Next
        Next

        ' 7. Bild
        WriteLine(Nummer, BildVorhanden, DateiText(BildPfadUndDateiname), BildXpos1, BildYpos1, BildXpos2, BildYpos2)

        ' 8. Zitherblatt
        WriteLine(Nummer, DateiText(ZitherBeideStimmen), ZeichnenQuer, AkkordMollX, AbwechselndeNotenFarbenAktiv,
                  ReferenzSaiteWahlTiefHochEinzel, ReferenzSaiteWahlTiefHochDoppel, TrennLinieX, XML_NichtGerastert)

        ' 9. Version
        WriteLine(Nummer, StückDateiVersion)
    End Sub

End Module
