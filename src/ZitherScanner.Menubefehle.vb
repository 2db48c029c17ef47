' Menu, timer and mouse handlers of the scanner form. Most handlers only set shared state (redraw
' flags, MausAktion, Abbruch, ZeilenAusgabe, AkkordBereichVorgabe) and then call the form's
' recognition routines, while Timer1_Tick polls that state to redraw, refresh the info label and
' enable or disable menus. A full output run goes through AusgabeNotenBlatt: line search, line
' removal, then sheet analysis, with a progress bar. AusgabeZither then copies the recognised note
' data from the Bild* arrays into the zither program's arrays, replacing unsupported time and key
' signatures and flagging notes with error codes. It also builds the .zit file name from the
' selected lines and range, and activates frmZither.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class ZitherScanner
    Inherits System.Windows.Forms.Form

#Region "Menu Untersuchen"
    ''' <summary>
    ''' Redrawing is deferred: other handlers only set NeuZeichnenStart or NeuMarkierenStart, and
    ''' the tick does the work. Each flag is cleared before its draw call, so a request raised again
    ''' during drawing is kept for the next tick rather than lost.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If NeuZeichnenStart = True Then
            NeuZeichnenStart = False
            ' In the original view, PictureBox1 shows BildNeu directly (see
            ' optLupeMalOriginal_CheckedChanged), so no redraw is needed.
            If optLupeOriginal.Checked = False Then BildNeuZeichnen()
        End If
        If NeuMarkierenStart = True Then
            NeuMarkierenStart = False
            If ScannerNormalBetrieb = False Then NotenBlattMarkieren()
        End If
        ' The position and grey value come from PictureBox1_MouseMove, which only updates them
        ' when ScannerNormalBetrieb is False. In normal mode the label keeps its last values.
        lblInfo.Text = "x(px)=" & FormatNumber(MausPositionX, 1) & "  y(px)=" & FormatNumber(MausPositionY, 1) & "  " & frmZitherSprache.UebersetzenWort("Grauwert") & "=" & GrauWertZahl
        lblInfo.Text = lblInfo.Text & vbCrLf & "Stop: x=" & StopPunktX & " y=" & StopPunktY
        lblInfo.Text = lblInfo.Text & vbCrLf & frmZitherSprache.UebersetzenWort("Schwelle Schwarz/Weiss") & "=" & SchwelleSchwarzWeiss
        If BildTypNeu = True Then
            optLupeOriginal.Enabled = True
        Else
            optLupeOriginal.Enabled = False
        End If
        If BildBereit = True Then
            mnuUntersuchen.Enabled = True
            mnuAusgabe.Enabled = True
            mnuTestAnzeige.Enabled = True
            butNeuZeichnen.Enabled = True
        Else
            mnuUntersuchen.Enabled = False
            mnuTestAnzeige.Enabled = False
            mnuAusgabe.Enabled = False
            butNeuZeichnen.Enabled = False
        End If
        ' And is not short-circuit in VB, so both counters are read on every tick. The entry needs
        ' notes plus a nonzero BildAnzahlStimme3Plus.
        If BildNotenBildMax > 0 And BildAnzahlStimme3Plus > 0 Then
            mnuBearbeitenStimmenReduzieren.Enabled = True
        Else
            mnuBearbeitenStimmenReduzieren.Enabled = False
        End If
        If BildNotenBildMax > 0 And AkkordeMax > 0 Then
            mnuBearbeitenAkkordeLöschen.Enabled = True
        Else
            mnuBearbeitenAkkordeLöschen.Enabled = False
        End If
        If BildNotenBildSti1Max > 0 And BildNotenBildSti2Max > 0 Then
            mnuBearbeitenZusammenfügen.Enabled = True
        Else
            mnuBearbeitenZusammenfügen.Enabled = False
        End If
        ' Code 4 is set by the bass-note chord entry. Only three line-selection entries are
        ' disabled here. The entries for 135, 1245, 147 and 258 keep whatever state they had,
        ' because only the Else branch touches them.
        If AkkordBereichVorgabe = 4 Then
            mnuAusgabNotenDatenZeilen123.Enabled = False
            mnuAusgabNotenDatenZeilen1234.Enabled = False
            mnuAusgabNotenDatenZeilen246.Enabled = False
        Else
            mnuAusgabNotenDatenZeilen123.Enabled = True
            mnuAusgabNotenDatenZeilen1234.Enabled = True
            mnuAusgabNotenDatenZeilen135.Enabled = True
            mnuAusgabNotenDatenZeilen246.Enabled = True
            mnuAusgabNotenDatenZeilen1245.Enabled = True
            mnuAusgabNotenDatenZeilen147.Enabled = True
            mnuAusgabNotenDatenZeilen258.Enabled = True
        End If
        ' MausAktion 1 means "waiting for a stop-point click" (set by
        ' mnuUntersuchenStoppunktSetzen, reset in PictureBox1_MouseClick). Any other value leaves
        ' the cursor as it is.
        If MausAktion = 0 Then PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        If MausAktion = 1 Then PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        ' Line marking and line removal both work on the found line positions, so they stay off
        ' until at least one line position exists.
        If LinienPixelPosMax > 0 Then
            mnuTestAnzeigeLinienMarkierenEin.Enabled = True
            mnuUntersuchenNotenLinienEntfernen.Enabled = True
        Else
            mnuTestAnzeigeLinienMarkierenEin.Enabled = False
            mnuUntersuchenNotenLinienEntfernen.Enabled = False
        End If
        If optLupeOriginal.Checked = True Then
            butSWBild.Enabled = False
        Else
            butSWBild.Enabled = True
        End If
    End Sub
    Private Sub butAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAbbruch.Click
        ' Only sets the flag. Long runs must poll it; AusgabeNotenBlatt checks it after the line
        ' search.
        Abbruch = True
    End Sub
    Private Sub butSWBild_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSWBild.Click
        ' The grey image is thresholded first; PunkteZeichnen then shows the result.
        BildGrauWertZuSchwarzWeiss()
        PunkteZeichnen()
    End Sub
    Private Sub butTestGrafikOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTestGrafikOk.Click
        MausAktion = 14
        PunkteZeichnen()
    End Sub
    Private Sub mnuUntersuchenStoppunktSetzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUntersuchenStoppunktSetzen.Click
        MausAktion = 1
    End Sub
    Private Sub mnuUntersuchenNotenLinienMarkieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUntersuchenNotenLinienMarkieren.Click
        MausAktion = 0
        NotenLinienSuchen()
        ' VB.Timer gives seconds since midnight, so this is the elapsed search time in seconds,
        ' measured from SuchStartZeit.
        LinienSuchZeit = VB.Timer - SuchStartZeit
        TestAnzeigeSchreiben()
    End Sub
    Private Sub mnuUntersuchenNotenLinienWeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUntersuchenNotenLinienEntfernen.Click
        MausAktion = 0
        NotenLinienEntfernen()
    End Sub
    Private Sub mnuUntersuchenMusterVergleich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUntersuchenMusterVergleich.Click
        MausAktion = 0
        ' Pattern comparison always uses the default line set 123 and runs with NotenAusgabeAktiv
        ' False, unlike AusgabeNotenBlatt.
        ZeilenAusgabe = 123
        NotenAusgabeAktiv = False
        ProgressBar1.Visible = True
        ProgressBar1.Maximum = 100
        ' The bar starts at 5 and the analysis gets a span of 95. For example, half the analysis
        ' done maps to 5 + 95/2 ≈ 52.
        ProgressBar1.Value = 5
        ProgressBarWert = 5
        ProgressBarAnfang = 5
        ProgressBarBereich = 95
        lblFortSchritt.Visible = True
        NotenBlattUntersuchen()
        ProgressBar1.Visible = False
        lblFortSchritt.Visible = False
    End Sub
    Private Sub mnuUntersuchenAusgabeOhneDekodierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUntersuchenAusgabeOhneDekodierung.Click
        ' Construction, image generation and correction run in this order, skipping line search
        ' and decoding.
        NotenBlattKonstruieren()
        BildNotenBildGenerieren()
        NotenBlattKorrigieren()
    End Sub
