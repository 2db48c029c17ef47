' Edits a note sheet held in module-wide tables: inserting an empty measure, dropping octave
' marks, marking and pasting a range, loading the note text and splitting a settings file name.
' NotenBild holds one row per drawn entry, with column 1 as the sheet line and column 2 as the x
' position. Sort lists slot numbers in drawing order, pNotenBild is the next free slot and
' pNotenBildMax is the last used one. A range edit runs through NotenBereichAktiv:
' NotenBereichMarkieren sets 1, two clicks in NotenBereichClick move it to 2 and then 3, and state
' 5 pastes from NotenBildBereich and returns it to 0.
Partial Module SubRoutinen
    ''' <summary>
    ''' Holds the x gap between two neighbouring entries, shared by NotenBereichClick and
    ''' BereichLängeXrechnen; each loop sets it before reading it.
    ''' </summary>
    Private dx As Integer

#Region "Arraytest"
    Public Sub ArrayTestAusschreiben(dateiName As String)
        Dim i, j As Integer
        Dim NummerFile As Integer = FreeFile()
        ' OpenMode.Output creates the file or cuts an existing one to zero length.
        FileOpen(NummerFile, Pfad & dateiName & ".txt", OpenMode.Output)
        For i = 1 To pBlattDatenMax
        Next
        For i = 1 To 12
        Next
        For i = 1 To pAkkGeniStückMax
            For j = 1 To 12
            Next
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 1 To pNotenBildMax
        Next
        For i = 0 To 6
            For j = 0 To 6
            Next
        Next
        For i = 1 To XML_StückArrayMax
        Next
        For i = 1 To 12
        Next
        For i = 1 To 18
        Next
        For i = 1 To 40
        Next
        For i = 1 To XML_BassMax
        Next
        For i = 1 To XML_StückBildMax
        Next
        For i = 0 To XML_StückBildMax
        Next
        For i = 0 To XML_StückBildMax
        Next
        ' FileClose with no argument closes every file opened through FileOpen, not only
        ' NummerFile.
        FileClose()
    End Sub
