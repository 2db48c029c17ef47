' Prints a piece list of the current folder's .zit files over as many pages as needed, and prints
' a labelled grid sheet from the raster arrays. Also handles the instrument menu (load, list,
' delete, choose default, program, save), the zoom setting, mouse-wheel routing, the delayed
' symbol-explanation label, picture placement, note-text selection, and a 20-line limit on note
' text. The piece-list printout keeps its position, running count and sheet number in pStückListe,
' StückZähler and Blatt between PrintPage calls, and resets them after the last page. The
' instrument menus fill ListBox1 with the same row layout and set InstrumentLöschenAktiv and
' InstrumentEinstellungAktiv before showing it.
Imports System.IO
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page. It resumes at file index pStückListe and keeps numbering from
    ''' StückZähler. StückListeArt 0 prints one row per qualifying .zit file; StückListeArt 1 prints
    ''' a row only when the cut-down title differs from StückTitel, the title printed last, so
    ''' consecutive files of one piece share a row.
    ''' </summary>
    Private Sub PrintStückListe_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintStückListe.PrintPage
        Dim files As String()
        Dim Dateidatum As Date = New Date
        Dim DateidatumLetztesSpeichern As Date = New Date
        Dim GrenzdatumStückliste As Date = New Date
        Dim ff, n, pp, s, ss As Integer
        Dim n1 As Integer
        Dim SuchBits As Integer
        Dim m1 As Integer
        Dim m2 As Integer
        Dim x As Single
        Dim xa As Single
        Dim y As Single
        Dim z As Single
        Dim DateiPfad As String
        Dim NameOhneEndung As String
        Dim Endung As String
        Dim WeitereSeite As Boolean
        Dim printFont As New Font("Arial", 10, FontStyle.Regular)
        Dim printFont12 As New Font("Arial", 12, FontStyle.Regular)
        Dim printBrush As New SolidBrush(Color.Black)
        Dim TitelName As String = ""
        Dim TitelName_alt As String = ""
        Dim SubTitelName As String = ""
        Dim SearchText As String = ""

        ' All coordinates below are in millimetres: x is the 16 mm left margin, y the 4.5 mm line
        ' pitch, and z the running vertical position, starting at 10 mm.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        Dateidatum = Date.Now
        ' Only files last written on or after this date are listed; for example, 6 months back
        ' from 15 July gives 15 January. The value 1000 is labelled "all" in the header, and 1000
        ' months back is about 83 years, so in practice every file passes.
        GrenzdatumStückliste = Dateidatum.AddMonths(-StückListeMonate)
        y = 4.5
        x = 16
        z = 10
        WeitereSeite = False
        ' These are refilled on every page, ahead of the StückInfoText calls in the loop below.
        frmZitherSuchen.SuchTextKategorieFüllen()
        frmZitherSuchen.SuchTextLandFüllen()
        frmZitherSuchen.SuchTextRegionFüllen()
        frmZitherSuchen.SuchTextAnlassFüllen()
        ' The list holds every file in the folder, not only .zit files; those are picked out
        ' inside the loop. The folder is read again on each page, so the resume index only points
        ' to the right file if the folder does not change during printing. Title grouping also
        ' follows the order GetFiles returns.
        files = Directory.GetFiles(Pfad)              'file list reads from directory
        ' s is the last index; an empty folder gives -1, so the loop does not run.
        s = files.Length - 1                          'Systemzahl bis zur höchsten Dateinummer
        If StückListeMonate = 1000 Then
            TextDrucken(e.Graphics, frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") + Pfad + "  " + frmZitherSprache.UebersetzenWort("Alles"), printFont12, printBrush, x, z)
        Else
            TextDrucken(e.Graphics, frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") + Pfad + "  " & StückListeMonate & " " & frmZitherSprache.UebersetzenWort("Monate"), printFont12, printBrush, x, z)
        End If
        z = z + y
        If StückListeArt = 0 Then
            TextDrucken(e.Graphics, frmZitherSprache.UebersetzenWort("Blatt ") & Blatt & frmZitherSprache.UebersetzenSatz("  (gedruckt vom Programm  ") + Me.Text + "  " + frmZitherSprache.UebersetzenWort("am ") & Date.Today & ")", printFont, printBrush, x + 1, z)
        End If
        If StückListeArt = 1 Then
            TextDrucken(e.Graphics, frmZitherSprache.UebersetzenWort("Blatt ") & Blatt & frmZitherSprache.UebersetzenSatz(" ohne Klammer/Underline  (gedruckt vom Programm  ") + Me.Text + "  " + frmZitherSprache.UebersetzenWort("am ") & Date.Today & ")", printFont, printBrush, x + 1, z)
        End If
        ' The search-info line is printed only when OrdnerSuchen occurs in Pfad. A missing or
        ' unreadable SearchInfo.txt is silently skipped, and the header then has no extra line.
        pp = Pfad.IndexOf(OrdnerSuchen)          'Bestimmt den Ordner
        If pp > -1 Then
            ff = FreeFile()
            Try
                FileOpen(ff, Pfad & "\SearchInfo.txt", OpenMode.Input)
                ' Input reads a single delimited field, so only the first field of the file is
                ' printed.
                Input(ff, SearchInfoText)
                z = z + y
                TextDrucken(e.Graphics, SearchInfoText, printFont12, printBrush, x, z)
            Catch
            End Try
            FileClose(ff)
        End If
        ' Leaves a two-line gap between the header and the first row.
        z = z + y * 2

        ' On the first page pStückListe is 0; on later pages it is the file after the last one
        ' printed.
        For n = pStückListe To s 'bis zur Anzahl Dateien

            DateiPfad = files(n)                  ' gibt .zit oder wav aus
            Dateidatum = Directory.GetLastWriteTime(DateiPfad)
            DateidatumLetztesSpeichern = Dateidatum
            ' Example: for "...\Jodler(2)_A.zit", Endung becomes ".zit" and NameOhneEndung becomes
            ' "Jodler(2)_A".
            pp = DateiPfad.LastIndexOfAny("\/".ToCharArray()) ' gibt an bei welchem Zeichen (ab 0) im array pp vorkommt
            ss = DateiPfad.LastIndexOf(".")         ' gibt an, bei welchem Zeichen (ab 0) im array ss vorkommt
            If ss < pp Then ss = Len(DateiPfad) ' ohne Endung: Endung bleibt leer, NameOhneEndung ist der ganze Name
            Endung = DateiPfad.Substring(ss, Len(DateiPfad) - ss) ' gibt von ss bis Ende aus
            NameOhneEndung = DateiPfad.Substring(pp + 1, ss - pp - 1)     ' gibt Ausgabe von pp+1 aufwärts bis zur Länge ss-pp-1
            m1 = NameOhneEndung.IndexOf("(")  ' sucht ( im string NameOhneEndung
            m2 = NameOhneEndung.IndexOf("_")  ' sucht _ im string NameOhneEndung

            ' TitelName is NameOhneEndung cut at whichever of "(" or "_" comes first, so
            ' "Jodler(2)_A" gives "Jodler".
            If m1 < 0 And m2 < 0 Then
                TitelName = NameOhneEndung
            Else
                If m1 > 0 And m2 = -1 Then TitelName = NameOhneEndung.Substring(0, m1)
                If m1 = -1 And m2 > 0 Then TitelName = NameOhneEndung.Substring(0, m2)
                If m1 > 0 And m2 > 0 Then
                    If m1 < m2 Then
                        TitelName = NameOhneEndung.Substring(0, m1)
                    Else
                        TitelName = NameOhneEndung.Substring(0, m2)
                    End If

                End If

            End If

            If Endung = ".zit" And DateidatumLetztesSpeichern >= GrenzdatumStückliste Then    ' falls zit und innerhalb vom Drucktoleranzdatum
                Try
                    ff = FreeFile()
                    ' The .zit header is read in order: two text fields, 14 numbers that are
                    ' discarded, then the search-bit value.
                    FileOpen(ff, DateiPfad, OpenMode.Input)
                    Input(ff, TitelName_alt)
                    Input(ff, SubTitelName)
                    For n1 = 1 To 14
                        Input(ff, xa)
                    Next
                    Input(ff, SuchBits)
                    FileClose()
                Catch ex As Exception
                    ' FileClose without a number closes every file opened with FileOpen, so the
                    ' handle is released on the error path as well. Any read failure prints the
                    ' piece with SuchBits 0.
                    FileClose()
                    SuchBits = 0
                End Try
                ' The returned text is printed in the last column of the row.
                SearchText = frmZitherSuchen.StückInfoText(SuchBits, "A", 0)
                If StückListeArt = 0 Then
                    StückZähler = StückZähler + 1
                    ' Shifting x right-aligns the counter: 7 prints at 20 mm, 42 at 18 mm, and 123
                    ' at 16 mm.
                    Select Case StückZähler
                        Case 1 To 9
                            TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x + 4, z)
                        Case 10 To 99
                            TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x + 2, z)
                        Case Is > 99
                            TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x, z)
                    End Select

                    ' Columns for this list type: name at 31 mm, date at 126 mm, search text at
                    ' 151 mm.
                    TextDrucken(e.Graphics, NameOhneEndung, printFont, printBrush, x + 15, z)
                    TextDrucken(e.Graphics, Dateidatum.Date, printFont, printBrush, x + 110, z)
                    TextDrucken(e.Graphics, SearchText, printFont, printBrush, x + 135, z)
                    z = z + y

                    ' After every 50th entry the page ends, if a later file is still listed. Exit For
                    ' keeps n on the current file, so the next page starts at n + 1.
                    If StückZähler Mod 50 = 0 AndAlso files.Skip(n + 1).Any(Function(d) d.EndsWith(".zit") And Directory.GetLastWriteTime(d) >= GrenzdatumStückliste) Then
                        WeitereSeite = True
                        Exit For
                    End If
                    ' An extra 3 mm after every fifth row groups the rows in fives. A full page of
                    ' 50 rows takes 50 × 4.5 plus nine gaps of 3 mm, or 252 mm. Starting at 23.5
                    ' mm (28 mm with the search-info line), the list ends near 280 mm.
                    If StückZähler Mod 5 = 0 Then
                        z = z + 3
                    End If
                End If
                If StückListeArt = 1 Then

                    ' A new row starts only when the title changes. For example, "Jodler(1).zit"
                    ' followed by "Jodler_B.zit" prints one row, "Jodler", with the first file's
                    ' date and search text.
                    If StückTitel <> TitelName Then
                        StückTitel = TitelName
                        StückZähler = StückZähler + 1
                        Select Case StückZähler
                            Case 1 To 9
                                TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x + 4, z)
                            Case 10 To 99
                                TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x + 2, z)
                            Case Is > 99
                                TextDrucken(e.Graphics, StückZähler, printFont, printBrush, x, z)
                        End Select
                        TextDrucken(e.Graphics, TitelName, printFont, printBrush, x + 15, z)
                        ' The title column is shorter than the full-name column, so date and
                        ' search text sit 20 mm further left than in list type 0.
                        TextDrucken(e.Graphics, Dateidatum.Date, printFont, printBrush, x + 90, z)
                        TextDrucken(e.Graphics, SearchText, printFont, printBrush, x + 115, z)

                        z = z + y

                        ' StückZähler here counts titles, not files, so pages break after 50
                        ' titles.
                        If StückZähler Mod 50 = 0 AndAlso files.Skip(n + 1).Any(Function(d) d.EndsWith(".zit") And Directory.GetLastWriteTime(d) >= GrenzdatumStückliste) Then
                            WeitereSeite = True
                            Exit For
                        End If
                        If StückZähler Mod 5 = 0 Then
                            z = z + 3
                        End If
                    End If

                End If

            End If
        Next n

        ' After Exit For, n still holds the last printed file, so the next page starts at n + 1.
        ' Setting HasMorePages makes the print system call this handler again.
        If WeitereSeite = True Then
            pStückListe = n + 1
            e.HasMorePages = True
            Blatt = Blatt + 1
        Else
            ' When nothing is left, the index, count and sheet number are reset so the next print
            ' job starts at file 0 on sheet 1.
            e.HasMorePages = False
            pStückListe = 0
            StückZähler = 0
            Blatt = 1
        End If
        printFont.Dispose() : printFont12.Dispose() : printBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Hides the instrument list and lets the user pick an instrument file from Pfad. The filter
    ''' text follows Sprache; for a language other than D, F or E, the filter keeps whatever was set
    ''' before.
    ''' </summary>
    Private Sub mnuNeuesInstrumentEinlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentEinlesen.Click
        ListBox1.Visible = False
        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = ""

        If Sprache = "D" Then
            CommonDialogDateiOpen.Filter = "Instrument-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        End If

        If Sprache = "F" Then
            CommonDialogDateiOpen.Filter = "fichier d'instruments (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        End If

        If Sprache = "E" Then
            CommonDialogDateiOpen.Filter = "Instrument-files (*.txt)|*.txt|All files (*.*)|*.*"
        End If

        If CommonDialogDateiOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PfadUndInstrumentDateiName = CommonDialogDateiOpen.FileName
            ' The flag is cleared before the check so an earlier failure does not carry over. The
            ' file is read only if the check leaves the flag False.
            InstrumentDateiPrüfFehler = False
            InstrumentDateiPrüfen()
            If InstrumentDateiPrüfFehler = False Then
                InstrumentDateiLesen()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the delete list. Row 0 is the prompt, row 1 is blank, rows 2 to 10 are slots 1 to 9
    ''' (row = slot + 1), then come a blank row and a cancel row. The flags are set so the list is
    ''' in delete mode.
    ''' </summary>
    Private Sub mnuNeuesInstrumentLöschen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentLöschen.Click
        Dim b As Short
        InstrumentLöschenAktiv = True
        InstrumentEinstellungAktiv = False
        ListBox1.Items.Clear()
        ListBox1.Items.Add(frmZitherSprache.UebersetzenSatz("Instrument zum Löschen anklicken !"))
        ListBox1.Items.Add("")
        ' Every slot gets a row, even an empty one, so a row position always maps to the same
        ' instrument number. The default instrument is marked with "--->".
        For b = 1 To 9
            If InstrumentNummerVorhanden(b) = 1 Then
                If b = InstrumentNummerDefault Then
                    ListBox1.Items.Add("---> Nr." & b & ": " & InstrumentNameZeile1(b) & ", " & InstrumentNameZeile2(b))
                Else
                    ListBox1.Items.Add("Nr." & b & ": " & InstrumentNameZeile1(b) & ", " & InstrumentNameZeile2(b))
                End If
            Else
                ListBox1.Items.Add("Nr." & b & ": ")
            End If
        Next
        ListBox1.Items.Add("")
        ListBox1.Items.Add(" --> " & frmZitherSprache.UebersetzenWort("Abbrechen"))
        ListBox1.Visible = True
    End Sub
    ''' <summary>
    ''' Shows the same row layout as the delete list, with both mode flags cleared.
    ''' </summary>
    Private Sub mnuNeuesInstrumentListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentListe.Click
        Dim b As Short
        InstrumentEinstellungAktiv = False
        InstrumentLöschenAktiv = False
        ListBox1.Items.Clear()
        ListBox1.Items.Add(frmZitherSprache.UebersetzenSatz("Instrument-Liste  (---> Standard)"))
        ListBox1.Items.Add("")
        For b = 1 To 9
            If InstrumentNummerVorhanden(b) = 1 Then
                If b = InstrumentNummerDefault Then
                    ListBox1.Items.Add("---> Nr." & b & ": " & InstrumentNameZeile1(b) & ", " & InstrumentNameZeile2(b))
                Else
                    ListBox1.Items.Add("Nr." & b & ": " & InstrumentNameZeile1(b) & ", " & InstrumentNameZeile2(b))
                End If
            Else
                ListBox1.Items.Add("Nr." & b & ": ")
            End If
        Next
        ListBox1.Items.Add("")
        ListBox1.Items.Add(" --> " & frmZitherSprache.UebersetzenWort("Abbrechen"))
        ListBox1.Visible = True
    End Sub
    ' Einstellungen -> Standard-Instrument: dieselbe Liste, ListBox1_Click setzt den Standard
    Private Sub mnuEinstellungenInstrument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenInstrument.Click
        ' The flag is set after the call because the list handler clears both flags; setting it
        ' first would be undone. Only the header row is replaced.
        mnuNeuesInstrumentListe_Click(sender, e)
        ListBox1.Items(0) = frmZitherSprache.UebersetzenSatz("Standard-Instrument anklicken !")
        InstrumentEinstellungAktiv = True
    End Sub
    ''' <summary>
    ''' Closes the measurement window and the player, then programs a new instrument. If data has
    ''' changed, Yes saves first, No discards the changed state, and Cancel does nothing.
    ''' </summary>
    Private Sub mnuNeuesInstrumentProgrammieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentProgrammieren.Click
        Dim Antwort As MsgBoxResult
        If ZitherMasseOffen Then
            frmZitherMasse.Close()
        End If
        PlayerSchliessen()
        ListBox1.Visible = False
        If DatenGeändert Then
            Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), MsgBoxStyle.YesNoCancel, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
            If Antwort = MsgBoxResult.Yes Then
                DateiSpeichern()
                ZitherInstrumentProgrammieren()
            End If
            If Antwort = MsgBoxResult.No Then
                DatenGeändert = False
                ZitherInstrumentProgrammieren()
            End If
        Else
            ZitherInstrumentProgrammieren()
        End If
    End Sub
    Private Sub mnuNeuesInstrumentSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentSpeichern.Click
        Dim DateiNameVorschlag As String = ""
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = Cursors.Default

        ' The suggested name is built from the names stored at index 10, for example
        ' "ZitherInstrumentDatei-3_A_B". If it equals the current instrument file name without
        ' extension, "(1)" is appended so the suggestion differs from that file.
        DateiNameVorschlag = "ZitherInstrumentDatei-3_" + InstrumentNameZeile1(10) + "_" + InstrumentNameZeile2(10)
        If DateiNameVorschlag = InstrumentDateiNameOhneExt Then DateiNameVorschlag = DateiNameVorschlag + "(1)"
        CommonDialogDateiSave.FileName = DateiNameVorschlag
        CommonDialogDateiSave.InitialDirectory = Pfad
        CommonDialogDateiSave.Filter = "Zither-Instrument-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        CommonDialogDateiSave.OverwritePrompt = True

        If CommonDialogDateiSave.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PfadUndInstrumentDateiName = CommonDialogDateiSave.FileName
            InstrumentDateiAusgabe()
        End If
    End Sub
    Private Sub mnuNeuesInstrumentZitherBild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentZitherBild.Click
        ' The menu item is disabled while the measurement window is shown.
        mnuNeuesInstrumentZitherBild.Enabled = False
        frmZitherMasse.Visible = True
    End Sub
    Private Sub mnuNeuesInstrumentAbbrechen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentAbbrechen.Click
        NotenBlattZurückStellen()
    End Sub
    Private Sub hscAkkordGrösser_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hscAkkordGrösser.Scroll
        ' The slider only takes effect while the zither sheet is active. It marks the data as
        ' changed and lays out the sheet again at the new chord size.
        If ZitherBlattAktiv Then
            AkkordGrösser = hscAkkordGrösser.Value
            lblAkkordGrösserWert.Text = AkkordGrösser
            DatenGeändert = True
            ZitherblattNeuAnordnen()
        End If
    End Sub
    Private Sub cmdAbspielenSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbspielenSchliessen.Click
        ' When both voices are shown, the button returns to the original view instead of closing
        ' the player.
        If AnsichtErsteStimme = True And AnsichtZweiteStimme = True Then
            AnsichtOriginalEinschalten()
        Else
            PlayerSchliessen()
        End If
    End Sub
    ''' <summary>
    ''' Delays the explanation label. While it is active, a tick at 0 sets the count to 10, and
    ''' later ticks count down; the label appears on the eleventh tick, after which the count starts
    ''' again. When inactive, the label is hidden and the count reset.
    ''' </summary>
    Private Sub tmrZeichenErklärung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrZeichenErklärung.Tick
        Dim Grösse As Integer
        If ZeichenErklärungAktiv Then
            ' The font scales with the zoom factor; for example, VGFaktor 1.5 gives Floor(13.5) =
            ' 13 points.
            Grösse = System.Math.Floor(9 * VGFaktor)
            If ZeichenErklärungZeit = 0 Then
                ZeichenErklärungZeit = 10
            Else
                ZeichenErklärungZeit = ZeichenErklärungZeit - 1
                If ZeichenErklärungZeit = 0 Then
                    lblZeichenErklärung.Font = New Font(lblZeichenErklärung.Font.Name, Grösse, FontStyle.Regular)
                    lblZeichenErklärung.Text = frmZitherSprache.UebersetzenWort(ZeichenErklärungText(ZeichenPosition))
                    ' Places the label 30 px left of the symbol and 20 px above its top edge, both
                    ' scaled by VGFaktor.
                    lblZeichenErklärung.Left = (ZeichenErklärungPositionX * VGFaktor - 30)
                    lblZeichenErklärung.Top = (ZeichenQuelleY1 * VGFaktor - lblZeichenErklärung.Height - 20)
                    lblZeichenErklärung.Visible = True
                End If
            End If
        Else
            lblZeichenErklärung.Visible = False
            ZeichenErklärungZeit = 0
        End If
    End Sub
    Private Sub mnuEinstellungenVergrösserung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenVergrösserung.Click
        Dim Eingabe As String
        Dim Faktor As Single

        ' The input box offers the current factor with two decimals and opens offset from the
        ' form's top-left corner.
        Eingabe = InputBox(frmZitherSprache.UebersetzenSatz("Vergrösserung des Bildschirms (Faktor) !") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> zwischen 0.8 und 2.0") & vbCrLf & frmZitherSprache.UebersetzenSatz("  --> Wichtig! Punkt und nicht Komma"), frmZitherSprache.UebersetzenWort("Einstellungen"), Format(VGFaktor, "0.00"), Me.Left + 400, Me.Top + 100)
        ' An empty result, as from Cancel, leaves the zoom unchanged.
        If Eingabe = "" Then Exit Sub
        Try
            ' Text that cannot convert to a number throws here, and the user is told to retry.
            Faktor = Eingabe
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbCrLf & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
            Exit Sub
        End Try
        ' Accepts 0.8 to 2.0 inclusive; anything outside is refused without changing VGFaktor.
        If Faktor >= 0.8 And Faktor <= 2 Then
            ' The window is scaled from its design sizes, then the sheet is drawn at the new size.
            VGFaktor = Faktor
            ZitherVergrösserung.Vergrössern()
            NotenblattZeichnen(ObersteZeile)
        Else
            MsgBox(frmZitherSprache.UebersetzenSatz("Vergrösserung ausserhalb vom Bereich !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End If
    End Sub
    Private Sub panNotenblatt_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panNotenblatt.MouseWheel
        Dim i As Integer
        ' On the zither or raster sheet, the wheel goes to ZitherBlattRadBehandeln. On the note
        ' sheet, each wheel event moves the scroll bar by exactly one step regardless of Delta,
        ' and rolling up lowers the value.
        If ZitherBlattAktiv Or RasterBlattAktiv Then
            ZitherBlattRadBehandeln(e)
        End If
        If NotenBlattAktiv Then
            i = e.Delta
            If i > 0 Then
                ' The bounds checks matter because ScrollBar.Value throws when set outside Minimum
                ' to Maximum.
                If VScrollBar1.Value > VScrollBar1.Minimum Then
                    VScrollBar1.Value = VScrollBar1.Value - 1
                End If
            End If
            If i < 0 Then
                If VScrollBar1.Value < VScrollBar1.Maximum Then
                    VScrollBar1.Value = VScrollBar1.Value + 1
                End If
            End If
        End If
    End Sub
    Private Sub lblZeichenErklärung_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblZeichenErklärung.MouseMove
        ' Moving the mouse onto the label ends explanation mode, and the next timer tick hides it.
        ZeichenErklärungAktiv = False
    End Sub
    ''' <summary>
    ''' The text boxes pass the wheel on only for the zither sheet, not for the raster sheet.
    ''' </summary>
    Private Sub TextBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    Private Sub TextBox2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    Private Sub TextBox3_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    Private Sub TextBox4_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    Private Sub TextBox5_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox5.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    Private Sub TextBox6_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox6.MouseWheel
        If ZitherBlattAktiv Then ZitherBlattRadBehandeln(e)
    End Sub
    ''' <summary>
    ''' Prints the raster sheet. Entry 0 is the bold title, and entries from 1 onward are drawn
    ''' until an entry with RasterArrayY of 0 or less, so the arrays need such a terminating entry.
    ''' Entries 52 to 54 are also read for the closing lines.
    ''' </summary>
    Private Sub PrintRasterblatt_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintRasterblatt.PrintPage
        Dim n As Integer
        Dim x, x1, xa, y, y1 As Single
        Dim Beschriftung As String
        Dim penGrün As New Pen(Color.Green, 0.3F)
        Dim penRot As New Pen(Color.Red, 0.4F)
        Dim penGrey As New Pen(Color.DarkGray, 0.4F)
        Dim penStärker As New Pen(Color.Black, 0.6F)
        Dim BrushSchwarz As New SolidBrush(Color.Black)
        Dim SchriftSchwarz As New Font("Arial", 12)
        Dim SchriftSchwarzFett As New Font("Arial", 12, FontStyle.Bold)
        ' Pen widths are therefore in millimetres: 0.3, 0.4 and 0.6 mm.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        x = RasterArrayXa(0)
        y = RasterArrayY(0)
        TextDrucken(e.Graphics, RasterArrayText(0), SchriftSchwarzFett, BrushSchwarz, x, y)

        n = 1
        Do While RasterArrayY(n) > 0
            x = RasterArrayXa(n)
            x1 = RasterArrayXe(n)
            y = RasterArrayY(n)
            Beschriftung = RasterArrayText(n)
            If n = 1 Then
                ' The first line is labelled at both ends; it stops 5 mm short of x1 so it does
                ' not run into the right-hand label, which is placed at x1 - 4. Raising labels by
                ' 2.5 mm sets them level with their line.
                TextDrucken(e.Graphics, Beschriftung, SchriftSchwarzFett, BrushSchwarz, x - 8, y - 2.5)
                TextDrucken(e.Graphics, Beschriftung, SchriftSchwarzFett, BrushSchwarz, x1 - 4, y - 2.5)
                ' DruckenFarbig chooses red or green lines; otherwise all grid lines print dark
                ' grey.
                If DruckenFarbig Then e.Graphics.DrawLine(penRot, x, y, x1 - 5, y)
                If Not DruckenFarbig Then e.Graphics.DrawLine(penGrey, x, y, x1 - 5, y)

            Else
                TextDrucken(e.Graphics, Beschriftung, SchriftSchwarz, BrushSchwarz, x - 8, y - 2.5)
                If DruckenFarbig Then e.Graphics.DrawLine(penGrün, x, y, x1, y)
                If Not DruckenFarbig Then e.Graphics.DrawLine(penGrey, x, y, x1, y)
            End If
            n = n + 1
        Loop
        ' Draws two thick segments, from point 52 to 53 and from 53 to 54, using only the Xa and Y
        ' arrays.
        For n = 52 To 53
            x = RasterArrayXa(n)
            y = RasterArrayY(n)
            xa = RasterArrayXa(n + 1)
            y1 = RasterArrayY(n + 1)
            e.Graphics.DrawLine(penStärker, x, y, xa, y1)
        Next
        penGrün.Dispose() : penRot.Dispose() : penGrey.Dispose() : penStärker.Dispose()
        BrushSchwarz.Dispose() : SchriftSchwarz.Dispose() : SchriftSchwarzFett.Dispose()

    End Sub
    Private Sub lblXML_DateiInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblXML_DateiInfo.Click
        ' A click on the info label hides it.
        lblXML_DateiInfo.Visible = False
    End Sub
    ''' <summary>
    ''' Click positions are converted from pixels to millimetres; for example, 120 px at 4 px/mm
    ''' gives 30 mm. With the cross cursor, the click offset within the picture is added to the
    ''' stored position of the current voice, which moves the picture by that amount. With any other
    ''' cursor, the click selects the picture for moving and shows a 3D border.
    ''' </summary>
    Private Sub picBild_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBild.MouseClick
        Dim x As Single = e.X / PixelProMillimeter
        Dim y As Single = e.Y / PixelProMillimeter
        If picBild.Cursor = Cursors.Cross Then

            If ZitherStimme = 1 Then
                BildXpos1 = BildXpos1 + x
                BildYpos1 = BildYpos1 + y
                BildFeldSetzen()
            End If

            If ZitherStimme = 2 Then
                BildXpos2 = BildXpos2 + x
                BildYpos2 = BildYpos2 + y
                BildFeldSetzen()
            End If

            ' Once placed, all editing modes end and the data is marked as changed.
            TextBearbeitenAktiv = False
            picBild.BorderStyle = BorderStyle.None
            BildMausStatus = "Ruhe"
            BildBearbeitenAktiv = False
            panNotenblatt.Cursor = Cursors.Default
            DatenGeändert = True
        Else
            BildMausStatus = "BildSuchen"
            BildBearbeitenAktiv = True
            TextBearbeitenAktiv = False
            TrennLinieBearbeitenAktiv = False
            picBild.BorderStyle = BorderStyle.Fixed3D
        End If


    End Sub
    Private Sub ListBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.Click
        ' NotenTextNummer is the row plus 1. With no selection, SelectedIndex is -1, which gives 0
        ' and is ignored; only rows 1 to 20 are used.
        NotenTextNummer = ListBox2.SelectedIndex + 1
        If NotenTextNummer > 0 And NotenTextNummer < 21 Then
            ' A non-empty entry is picked up for placing with the cross cursor; an empty one
            ' cancels note-text mode. Either way the list is hidden.
            If ListBox2.Items.Item(NotenTextNummer - 1) <> "" Then
                MausStatus = "QuelleErfasst"
                ZeichenBewegt = True
                panNotenblatt.Cursor = Cursors.Cross
            Else
                MausStatus = "Ruhe"
                ZeichenBewegt = False
                NotenTextAktiv = False
                NotenTextNummer = 0
            End If
        End If
        ListBox2.Visible = False

    End Sub
    ''' <summary>
    ''' Limits note text to 20 lines. Setting Text raises this handler again, but that pass counts
    ''' at most 20 lines, so the message is not shown a second time.
    ''' </summary>
    Private Sub TextBox_NotenText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_NotenText.TextChanged
        Dim n, i, j As Integer
        Dim ErsteZeilen As String = ""
        Dim Zeile As String = ""
        If TextBox_NotenText.Text <> "" Then
            n = 0
            ' Counts only lines ended by CRLF. Text after the last line break is not counted and
            ' is not kept in ErsteZeilen. Blank lines count as lines.
            Do
                ' i starts at 0 on every call, so counting always begins at the start of the text.
                j = TextBox_NotenText.Text.IndexOf(vbNewLine, i)
                If j > -1 Then
                    Zeile = TextBox_NotenText.Text.Substring(i, j - i)
                    If n < 20 Then ErsteZeilen = ErsteZeilen + Zeile + vbNewLine
                    ' Skips the two characters of the CRLF.
                    i = j + 2
                    n += 1
                End If
            Loop Until j = -1

            ' For example, 21 lines each ending in CRLF give n = 21, and the text is cut to the
            ' first 20.
            If n > 20 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es werden nur die ersten 20 Zeilen übernommen!") + vbNewLine +
              frmZitherSprache.UebersetzenSatz("--> Achtung! Auch Leerzeilen werden gezählt"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Noten-Text Fehler"))
                TextBox_NotenText.Text = ErsteZeilen
            End If
        End If
    End Sub
End Class