#End Region

#Region "Menu Bearbeiten"
    Private Sub mnuBearbeitenStimmenLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenStimmenReduzieren.Click
        ' The data file is written in every mode. Handing the data to the zither view happens only
        ' in normal scanner mode.
        StimmenReduzieren()
        If ScannerNormalBetrieb = True Then AusgabeZither()
        AusgabeDatei("Schluss_StimmenReduzieren")
    End Sub
    Private Sub mnuBearbeitenZusammenfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenZusammenfügen.Click
        ' BildStimme 12 is read again in AusgabeZither: it selects the save status
        ' "ScannerZusammen" and the file name taken from BildDateiName1.
        BildStimme = 12
        BildStimmenZusammenFügen()
        If ScannerNormalBetrieb = True Then AusgabeZither()
        AusgabeDatei("Schluss_Zusammenfügen")
    End Sub
    Private Sub mnuBearbeitenAkkordeLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenAkkordeLöschen.Click
        AkkordeLöschen()
        If ScannerNormalBetrieb = True Then AusgabeZither()
        AusgabeDatei("Schluss_AkkordeLöschen")
    End Sub
#End Region

#Region "Notendatenbild Anzeige, Menu Einfüg, Stoppunkte setzen"
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If MausAktion = 1 Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' The stop point uses the image coordinates stored by MouseMove, not e.X/e.Y, so
                ' it is already corrected for zoom and scroll offset. One click sets one point and
                ' returns to mode 0.
                StopPunktX = CInt(MausPositionX)
                StopPunktY = CInt(MausPositionY)
                StopName = InputBox("Stopname eingeben", "Stoppunkt")
                MausAktion = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps control coordinates to image pixels. At zoom Lupe the view starts at BildOffsetX/Y:
    ''' with Lupe 4, offset 200 and e.X 100, MausPositionX = 100/4 + 200 = 225. In the x1 and
    ''' original views no offset is added.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim x As Integer, y As Integer
        If ScannerNormalBetrieb = False Then
            If optLupeMal1.Checked = True Or optLupeOriginal.Checked = True Then
                MausPositionX = e.X
                MausPositionY = e.Y
            Else
                MausPositionX = (e.X / Lupe) + BildOffsetX
                MausPositionY = (e.Y / Lupe) + BildOffsetY
            End If
            If BildBereit = True Then
                x = CInt(MausPositionX)
                y = CInt(MausPositionY)
                ' The bounds are strict, so row 0, column 0 and anything past the image are never
                ' read. CInt rounds half to even, so 224.5 reads column 224.
                If x > 0 And x < BildBreite And y > 0 And y < BildHöhe Then
                    GrauWertZahl = BildGrauWert(x, y)
                End If
            End If
        End If
    End Sub
