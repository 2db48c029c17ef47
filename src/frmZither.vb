' These handlers switch the score view between the first and second voice, in original or
' note-accurate layout. They open the piece info read-only, quit with a save prompt, and start a
' new piece. The view handlers share one pattern: clear the zither and grid flags, set the voice
' and layout flags, and rebuild the score when NotenBlattErstellenNötig is set, which also resets
' the transpose, edit and save-as state. They then redraw from row 1. Quitting depends on
' DatenGeändert, PfadUndDateiName and StatusSpeichernUnter, which the new-piece handler leaves so
' that a later Yes asks for Save As.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The new-piece handler toggles these menus: time signature and key turn on only once a title
    ''' is accepted, and the zither sheet and printing stay off for a new piece.
    ''' </summary>
    Public WithEvents mnuStück As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAnsicht As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuZitherBlatt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDrucken As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each voice view handler hides this group box together with picBild.
    ''' </summary>
    Public WithEvents gbxQuelle As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The new-piece handler fills both labels from the title and composer it prompts for.
    ''' </summary>
    Public WithEvents lblKomponist As System.Windows.Forms.Label
    Public WithEvents lblTitel As System.Windows.Forms.Label

    ''' <summary>
    ''' The score is rebuilt only if needed, and all other switching is left to
    ''' AnsichtOriginalEinschalten.
    ''' </summary>
    Private Sub mnuAnsichtOriginal_Click(ByVal sender As System.Object,
                                         ByVal e As System.EventArgs) Handles mnuAnsichtOriginal.Click

        ' After a rebuild StatusSpeichernUnter is empty, so a Yes on quit saves straight to the
        ' current path instead of showing the Save As message.
        If NotenBlattErstellenNötig = True Then
            NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If
        AnsichtOriginalEinschalten()
    End Sub

    ''' <summary>
    ''' The four voice handlers differ only in AnsichtErsteStimme, AnsichtZweiteStimme and
    ''' AnsichtNotenGerecht; this one gives True/False/False.
    ''' </summary>
    Private Sub mnuAnsichtErsteStimmeOriginal_Click(ByVal sender As System.Object,
                                                    ByVal e As System.EventArgs) Handles mnuAnsichtErsteStimmeOriginal.Click
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = False
        AnsichtNotenGerecht = False
        gbxQuelle.Visible = False
        StatusStückBearbeiten = False
        ' Listening is enabled in every score view, while a new piece starts with it off.
        mnuHören.Enabled = True
        picBild.Visible = False
        If NotenBlattErstellenNötig = True Then
            NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If
        ' In WinForms, assigning the value a scroll bar already has raises no change event, so at
        ' 1 the score is drawn here from row 1. Otherwise only the bar is set back to 1 and
        ' nothing is drawn here, which the existing note says avoids a timer error.
        If VScrollBar1.Value = 1 Then
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        Else
            VScrollBar1.Value = 1 'sonst timer error
        End If
    End Sub

    ''' <summary>
    ''' Same as the first-voice view, with the flags False/True/False.
    ''' </summary>
    Private Sub mnuAnsichtZweiteStimmeOriginal_Click(ByVal sender As System.Object,
                                                     ByVal e As System.EventArgs) Handles mnuAnsichtZweiteStimmeOriginal.Click
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = False
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        gbxQuelle.Visible = False
        StatusStückBearbeiten = False
        mnuHören.Enabled = True
        picBild.Visible = False
        If NotenBlattErstellenNötig = True Then
            NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If
        If VScrollBar1.Value = 1 Then
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        Else
            VScrollBar1.Value = 1 'sonst timer error
        End If
    End Sub

    ''' <summary>
    ''' Note-accurate layout of the first voice, with the flags True/False/True.
    ''' </summary>
    Private Sub mnuAnsichtErsteStimmeNotenGerecht_Click(ByVal sender As System.Object,
                                                        ByVal e As System.EventArgs) Handles mnuAnsichtErsteStimmeNotenGerecht.Click
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = False
        AnsichtNotenGerecht = True
        gbxQuelle.Visible = False
        StatusStückBearbeiten = False
        mnuHören.Enabled = True
        picBild.Visible = False
        If NotenBlattErstellenNötig = True Then
            NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If
        If VScrollBar1.Value = 1 Then
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        Else
            VScrollBar1.Value = 1   'sonst timer error
        End If
    End Sub

    ''' <summary>
    ''' Note-accurate layout of the second voice, with the flags False/True/True.
    ''' </summary>
    Private Sub mnuAnsichtZweiteStimmeNotenGerecht_Click(ByVal sender As System.Object,
                                                         ByVal e As System.EventArgs) Handles mnuAnsichtZweiteStimmeNotenGerecht.Click
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = False
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = True
        StatusStückBearbeiten = False
        gbxQuelle.Visible = False
        mnuHören.Enabled = True
        picBild.Visible = False
        If NotenBlattErstellenNötig = True Then
            NotenBlattErstellen()
            TransponierenAktiv = False
            NotenBlattBearbeitenAktiv = False
            StatusSpeichernUnter = ""
        End If

        If VScrollBar1.Value = 1 Then
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        Else
            VScrollBar1.Value = 1   'sonst timer error
        End If
    End Sub

    ''' <summary>
    ''' The search form is reused only for display. SuchBitIstwert takes DiverseFunktionen with its
    ''' low 8 bits cleared, for example 4660 (hex 1234) And -256 gives 4608 (hex 1200). The form is
    ''' put in "Ansicht" state with OK, delete, folder correction, date and list controls disabled.
    ''' </summary>
    Private Sub mnuAnsichtStückInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtStückInfo.Click

        frmZitherSuchen.Close()
        frmZitherSuchen.Show()
        SuchBitIstwert = (DiverseFunktionen And -256)
        frmZitherSuchen.IstBitAnzeigen()
        SuchStatus = "Ansicht"
        frmZitherSuchen.butOK.Enabled = False
        frmZitherSuchen.butAuswahlLöschen.Enabled = False
        frmZitherSuchen.gbxStückDaten.Enabled = False
        frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.butOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.butOrdnerEinlesen.Enabled = False
        frmZitherSuchen.chkDatumLassen.Enabled = False

        frmZitherSuchen.ListBoxenDisable()
        frmZitherSuchen.BearbeitenDisable()

    End Sub

    ''' <summary>
    ''' The prompt appears only when DatenGeändert is set. Yes saves and closes only when a path
    ''' exists and StatusSpeichernUnter is empty; in every other Yes case a message is shown and the
    ''' form stays open. No drops the changed flag and closes, and Cancel keeps the form open.
    ''' </summary>
    Public Sub mnuDateiBeenden_Click(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) Handles mnuDateiBeenden.Click
        Dim antwort As Short
        Dim Anweisung As String
        Dim Titel As String

        If DatenGeändert = True Then
            Anweisung = frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?")
            Titel = frmZitherSprache.UebersetzenSatz(
                "Notenblatt oder Zitherblatt wurde geändert !")
            antwort = MsgBox(Anweisung, VB.MsgBoxStyle.YesNoCancel + VB.MsgBoxStyle.Exclamation, Titel)
            If antwort = MsgBoxResult.Yes Then

                ' Any non-empty path compares greater than "" here.
                If PfadUndDateiName > "" Then
                    ' A status such as "Neu", set for a new piece, blocks the plain save.
                    If StatusSpeichernUnter = "" Then
                        DateiSpeichern()
                    Else
                        Anweisung =
                            frmZitherSprache.UebersetzenSatz(
                                "Datei konnte nicht gespeichert werden !") _
                            & vbCrLf & frmZitherSprache.UebersetzenSatz(
                                "--> mit 'Speichern unter ..' versuchen !")
                        Titel = frmZitherSprache.UebersetzenWort("Speichern-Fehler !")
                        MsgBox(Anweisung, VB.MsgBoxStyle.Exclamation, Titel)
                        Exit Sub
                    End If

                Else
                    Anweisung = frmZitherSprache.UebersetzenSatz(
                        "Diese Datei hat noch keinen Namen !") & vbCrLf _
                                & frmZitherSprache.UebersetzenSatz(
                                    "--> zuerst mit <Datei - Speichern unter...> speichern !")
                    Titel = frmZitherSprache.UebersetzenSatz(
                        "Notenblatt oder Zitherblatt wurde geändert !")
                    MsgBox(Anweisung, VB.MsgBoxStyle.Exclamation, Titel)
                    Exit Sub
                End If
            End If
            If antwort = MsgBoxResult.No Then
                DatenGeändert = False
            End If
            If antwort = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' This handler clears the score, asks for a title and composer, resets file state, layout and
    ''' instrument options to defaults, and draws the empty first page.
    ''' </summary>
    Public Sub mnuDateiNeu_Click(ByVal eventSender As System.Object,
                                 ByVal eventArgs As System.EventArgs) Handles mnuDateiNeu.Click
        Dim n1 As Short
        Dim antw As Short
        Dim Anweisung As String
        Dim Titel As String
        Dim Eingabe As String

        ' The score is cleared before any prompt. If the title prompt is cancelled, the handler
        ' returns with a cleared score but skips every reset below.
        NotenblattLöschen()

        ' The prompt repeats until a title is accepted. StückName is reset each pass, so the box
        ' always opens empty and the loop condition fails until a valid title is stored.
        Do
            StückName = ""
            Anweisung = frmZitherSprache.UebersetzenSatz("Titel eingeben !")
            Titel = frmZitherSprache.UebersetzenWort("Stückname")
            Eingabe = InputBox(Anweisung, Titel, StückName, Me.Left + 100, Me.Top +
                             100)

            ' An empty result, which InputBox also returns on its own Cancel, offers OK to retry
            ' or Cancel to stop.
            If Eingabe = "" Then
                Anweisung = frmZitherSprache.UebersetzenSatz(
                    "Stückname muss eingegeben werden !")
                Titel = frmZitherSprache.UebersetzenSatz("Eingabe fehlt !")
                antw = MsgBox(Anweisung, VB.MsgBoxStyle.OkCancel +
                                                VB.MsgBoxStyle.Exclamation, Titel)
                ' Cancel ends the whole new-piece setup.
                If antw = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            Else
                ' A title containing a double quote (Chr(34)) is refused and the prompt repeats.
                n1 = Eingabe.IndexOf(Chr(34))
                If n1 >= 0 Then
                    Anweisung = frmZitherSprache.UebersetzenSatz(
                        "Anführungszeichen sind nicht gestattet !")
                    Titel = frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !")
                    MsgBox(Anweisung, VB.MsgBoxStyle.Exclamation, Titel)
                Else
                    StückName = Eingabe
                    lblTitel.Text = StückName
                    mnuTaktart.Enabled = True
                    mnuTonart.Enabled = True
                End If
            End If
        Loop Until StückName <> ""

        ' The composer is optional. Empty input, or input with a double quote, leaves Komponist
        ' empty and lblKomponist unchanged, with no retry.
        Komponist = ""
        Anweisung = frmZitherSprache.UebersetzenSatz("Komponist eingeben !")
        Titel = frmZitherSprache.UebersetzenWort("Komponist")
        Eingabe = "" & InputBox(Anweisung, Titel, Komponist, Me.Left + 100, Me.Top + 100)
        If Eingabe > "" Then
            n1 = Eingabe.IndexOf(Chr(34))
            If n1 >= 0 Then
                Anweisung = frmZitherSprache.UebersetzenSatz(
                    "Anführungszeichen sind nicht gestattet !")
                Titel = frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !")
                MsgBox(Anweisung, VB.MsgBoxStyle.Exclamation, Titel)
            Else
                Komponist = Eingabe
                lblKomponist.Text = Komponist
            End If
        End If

        ' With no path, DatenGeändert set and StatusSpeichernUnter "Neu", choosing Yes on quit
        ' shows the "no name yet" message until Save As is used.
        DateiName = ""
        DateiNameOhneExt = ""
        PfadUndDateiName = ""
        DatenGeändert = True
        StatusStückBearbeiten = True
        StatusSpeichernUnter = "Neu"

        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default

        ' The page pointers restart, and every row from 1 to ZeilenMax gets Taktart 44.
        ObersteZeile = 1    'ganzes Notenblatt neu, beginnt mit 1
        pNotenBild = 1
        pNotenBildMax = 0
        For n1 = ObersteZeile To ZeilenMax
            Taktart(n1) = 44
        Next

        ' Text fields are reset before drawing, and both voices are shown in original layout on
        ' the first page.
        TextfelderRuhePosition()
        TextFeldArrayInit()
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        NotenblattZeichnen(ObersteZeile)

        ' Score editing and views are allowed, while transposing, zither sheet, printing and
        ' listening stay off until later steps enable them.
        mnuStück.Enabled = True
        mnuAnsicht.Enabled = True
        mnuTransponieren.Enabled = False
        mnuZitherBlatt.Enabled = False
        mnuDrucken.Enabled = False
        mnuHören.Enabled = False
        StatusStückBearbeiten = True
        BildVorhanden = False

        ' Zither sheet margins come from the defaults, and both voices get the same note spacing
        ' and height.
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        TextMitRahmen = TextMitRahmenDefault

        ' The instrument, the low/high options, the reference string choices, the correction line
        ' and the chord size all return to their defaults, and the zither sheet starts without
        ' both voices.
        InstrumentNummer = InstrumentNummerDefault
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ReferenzSaiteWahl = 0
        ReferenzSaiteWahlTiefHochEinzel = 0
        KorrekturLinieAufAktiv = 0
        AkkordGrösser = 0
        ZitherBeideStimmen = "nein"

        ' DiverseFunktionen and SuchBitIstwert are zeroed, so the info view computes 0 for a new
        ' piece.
        ZitherScanner.Close()
        DiverseFunktionen = 0
        SuchBitIstwert = 0

        ' Zither settings are applied before the note texts are read. Any exception from
        ' NotenTexteLesen is swallowed, so the new piece still ends up set up.
        ZitherBlattEinstellungenSetzen()
        Try
            NotenTexteLesen()
        Catch ex As Exception

        End Try
    End Sub

End Class