#End Region

    ''' <summary>
    ''' Splits a full path into a name without extension and the part after the last underscore. For
    ''' example, "D:\Noten\Lied_Solo.ein" gives pos1 = 8, pos2 = 13 and pos3 = 18, so the file name
    ''' is "Lied_Solo" and the person name is "Solo".
    ''' </summary>
    Public Sub EinstellungsDateinameTrennen(kompletDateiname As String)
        Dim pos1, pos2, pos3 As Integer

        pos1 = kompletDateiname.LastIndexOfAny({"\"c, "/"c})
        pos2 = kompletDateiname.LastIndexOf("_")
        pos3 = kompletDateiname.LastIndexOf(".")

        ' The last dot must lie after the last separator, and after an underscore that follows it,
        ' because the substring lengths pos3 - pos1 - 1 and pos3 - pos2 - 1 must not be negative.
        ' Without a separator or dot, only the person name is cleared and EinstellungVonDateiName
        ' keeps its old value.
        If pos1 >= 0 And pos3 > 0 Then
            EinstellungVonDateiName = kompletDateiname.Substring(pos1 + 1, pos3 - pos1 - 1)
            ' An underscore before the last separator belongs to a folder name, so the whole file
            ' name serves as the person name.
            If pos2 > pos1 Then
                EinstellungVonPersonName = kompletDateiname.Substring(pos2 + 1, pos3 - pos2 - 1)
            Else
                EinstellungVonPersonName = EinstellungVonDateiName
            End If
        Else
            EinstellungVonPersonName = ""
        End If
    End Sub

    ''' <summary>
    ''' Makes room after the clicked entry by pushing later entries right, then adds a copy of the
    ''' clicked entry in the gap and redraws the sheet.
    ''' </summary>
    Public Sub LeerTaktEinfügen(pBildGefunden As Integer)
        Dim i As Integer
        Dim anz As Integer = 0
        Dim lng As Integer
        ' amStrich is a raw slot number, and the loop below compares raw slot amStrich + 1, not a
        ' Sort position.
        Dim amStrich As Integer = pBildGefunden

        ' 103 / 105 gleich nach dem Taktstrich an derselben Stelle bleiben bei ihm, der Leertakt
        ' kommt dahinter
        Do While amStrich < pNotenBildMax AndAlso NotenBild(amStrich + 1, 5) = 0 AndAlso (NotenBild(amStrich + 1, 4) = 103 Or NotenBild(amStrich + 1, 4) = 105) _
                 AndAlso NotenBild(amStrich + 1, 1) = NotenBild(pBildGefunden, 1) AndAlso NotenBild(amStrich + 1, 2) = NotenBild(pBildGefunden, 2)
            amStrich += 1
        Loop
        MasstabFüllen()
        For i = 1 To pNotenBildMax
            ' lng keeps only the column 1 value of the last flagged entry, while anz counts all
            ' flagged entries.
            If NotenBildMasstab(Sort(i), 2) = 1 Then
                lng = NotenBildMasstab(Sort(i), 1)
                anz += 1
            End If
        Next
        ' For example, with 4 flagged entries and a last value of 800, the length is 800 / 4 + 20
        ' = 220. The division needs MasstabFüllen to flag at least one entry.
        LeerTaktlänge = Math.Floor(lng / anz) + 20
        For i = 1 To pNotenBildMax
            ' The test is on the stored index Sort(i), not on the loop position, so only entries
            ' created after amStrich move right.
            If Sort(i) > amStrich Then
                NotenBildMasstab(Sort(i), 1) = NotenBildMasstab(Sort(i), 1) + LeerTaktlänge
            End If
        Next
        ' The positions are corrected only after the scale is shifted, and the new entry below
        ' reads slot amStrich + 1 only after both calls have run.
        PositionenKorrigieren()
        ZusammenschiebenOptimieren()

        ' The new entry goes on the same line as slot amStrich + 1, 15 units to the left of it.
        NotenBild(pNotenBild, 1) = NotenBild(amStrich + 1, 1)
        NotenBild(pNotenBild, 2) = NotenBild(amStrich + 1, 2) - 15
        ' Columns 3 to 7 and 9 are copied from the clicked entry; column 8 is not written.
        NotenBild(pNotenBild, 3) = NotenBild(pBildGefunden, 3)
        NotenBild(pNotenBild, 4) = NotenBild(pBildGefunden, 4)
        NotenBild(pNotenBild, 5) = NotenBild(pBildGefunden, 5)
        NotenBild(pNotenBild, 6) = NotenBild(pBildGefunden, 6)
        NotenBild(pNotenBild, 7) = NotenBild(pBildGefunden, 7)
        NotenBild(pNotenBild, 9) = NotenBild(pBildGefunden, 9)
        ' A new slot gets itself as its Sort value, and pNotenBildMax becomes that slot, which
        ' expects pNotenBild to be the next free slot. Within 50 of SpeicherVoll, pNotenBild stops
        ' advancing, so the next insert writes into the same slot again.
        Sort(pNotenBild) = pNotenBild
        pNotenBildMax = pNotenBild
        If pNotenBild < SpeicherVoll - 50 Then pNotenBild += 1
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "Leertakt"
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        NotenblattZeichnen(ObersteZeile)
    End Sub

#Region "NotentextListBox"

    ''' <summary>
    ''' The text box and ListBox2 always get the same font. Only the four 0/1 combinations of the
    ''' two flags are handled, and any other value leaves both fonts as they were.
    ''' </summary>
    Public Sub NotenTextSchriftSetzen()
        If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 0 Then
            frmZither.TextBox_NotenText.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse)
            frmZither.ListBox2.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse)
        End If
        If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 0 Then
            frmZither.TextBox_NotenText.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Bold)
            frmZither.ListBox2.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Bold)
        End If
        If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 1 Then
            frmZither.TextBox_NotenText.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Italic)
            frmZither.ListBox2.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Italic)
        End If
        If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 1 Then
            frmZither.TextBox_NotenText.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Italic Or Drawing.FontStyle.Bold)
            frmZither.ListBox2.Font = New Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
        End If
    End Sub
    Public Sub NotenTextListBoxFüllen()
        Dim i, n As Integer
        Dim n0 As Integer
        Dim s As String = ""

        ' Empty text returns before the clear, so ListBox2 keeps its earlier lines and
        ' NotenTextNummer is not reset.
        If NotenText_Text = "" Then Exit Sub
        NotenTextSchriftSetzen()
        frmZither.ListBox2.Items.Clear()
        ' Always fills exactly 20 lines. Text after the last CrLf is the last line, and missing lines
        ' stay empty. For example, "A" CrLf "B" gives "A", "B" and 18 empty lines.
        For i = 1 To 20
            n = NotenText_Text.IndexOf(vbCrLf, n0)
            If n > -1 Then
                s = NotenText_Text.Substring(n0, n - n0)
                frmZither.ListBox2.Items.Add(s)
                ' n0 moves past the two characters of vbCrLf to the start of the next line.
                n0 = n + 2
            Else
                frmZither.ListBox2.Items.Add(NotenText_Text.Substring(n0))
                ' Once the text is used up, n0 equals the length, and Substring(n0) adds an empty
                ' line on each remaining pass.
                n0 = NotenText_Text.Length
            End If
        Next
        NotenTextNummer = 0
    End Sub

    ''' <summary>
    ''' Reads the note-text file with sequential Input calls, whose order must match the stored
    ''' field order. The method then puts the font and text into the text box and ListBox2.
    ''' </summary>
    Public Sub NotenTexteLesen()

        Dim Nummer As Integer = FreeFile()
        FileOpen(Nummer, Pfad & NotenTextDateiName, OpenMode.Input)

        Dim iwert As Integer
        '6-10
        Input(Nummer, iwert) 'NotenTextOberkante
        Input(Nummer, iwert) 'NotenTextLinks
        Input(Nummer, iwert) 'NotenTextBreit
        Input(Nummer, iwert) 'NotenTextHoch
        Dim pwert As Single
        Input(Nummer, pwert) 'SeitenRand
        Input(Nummer, pwert) 'OberenAbstand
        Input(Nummer, pwert) 'LinkerFensterAbstand
        Input(Nummer, pwert) 'ZeilenAbstand

        Input(Nummer, NotenTextSchriftName)
        Input(Nummer, NotenTextSchriftGrösse)
        Input(Nummer, NotenTextSchriftFett)
        Input(Nummer, NotenTextSchriftSchräg)
        Input(Nummer, NotenText_Text)
        If NotenText_Text <> "" Then
            ' Each Chr(171) in the loaded text becomes a double quote, Chr(&H22).
            NotenText_Text = NotenText_Text.Replace(Chr(171), Chr(&H22))
        End If

        FileClose()
        ' NotenTextListBoxFüllen also calls NotenTextSchriftSetzen, but only for non-empty text,
        ' so the font is set here as well.
        NotenTextSchriftSetzen()
        frmZither.TextBox_NotenText.Text = NotenText_Text
        NotenTextListBoxFüllen()
    End Sub
#End Region

#Region "Oktavzeichen korrigieren"
    ''' <summary>
    ''' Splits the sorted sheet into stretches that end at an entry with code 103 or at the last
    ''' position. In each stretch, the first code-56 entry is removed when every entry it governs
    ''' can move down by 7 in column 7. The moved entries and the removal flag are applied before
    ''' the sheet is rebuilt and redrawn.
    ''' </summary>
    Public Sub OktavTakteKorrigieren()
        Dim von As Integer = 1
        Dim i As Integer
        Dim i0 As Integer
        Dim OK As Boolean
        Dim gefunden As Boolean

        For i = 1 To pNotenBildMax
            ' von is set to i, so a 103 entry ends one stretch and also starts the next one.
            If NotenBild(Sort(i), 4) = 103 Or i = pNotenBildMax Then
                i0 = 0
                ' Only the first code-56 entry of a stretch is found and removed; a second one in
                ' the same stretch stays.
                For j As Integer = von To i
                    If NotenBild(Sort(j), 4) = 56 Then
                        i0 = j
                        Exit For
                    End If
                Next
                If i0 > 0 Then
                    OK = True
                    ' Any entry with column 5 not 0, a code from 2 to 32 and column 7 below 8
                    ' blocks the whole stretch, and nothing in it changes.
                    For j As Integer = von To i
                        If NotenBild(Sort(j), 5) <> 0 Then
                            If NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 Then
                                If NotenBild(Sort(j), 7) < 8 Then
                                    OK = False
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If OK = True Then
                        For j As Integer = von To i
                            If NotenBild(Sort(j), 5) <> 0 Then
                                If NotenBild(Sort(j), 4) > 1 And NotenBild(Sort(j), 4) < 33 Then
                                    ' This adds 7 * NotenLinienAbstand / 2 to column 3; for
                                    ' example, a spacing of 10 adds 35.
                                    NotenBild(Sort(j), 3) += 7 * NotenLinienAbstand / 2
                                    NotenBild(Sort(j), 6) -= 12
                                    NotenBild(Sort(j), 7) -= 7
                                End If
                            Else
                                ' Entries with column 5 = 0 and a code from -2 to 1 get the same
                                ' column 3 and column 7 change, but column 6 stays as it was.
                                If NotenBild(Sort(j), 4) >= -2 And NotenBild(Sort(j), 4) < 2 Then
                                    NotenBild(Sort(j), 3) += 7 * NotenLinienAbstand / 2
                                    NotenBild(Sort(j), 7) = NotenBild(Sort(j), 7) - 7
                                End If
                            End If
                        Next
                        NotenBild(Sort(i0), 1) = 0
                        gefunden = True
                    End If
                End If
                von = i
            End If
        Next
        If gefunden = True Then
            NotenbildGelöschtesEntfernen()
            StatusSpeichernUnter = "Oktave"
            ' Assigning a ScrollBar its current value raises no ValueChanged event, so when it is
            ' already 1 the sheet is drawn here directly.
            If frmZither.VScrollBar1.Value = 1 Then
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            Else
                frmZither.VScrollBar1.Value = 1
            End If
            NotenBlattBearbeitenAktiv = True
            NotenBlattErstellenNötig = True
        Else
            MsgBox(frmZitherSprache.UebersetzenSatz("Es konnten keine Oktavzeichen (8) entfernt werden !"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
        End If
    End Sub
#End Region

    Public Sub NotenBereichMarkieren()
        If DatenGeändert = True Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Bitte zuerst Datei speichern und wieder Einlesen !"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        ' A marking only starts from state 0; in any other state this call does nothing.
        If NotenBereichAktiv = 0 Then
            NotenBereichAktiv = 1
            NotenBereichsFarbe = Drawing.Color.Violet
            BereichsAnfangPointer = 0
            BereichsEndePointer = 0
            BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)
            ' NotenBereichClick walks Sort positions, so the order is rebuilt before the first
            ' click.
            SortierenNotenBild()
            NotenBlattRetten()
            NotenBlattErstellenNötig = True
        End If
    End Sub

    ''' <summary>
    ''' Handles one click per step of the range state machine, using the module-level pBildGefunden
    ''' as the clicked Sort position. States 1 and 2 set the start and end pointers, states 3 and 4
    ''' do nothing here, and state 5 inserts the range at the mouse point.
    ''' </summary>
    Public Sub NotenBereichClick(xMaus As Integer, yMaus As Integer)
        Dim i As Integer
        Dim pas As Integer = 5
        Dim we As Integer = 30
        Dim nx, mx, px, py, ob, db, zz, ox, rx As Integer
        Dim zpt As Integer
        Dim Zeile As Integer
        Dim NotenBildAlt(,) As Integer
        Dim pNotenBildAlt As Integer

        Select Case NotenBereichAktiv
            Case 1  'Anfangszeichen gesetzt
                If pBildGefunden > 0 Then
                    BereichsAnfangPointer = pBildGefunden
                    nx = NotenBild(Sort(BereichsAnfangPointer), 2)
                    ' The walk goes back while x stays within pas = 5 of the clicked entry. For
                    ' example, with x values 180, 200, 202 and 200 at positions 6 to 9, a click on
                    ' 9 stops at 6 and sets the start to 7.
                    For i = BereichsAnfangPointer To 1 Step -1
                        If Math.Abs(NotenBild(Sort(i), 2) - nx) > pas Then
                            BereichsAnfangPointer = i + 1
                            Exit For
                        End If
                    Next
                    ' When no entry breaks the loop, it ends with i = 0, and the range starts at
                    ' the first position.
                    If i = 0 Then BereichsAnfangPointer = 1
                    BereichsEndePointer = BereichsAnfangPointer
                    BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)
                    zpt = frmZither.VScrollBar1.Value
                    NotenblattZeichnen(zpt)
                    NotenBereichAktiv = 2
                End If
            Case 2  'Endezeichen gesetzt
                If pBildGefunden > 0 Then
                    BereichsEndePointer = pBildGefunden
                    nx = NotenBild(Sort(BereichsEndePointer), 2)
                    For i = BereichsEndePointer To pNotenBildMax
                        If Math.Abs(NotenBild(Sort(i), 2) - nx) > pas Then
                            BereichsEndePointer = i - 1
                            Exit For
                        End If
                    Next
                    ' When no entry breaks the loop, i passes pNotenBildMax, and the range runs to
                    ' the last position.
                    If i > pNotenBildMax Then BereichsEndePointer = pNotenBildMax
                    NotenBereichAktiv = 3
                    BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)
                    zpt = frmZither.VScrollBar1.Value
                    NotenblattZeichnen(zpt)
                    frmZither.MnuNotenblattBearbeitenNotenBereichAusschneiden.Enabled = True
                    frmZither.MnuNotenblattBearbeitenNotenBereichMarkieren.Enabled = False
                    NotenBereichAktiv = 3
                End If
            Case 3  'bereich ausschneiden
            Case 4  'Pfeil oben/unten wird gedrückt
            Case 5  'Endpunkt für Einfügung wird rechts oberen Noten gesetzt
                    '1. auf Zeile klicken
                zpt = frmZither.VScrollBar1.Value
                ' Only the three visible lines from the scroll value are tried, each within 30
                ' units of its ZeileY. A later match overrides an earlier one.
                If Math.Abs(yMaus - ZeileY(zpt)) < we Then Zeile = zpt
                If Math.Abs(yMaus - ZeileY(zpt + 1)) < we Then Zeile = zpt + 1
                If Math.Abs(yMaus - ZeileY(zpt + 2)) < we Then Zeile = zpt + 2
                If Zeile = 0 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz("Der Einfüge-Punkt muss auf der Notenzeile liegen"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                    Exit Select
                End If
                If xMaus < NotenAnfangX Or xMaus > NotenEndeX Then
                    MsgBox(frmZitherSprache.UebersetzenSatz("Der Einfüge-Punkt muss innerhalb der Ränder liegen"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                    Exit Select
                End If
                BereichLängeXrechnen()
                ' If the range does not fit, the sheet and pNotenBild are put back as they were.
                NotenBildAlt = NotenBild.Clone()
                pNotenBildAlt = pNotenBild
                'mx Zeile to nachsehen, ob noten schon drauf sind
                mx = 0
                ' mx is the first sorted position to the right of the mouse on the clicked line,
                ' or the first position on a later line. This depends on Sort ordering entries by
                ' line, then by x.
                For i = 1 To pNotenBildMax
                    If NotenBild(Sort(i), 1) = Zeile Then
                        If NotenBild(Sort(i), 2) > xMaus Then mx = i : Exit For
                    End If
                    If NotenBild(Sort(i), 1) > Zeile Then mx = i : Exit For
                Next
                If mx > 0 Then
                    'taktlinie In x Richtung ausrechnen
                    px = NotenBild(Sort(mx), 2)
                    ' db is the free width from the mouse to entry mx, counted across line ends.
                    ' For example, with NotenAnfangX 50, NotenEndeX 1050, xMaus 900, px 200 and zz
                    ' 2, db is 140 + 140 + 980 = 1260.
                    zz = Math.Abs(NotenBild(Sort(mx), 1) - Zeile)
                    db = px - xMaus
                    If zz = 1 Then 'Ein Takt
                        db = NotenEndeX - 10 - xMaus + (px - (NotenAnfangX + 10))
                    End If
                    If zz > 1 Then 'Zwei Takte
                        db = NotenEndeX - 10 - xMaus + (px - (NotenAnfangX + 10)) + ((zz - 1) * (NotenEndeX - NotenAnfangX - 20))
                    End If
                    '1. px Fall, rechts von Mausposition muss noch platz sein für den Bereich
                    py = NotenBild(Sort(mx), 1)
                    ob = db - BereichLängeX
                    ' A negative ob is the shortfall; entry mx moves right by it and wraps to the
                    ' next line start if it passes NotenEndeX - 10.
                    If ob < 0 Then
                        nx = NotenBild(Sort(mx), 2) + (BereichLängeX - db) 'ausgabe
                        px = nx - (NotenEndeX - 10)
                        If px > 0 Then
                            nx = NotenAnfangX + 10 + px
                            py = py + 1
                        End If
                        'jetzt rechten Noten verschieben
                        For i = mx To pNotenBildMax
                            ' Each following entry keeps its old gap to the previous old x in ox.
                            ' A negative gap, which happens where the old layout wrapped to a new
                            ' line, counts as 30.
                            If i > mx Then
                                dx = NotenBild(Sort(i), 2) - ox
                                If dx < 0 Then dx = 30
                                nx = nx + dx
                                px = nx - (NotenEndeX - 10)
                                If px > 0 Then
                                    py = py + 1
                                    ' The sheet allows at most 9 lines, so a further wrap restores
                                    ' NotenBild from the copy and aborts.
                                    If py > 9 Then
                                        System.Array.Copy(NotenBildAlt, NotenBild, NotenBild.Length)
                                        MsgBox(frmZitherSprache.UebersetzenSatz("Zu wenig Platz zum Einfügen"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                                        Exit Sub
                                    End If
                                    nx = NotenAnfangX + 10
                                End If
                            End If
                            If NotenBild(Sort(i), 5) <> 0 Then 'Doppelkreuz & doppel b auf +1 Toleranz
                                ' Entries with column 5 not 0 snap to the nearest multiple of 10;
                                ' for example, 347 becomes 350 and 344 becomes 340.
                                rx = Math.Floor((nx + 5) / 10) * 10
                            Else
                                rx = nx
                            End If
                            If NotenBild(Sort(i), 1) > 0 Then
                                NotenBild(Sort(i), 1) = py
                                ox = NotenBild(Sort(i), 2)
                                NotenBild(Sort(i), 2) = rx
                            End If
                        Next
                    End If
                End If
                '2. neue noten anfügen
                nx = xMaus
                ' The range entries are written one after another from xMaus on the clicked line,
                ' with their original gaps and the same line wrapping.
                For i = BereichsAnfangPointer To BereichsEndePointer
                    If i > BereichsAnfangPointer Then
                        dx = NotenBildBereich(i, 2) - NotenBildBereich(i - 1, 2)
                        If dx < 0 Then dx = 30
                        nx += dx
                        If nx > NotenEndeX - 10 Then
                            Zeile += 1 : If Zeile > 9 Then System.Array.Copy(NotenBildAlt, NotenBild, NotenBild.Length) : pNotenBild = pNotenBildAlt : MsgBox(frmZitherSprache.UebersetzenSatz("Zu wenig Platz zum Einfügen"), vbExclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten")) : Exit Sub
                            nx = NotenAnfangX + 10
                        End If
                    End If
                    If NotenBildBereich(i, 5) <> 0 Then
                        mx = Math.Floor((nx + 5) / 10) * 10
                    Else
                        mx = nx
                    End If
                    NotenBild(pNotenBild, 1) = Zeile
                    NotenBild(pNotenBild, 2) = mx
                    NotenBild(pNotenBild, 3) = NotenBildBereich(i, 3)
                    NotenBild(pNotenBild, 4) = NotenBildBereich(i, 4)
                    NotenBild(pNotenBild, 5) = NotenBildBereich(i, 5)
                    NotenBild(pNotenBild, 6) = NotenBildBereich(i, 6)
                    NotenBild(pNotenBild, 7) = NotenBildBereich(i, 7)
                    NotenBild(pNotenBild, 9) = NotenBildBereich(i, 9)
                    ' Each pasted slot gets itself as its Sort value, so the new entries sit at
                    ' the end of the Sort order, after all existing ones.
                    Sort(pNotenBild) = pNotenBild
                    If pNotenBild < SpeicherVoll - 50 Then pNotenBild += 1
                Next
                pNotenBildMax = pNotenBild - 1
                frmZither.MnuNotenblattBearbeitenNotenBereichEinfügen.Enabled = False
                zpt = frmZither.VScrollBar1.Value
                NotenblattZeichnen(zpt)
                frmZither.panNotenblatt.Invalidate()
                NotenBlattBearbeitenAktiv = True
                NotenBlattErstellenNötig = True
                DatenGeändert = True
                ' The state goes back to 0, and NotenBildBereich is cleared, so the same range
                ' cannot be pasted twice.
                NotenBereichAktiv = 0
                BereichsAnfangPointer = 0
                BereichsEndePointer = 0
                BereichFarbeAblegen(BereichsAnfangPointer, BereichsEndePointer)
                'Bereich löschen
                System.Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        End Select
    End Sub


    ''' <summary>
    ''' Computes the width of the range as 30 plus the x gaps between neighbouring entries, with
    ''' negative gaps counted as 30. For example, x values 100, 130, 160 and 60 give 30 + 30 + 30 +
    ''' 30 = 120; a single entry, or pointers both 0, gives 30.
    ''' </summary>
    Public Sub BereichLängeXrechnen()
        Dim i As Integer
        Dim ob As Integer = 30

        For i = BereichsAnfangPointer To BereichsEndePointer
            If i > BereichsAnfangPointer Then
                dx = NotenBildBereich(i, 2) - NotenBildBereich(i - 1, 2)
                If dx < 0 Then dx = 30
                ob = ob + dx
            End If
        Next
        BereichLängeX = ob
    End Sub

End Module