#End Region

#Region "Menu Ansicht, Vergrößerung"
    Private Sub optLupeMal1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLupeMal1.CheckedChanged
        ' CheckedChanged also fires for the option being unchecked, and the Checked test ignores
        ' that. Nothing happens while BildBedienungAktiv is False.
        If optLupeMal1.Checked = True And BildBedienungAktiv = True Then
            BildTypNeu = False
            Lupe = 1
            VertikalFaktor = Panel1.Height / 3
            ' One scroll step is a third of the panel. With Panel1.Height 600, BildHöhe 3000 gives
            ' a step of 200 and a maximum of 15. The x1 view resets the position to the top left.
            HorizontalFaktor = Panel1.Width / 3
            vscBild.Maximum = BildHöhe / VertikalFaktor
            hscBild.Maximum = BildBreite / HorizontalFaktor
            vscBild.Value = 0
            hscBild.Value = 0
            NeuZeichnenStart = True
        End If
    End Sub
    Private Sub optLupeMal2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLupeMal2.CheckedChanged
        If optLupeMal2.Checked = True And BildBedienungAktiv = True Then
            Lupe = 2
            BildTypNeu = False
            ' Dividing by Lupe turns the panel step into image pixels: a 600 panel at Lupe 2 gives
            ' 100. The scroll values are derived from the current offset, so the view stays in
            ' place. An offset of 450 gives 4.5, which is converted to 4 by half-to-even rounding.
            VertikalFaktor = Panel1.Height / 3 / Lupe
            HorizontalFaktor = Panel1.Width / 3 / Lupe
            vscBild.Maximum = BildHöhe / VertikalFaktor
            hscBild.Maximum = BildBreite / HorizontalFaktor
            ' The derived value must lie within the scrollbar's Minimum..Maximum, or the ScrollBar
            ' throws.
            vscBild.Value = BildOffsetY / VertikalFaktor
            hscBild.Value = BildOffsetX / HorizontalFaktor
            NeuZeichnenStart = True
        End If
    End Sub
    Private Sub optLupeMal4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLupeMal4.CheckedChanged
        If optLupeMal4.Checked = True And BildBedienungAktiv = True Then
            Lupe = 4
            BildTypNeu = False
            ' Same as zoom 2 with Lupe 4: a 600 panel gives a step of 150 image pixels.
            VertikalFaktor = Panel1.Height / 3 / Lupe
            HorizontalFaktor = Panel1.Width / 3 / Lupe
            vscBild.Maximum = BildHöhe / VertikalFaktor
            hscBild.Maximum = BildBreite / HorizontalFaktor
            vscBild.Value = BildOffsetY / VertikalFaktor
            hscBild.Value = BildOffsetX / HorizontalFaktor
            NeuZeichnenStart = True
        End If
    End Sub
    Private Sub optLupeMal6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLupeMal6.CheckedChanged
        If optLupeMal6.Checked = True And BildBedienungAktiv = True Then
            Lupe = 6
            BildTypNeu = False
            ' Same as zoom 2 with Lupe 6: a 600 panel gives a step of 100/... exactly 600/3/6 ≈
            ' 33.3 image pixels.
            VertikalFaktor = Panel1.Height / 3 / Lupe
            HorizontalFaktor = Panel1.Width / 3 / Lupe
            vscBild.Maximum = BildHöhe / VertikalFaktor
            hscBild.Maximum = BildBreite / HorizontalFaktor
            vscBild.Value = BildOffsetY / VertikalFaktor
            hscBild.Value = BildOffsetX / HorizontalFaktor
            NeuZeichnenStart = True
        End If
    End Sub
    Private Sub optLupeMalOriginal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLupeOriginal.CheckedChanged
        ' Unlike the zoom options, this runs without the BildBedienungAktiv check. It shows
        ' BildNeu unscaled and scrolls the picture box itself.
        If optLupeOriginal.Checked = True Then
            Lupe = 1
            PictureBox1.Image = BildNeu
            If PictureBox1.Height > Panel1.Height Then
                ' The range counts yOffsetSchritt steps over the overflow, plus one. A 2000 box in
                ' a 600 panel with a step of 100 gives 1400/100 + 1 = 15.
                vscBild.Maximum = (PictureBox1.Height - Panel1.Height) / yOffsetSchritt + 1
            Else
                vscBild.Maximum = 1
            End If
            If PictureBox1.Width > Panel1.Width Then
                hscBild.Maximum = (PictureBox1.Width - Panel1.Width) / xOffsetSchritt + 1
            Else
                hscBild.Maximum = 1
            End If
            vscBild.Value = 0
            hscBild.Value = 0
        End If
    End Sub
#End Region

#Region "Menu Ausgabe, Musterausgabe"
    Private Sub mnuAusgabeMusterNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeMusterNeu.Click
        ' Margin of 1 in both directions, the same as the default offered by the margin entry.
        Call MusterAusgabe(1, 1)
    End Sub
    Private Sub mnuAusgabeMusterNeuRand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeMusterNeuRand.Click
        Dim RandX As Integer, RandY As Integer
        ' An empty or non-numeric entry (or Cancel) gives a margin of 0.
        RandX = CInt(Val(InputBox("xRand eingeben", , "1")))
        RandY = CInt(Val(InputBox("yRand eingeben", , "1")))
        Call MusterAusgabe(RandX, RandY)
    End Sub
    Private Sub mnuAusgabeMusterDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeMusterDaten.Click
        MusterDatenAusschreiben()
    End Sub
#End Region

#Region "Menu Ausgabe, Notendaten ergänzen, Zeilenauswahl"
    Private Sub mnuAusgabNotenDatenZeilen123_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen123.Click
        ' Each line-selection entry differs only in its ZeilenAusgabe code. AusgabeZither leaves
        ' 123 out of the file name; for example 246 adds "_(246)".
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 123 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen1234_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen1234.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 1234 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen135_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen135.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 135 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen246_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen246.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 246 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen1245_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen1245.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 1245 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen147_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen147.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 147 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabNotenDatenZeilen258_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabNotenDatenZeilen258.Click
        PictureBox1.Image = BildNeu : ZeilenAusgabe = 258 : AusgabeNotenBlatt()
    End Sub
    Private Sub mnuAusgabeZeilenBereich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeZeilenBereich.Click
        ' Only sets the flag; the range is applied by the later output run.
        ZeilenBereichAktiv = True
        MsgBox(frmZitherSprache.UebersetzenSatz("Zeilenbereichs-Eingabe registriert") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> weiter mit Ok und Ausgabe"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
    End Sub
    Private Sub mnuAusgabeAkkordLageOben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageOben.Click
        ' The chord entries set code 1, 2, 3 or 4. The italic entries differ only in taking
        ' AkkordSchräge from AkkordKursivSchräge instead of 0.
        AkkordBereichVorgabe = 1
        AkkordSchräge = 0
    End Sub
    Private Sub mnuAusgabeAkkordLageObenKursiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageObenKursiv.Click
        AkkordBereichVorgabe = 1
        AkkordSchräge = AkkordKursivSchräge
    End Sub
    Private Sub mnuAusgabeAkkordLageUnten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageUnten.Click
        AkkordBereichVorgabe = 2
        AkkordSchräge = 0
    End Sub
    Private Sub mnuAusgabeAkkordLageUntenKursiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageUntenKursiv.Click
        AkkordBereichVorgabe = 2
        AkkordSchräge = AkkordKursivSchräge
    End Sub
    Private Sub mnuAusgabeAkkordLageBassNoten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageBassNoten.Click
        ' Code 4 also makes Timer1_Tick disable the 123, 1234 and 246 line entries.
        AkkordBereichVorgabe = 4
        AkkordSchräge = 0
    End Sub
    Private Sub mnuAusgabeAkkordLageKeine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAusgabeAkkordLageKeine.Click
        AkkordBereichVorgabe = 3
        AkkordSchräge = 0
    End Sub
    Private Sub mnuAusgabeNotenTypNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeNotenTypNormal.Click
        ScannerNotenTypVorgabe = 1
        ' ScannerNotenTyp is reset to 0 each time the default changes.
        ScannerNotenTyp = 0
    End Sub
    Private Sub mnuAusgabeNotenTypChorNoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeNotenTypChorNoten.Click
        ScannerNotenTypVorgabe = 2
        ScannerNotenTyp = 0
    End Sub
    Private Sub mnuAusgabeAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAusgabeAbbrechen.Click
        Abbruch = True
    End Sub
    Public Sub AusgabeNotenBlatt()
        ' Abbruch is cleared first, so a cancel from an earlier run does not stop this one.
        NotenAusgabeAktiv = True : MausAktion = 0 : Abbruch = False
        ProgressBar1.Visible = True : ProgressBar1.Maximum = 100 : ProgressBarWert = 0
        ProgressBarAnfang = 5 : ProgressBarBereich = 95 : lblFortSchritt.Visible = True
        lblFortSchritt.Text = frmZitherSprache.UebersetzenSatz("Linien suchen")
        NotenLinienSuchen()
        ' Cancel is checked only here. Once line removal has started, this method runs to the end.
        If Abbruch = True Then
            ProgressBar1.Visible = False : lblFortSchritt.Visible = False : Exit Sub
        End If
        NotenLinienEntfernen()
        ProgressBarWert = ProgressBarAnfang 'nur um die Wartezeit bis zur ersten Akkord-ProgressBar-Fortschritt zu überbrücken
        NotenBlattUntersuchen()
        ProgressBar1.Visible = False : lblFortSchritt.Visible = False : NotenAusgabeAktiv = False
    End Sub
#End Region

#Region "AusgabeZither, Notendaten an Zither übergeben"
    ''' <summary>
    ''' The zither arrays are rebuilt from the scanner's Bild* arrays, and the zither view is
    ''' prepared for a newly loaded piece.
    ''' </summary>
    Public Sub AusgabeZither()
        Dim x As Integer, y As Integer, Spalte As Integer, Schwärzung As Integer
        Dim ZeilenBereichText As String
        Dim Trennzeichen As String, ZeilenAusgabeText As String
        Dim FehlerTaktart As Boolean, FehlerTonart As Boolean, FehlerNotenBereich As Boolean
        Dim FehlerNotenBereich2 As Boolean
        ZeilenBereichText = "" : Trennzeichen = "" : ZeilenAusgabeText = ""
        ' Only the first x rows are filled below, so clearing keeps rows from a previous transfer
        ' from surviving past the new count.
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        ' ZeilenAusgabe 0 or 123 adds no suffix. With 135 and a range of 2 to 5, the name gets
        ' "_(135)(L2-5)". Each part sets the same separator, so it appears once.
        If ZeilenAusgabe > 0 Then
            If ZeilenAusgabe <> 123 Then ZeilenAusgabeText = "(" & ZeilenAusgabe & ")" : Trennzeichen = "_"
        End If
        If ZeilenAusgabeVon > 0 And ZeilenAusgabeBis > 0 Then ZeilenBereichText = "(L" & ZeilenAusgabeVon & "-" & ZeilenAusgabeBis & ")" : Trennzeichen = "_"
        StückName = BildStückName : Komponist = BildKomponist : ZitherBeideStimmen = "nein"
        ZBLinkerRand = ZitherBlattLinkerRand : ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand : ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe : ZBNotenHöhe2 = ZitherBlattNotenHöhe : DiverseFunktionen = 0 : SuchBitIstwert = 0
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        Call TextFeldArrayInit()
        For x = 1 To ZeilenMax
            ' A time signature of 0 or less is replaced by 11 and reported once after the loop,
            ' not per line.
            If BildTaktart(x) > 0 Then
                Taktart(x) = BildTaktart(x)
            Else
                Taktart(x) = 11 : FehlerTaktart = True
            End If
            ' Only -4 to 4 is copied. Outside that range the line gets C (0), and the message below
            ' reports it.
            If BildTonart(x) >= -4 And BildTonart(x) <= 4 Then
                Tonart(x) = BildTonart(x)
            Else
                Tonart(x) = 0 : FehlerTonart = True
            End If
        Next x
        If FehlerTaktart = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Taktart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Taktart wird auf 1/1-Takt gesetzt"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
        If FehlerTonart = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Tonart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Tonart wird auf C gesetzt"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
        x = 0
        ' Notes are taken in BildSort order. Column 1 is the line number: 0 skips the entry, 10 or
        ' more stops the copy with a message.
        For y = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(y), 1) < 10 Then
                If BildNotenBild(BildSort(y), 1) > 0 Then
                    ' The blackening (column 9) is capped at 2; for example 5 becomes 2.
                    If BildNotenBild(BildSort(y), 9) > 2 Then
                        Schwärzung = 2
                    Else
                        Schwärzung = BildNotenBild(BildSort(y), 9)
                    End If
                    ' x stops at 850, so from then on each further note overwrites row 850.
                    If x < 850 Then x = x + 1
                    For Spalte = 1 To 7
                        NotenBild(x, Spalte) = BildNotenBild(BildSort(y), Spalte)
                    Next Spalte
                    NotenBild(x, 9) = Schwärzung
                    If BildNotenBild(BildSort(y), 12) > 0 And BildNotenBild(BildSort(y), 12) < 10 Then
                        NotenBildFehlerZeile(x) = BildNotenBild(BildSort(y), 12)  'Zeile 1 - 9
                        NotenBildFehler(x) = "NotenAusserBereich" : FehlerNotenBereich = True
                    End If
                    If BildNotenBild(BildSort(y), 12) > 10 And BildNotenBild(BildSort(y), 12) < 20 Then
                        NotenBildFehlerZeile(x) = BildNotenBild(BildSort(y), 12) - 10
                        NotenBildFehler(x) = "NotenNichtErlaubt" : FehlerNotenBereich2 = True
                    End If
                    ' The rows are already in sorted order, so the zither sort index is the
                    ' identity.
                    Sort(x) = x
                End If
            Else
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt hat mehr als 9 Zeilen !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Der Rest wird nicht ausgegeben"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                Exit For
            End If
        Next y
        ' pNotenBildMax is the count; pNotenBild is the next free row.
        pNotenBildMax = x : pNotenBild = x + 1
        If FehlerNotenBereich = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Noten ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Noten sind nach Ok rot markiert"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
        If FehlerNotenBereich2 = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Noten bei dieser Taktart nicht erlaubt !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Noten sind nach Ok rot markiert"), VB.MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
        StimmeBezeichnung1 = StimmeBezeichnung1Default : StimmeBezeichnung2 = StimmeBezeichnung2Default

        ' The view, status and menus are reset for freshly loaded data before the data is saved
        ' with NotenBlattRetten.
        StatusDatenVorhanden = True : DatenGeändert = False
        ZitherBlattAktiv = False : RasterBlattAktiv = False : ObersteZeile = 1 : AkkordQuelleKorrigiert = False
        AnsichtErsteStimme = True : AnsichtZweiteStimme = True : AnsichtNotenGerecht = False
        Call AlleMenuEnabled()
        Call NotenBlattRetten()
        If BildStimme = 12 Then
            StatusSpeichernUnter = "ScannerZusammen"
        Else
            StatusSpeichernUnter = "ScannerDatei"
        End If
        ' The full name is built, then split by PfadDateiNameTrennen. The merge override comes
        ' after the split, so it is the value TitelSchreiben sees.
        PfadUndDateiName = ScannerPfad & ScannerDateiNameOhneExt & Trennzeichen & ZeilenAusgabeText & ZeilenBereichText & ".zit"
        Call PfadDateiNameTrennen()
        If BildStimme = 12 Then
            ' A merge takes the base name from the first file when BildDateiName1 is set, keeping
            ' the same suffixes.
            If BildDateiName1 > "" Then DateiNameOhneExt = BildDateiName1 & Trennzeichen & ZeilenAusgabeText & ZeilenBereichText
        End If
        Call TitelSchreiben()
        Call AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True
        '--------------------------------------
        '  Übergabe an Zither beendet
        '--------------------------------------
        frmZither.Activate()
        ' After the zither form is activated, FehlerzeileObenZeigen is called, which goes with the
        ' messages that say the notes are marked red after Ok.
        Call FehlerzeileObenZeigen()
    End Sub
#End Region
End Class
