''' <summary>
''' Sprachwahl (D / F / E) und Übersetzung aller Texte des Programms.
''' Wird über die Standardinstanz benutzt: frmZitherSprache.UebersetzenSatz(...).
''' Die Texte stehen in ZitherSprache.txt (UTF-8, Tabulator-getrennt): Typ, Deutsch, Français, English.
''' Typ S = Satz, W = Wort/Notenname, M = Menü-/Steuerelement-Text (M steht im Wörterbuch).
''' </summary>
Public Class frmZitherSprache

    ' Shared, weil Schliessen die Standardinstanz entsorgt und die Texte trotzdem bleiben müssen.
    ' Wert: (0) = Français, (1) = English
    Private Shared Wörterbuch As New Dictionary(Of String, String())
    ''' <summary>
    ''' Same shape and lifetime as Wörterbuch: the trimmed German key maps to {French, English},
    ''' filled only from lines of type S.
    ''' </summary>
    Private Shared SätzeBuch As New Dictionary(Of String, String())
    ' Deutsche Original-Texte der Menüs und Steuerelemente, Schlüssel "Formular.Name"
    Private Shared DeutscheTexte As New Dictionary(Of String, String)

    ''' <summary>
    ''' The file is looked up next to the program (AppDomain base directory), not in the current
    ''' working directory.
    ''' </summary>
    Private Const SprachDateiName As String = "ZitherSprache.txt"

#Region "Übersetzen"
    ''' <summary>Übersetzt einen Satz (deutscher Schlüssel) in die eingestellte Sprache.</summary>
    Public Function UebersetzenSatz(ByVal Text As String) As String
        ' Looks in the sentence book first and then in the word book, so a German key present in
        ' both gets its sentence translation.
        Return Uebersetzen(Text, SätzeBuch, Wörterbuch, Sprache, UebersetzungsTest)
    End Function

    ''' <summary>Übersetzt ein Wort (deutscher Schlüssel) in die eingestellte Sprache.</summary>
    Public Function UebersetzenWort(ByVal Text As String) As String
        ' Same lookup as UebersetzenSatz in the opposite order: word book first, then sentence
        ' book.
        Return Uebersetzen(Text, Wörterbuch, SätzeBuch, Sprache, UebersetzungsTest)
    End Function

    ' "D" gibt den Text zurück. Sonst erst das eigene Buch, dann das andere; nicht gefunden → der deutsche Text.
    Private Shared Function Uebersetzen(ByVal Text As String, ByVal Buch1 As Dictionary(Of String, String()), ByVal Buch2 As Dictionary(Of String, String()), ByVal Sp As String, ByVal Melden As Boolean) As String
        Dim Ergebnis As String = Nothing
        ' Any code other than F or E, including D, returns the text unchanged, so German needs no
        ' entries in the books.
        If Sp <> "F" And Sp <> "E" Then Return Text
        ' Empty text is returned at once; it is never a key because BuchFüllen only stores trimmed
        ' fields.
        If Text = "" Then Return Text
        If Suchen(Text, Buch1, Sp, Ergebnis) Then Return Ergebnis
        If Suchen(Text, Buch2, Sp, Ergebnis) Then Return Ergebnis
        ' A missing translation is only written to the debug output when Melden is set; the caller
        ' gets the German text either way.
        If Melden Then Debug.WriteLine("Übersetzung fehlt: |" & Text & "|")
        Return Text
    End Function

    ' Genauer Schlüssel, sonst der Schlüssel ohne äussere Leerzeichen (die Leerzeichen kommen wieder dazu).
    Private Shared Function Suchen(ByVal Text As String, ByVal Buch As Dictionary(Of String, String()), ByVal Sp As String, ByRef Ergebnis As String) As Boolean
        Dim Zeile As String() = Nothing
        Dim Kern As String
        Dim Vorne As String
        Dim Hinten As String
        ' F reads element 0 of the value array; every other code reads element 1, and Uebersetzen
        ' lets only E get this far.
        Dim i As Integer = If(Sp = "F", 0, 1)

        ' Exact key first; keys were stored trimmed, so text with outer spaces misses here and
        ' goes on to the trimmed lookup below.
        If Buch.TryGetValue(Text, Zeile) Then
            Ergebnis = Zeile(i)
            Return True
        End If
        Kern = Text.Trim(" "c)
        ' If trimming leaves nothing, or changes nothing (the exact lookup already failed), there
        ' is nothing more to try. Only spaces are trimmed, not tabs.
        If Kern = "" Or Kern = Text Then Return False
        If Buch.TryGetValue(Kern, Zeile) Then
            ' Example "  Saite " (length 8): TrimStart leaves 6 characters, so Vorne is the first
            ' 2 spaces; TrimEnd leaves 7, so Hinten is the last space. The result is "  " &
            ' translation & " ".
            Vorne = Text.Substring(0, Text.Length - Text.TrimStart(" "c).Length)
            Hinten = Text.Substring(Text.TrimEnd(" "c).Length)
            Ergebnis = Vorne & Zeile(i) & Hinten
            Return True
        End If
        Return False
    End Function

    ''' <summary>Wörterbuch (Wörter und Menütexte D/F/E) laden.</summary>
    Public Sub WörterbuchFüllen()
        ' Words (W) and menu texts (M) share one dictionary, so UebersetzenWort serves both.
        BuchFüllen(Wörterbuch, "W", "M")
    End Sub

    ''' <summary>Sätze-Buch (Sätze D/F/E) laden.</summary>
    Public Sub SätzeBuchFüllen()
        ' S is passed twice because only one line type belongs in the sentence book.
        BuchFüllen(SätzeBuch, "S", "S")
    End Sub

    ' Liest die Zeilen vom Typ Typ1 oder Typ2. Fehlt die Datei, bleibt alles deutsch.
    Private Shared Sub BuchFüllen(ByVal Buch As Dictionary(Of String, String()), ByVal Typ1 As String, ByVal Typ2 As String)
        Dim Datei As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, SprachDateiName)
        Dim Felder As String()

        ' Cleared before the existence check, so reloading without the file empties the book and
        ' every lookup falls back to German.
        Buch.Clear()
        If Not IO.File.Exists(Datei) Then Exit Sub
        For Each Zeile As String In IO.File.ReadAllLines(Datei, System.Text.Encoding.UTF8)
            Felder = Zeile.Split(ControlChars.Tab)
            ' Lines with fewer than four tab fields (blank or comment lines) are skipped, and
            ' fields after the fourth are ignored. The type field is compared untrimmed.
            If Felder.Length >= 4 Then
                If Felder(0) = Typ1 Or Felder(0) = Typ2 Then
                    ' A later line with the same trimmed German key overwrites the earlier one
                    ' instead of failing.
                    Buch(Felder(1).Trim(" "c)) = New String() {Felder(2).Trim(" "c), Felder(3).Trim(" "c)}
                End If
            End If
        Next
    End Sub
#End Region

#Region "Umschalten"
    ''' <summary>Alle Texte von frmZither (Menüs, Gruppen, Labels ...) in die eingestellte Sprache umschalten.</summary>
    Public Sub SprachUmschaltung()
        ' The old default voice names are kept so that voices still carrying them can be
        ' recognised after the defaults change below.
        Dim Alt1 As String = StimmeBezeichnung1Default
        Dim Alt2 As String = StimmeBezeichnung2Default

        ' Die Steuerelemente enthalten auch die Menüleiste MainMenu1 (mit allen Untermenüs).
        For Each c As Control In frmZither.Controls
            ' The form prefix "frmZither" must match the prefix Beschriften uses, because both
            ' share the remembered German texts in DeutscheTexte.
            ControlUmschalten("frmZither", c)
        Next
        ' Always built from the German program name, so repeated switches replace the same part
        ' and do not pile up translations.
        frmZither.Text = Replace(ProgrammNameDeutsch, "Zither-Noten", UebersetzenWort("Zither-Noten"))

        ' Standard-Stimmnamen in der neuen Sprache; noch nicht umbenannte Stimmen ziehen mit.
        StimmeBezeichnung1Default = UebersetzenWort("1.Stimme")
        StimmeBezeichnung2Default = UebersetzenWort("2.Stimme")
        ' A voice the user renamed no longer equals the old default and keeps its name; only
        ' default-named voices follow the language.
        If StimmeBezeichnung1 = Alt1 Then StimmeBezeichnung1 = StimmeBezeichnung1Default
        If StimmeBezeichnung2 = Alt2 Then StimmeBezeichnung2 = StimmeBezeichnung2Default

        ' Menus with choices get their text and check marks from the methods below, which also
        ' rebuild texts made at run time.
        SpracheMenuHörenTempo()
        SpracheMenuHörenStartVerzögerung()
        SpracheMenuHörenWiederholungen()
        SpracheMenuHörenVorschläge()
        SpracheMenuDruckvorschau()
        SpracheMenuEinstellungenNotennameAnzeige()
        SpracheMenuEinstellungenAkkordAnzeige()
        SpracheMenuEinstellungenFusszeile()
        SpracheMenuEinstellungenInstrument()
        SpracheMenuEinstellungenZitherblattText()
        SpracheMenuEinstellungenTaktNummerierung()
        SpracheMenuEinstellungenLinienbreite()
        SpracheMenuEinstellungenWiederholLinien()
        SpracheMenuEinstellungenSchlussLinienArt()
        SpracheMenuEinstellungenMarkierung()
        SpracheMenuEinstellungenSchrägerBlick()
        SpracheMenuEinstellungenTeilLinien()
        SpracheMenuEinstellungenNotenblattKontrolle()
        SpracheMenuEinstellungenPfeile()
        SpracheMenuEinstellungenTextMarkieren()
        SpracheMenuEinstellungenDruckDatum()
        SpracheMenuEinstellungenTeilBezeichnung()
        SpracheMenuEinstellungenSaitenBezeichnung()
        SpracheMenuAnsicht()
        SpracheMenuZitherblattEinstellung()
    End Sub

    ''' <summary>Texte vom Zither-Scanner in die eingestellte Sprache umschalten.</summary>
    Public Sub SprachUmschaltungZitherScanner()
        For Each c As Control In ZitherScanner.Controls
            ControlUmschalten("ZitherScanner", c)
        Next
        ' The form title is stored under the key "ZitherScanner.ZitherScanner", built from the
        ' form name used twice.
        TextUmschalten("ZitherScanner", "ZitherScanner", ZitherScanner.Text, Sub(t) ZitherScanner.Text = t)
    End Sub

    ''' <summary>Titel und Texte eines weiteren Fensters (Suchen, Vergleichen ...) in die eingestellte Sprache umschalten.</summary>
    Public Sub FensterUmschalten(ByVal Fenster As Form)
        For Each c As Control In Fenster.Controls
            ' Fenster.Name is the key prefix, so two forms with the same Name would share their
            ' remembered German texts.
            ControlUmschalten(Fenster.Name, c)
        Next
        ' The title is keyed with the form name as both prefix and name, like the scanner title.
        TextUmschalten(Fenster.Name, Fenster.Name, Fenster.Text, Sub(t) Fenster.Text = t)
    End Sub

    ' Steuerelement und alle enthaltenen (auch Menüleisten) umschalten. Textfelder enthalten Benutzertext.
    Private Sub ControlUmschalten(ByVal Formular As String, ByVal c As Control)
        ' Leaving before the recursion also skips any child controls of a text box; TextBoxBase
        ' covers TextBox and RichTextBox.
        If TypeOf c Is TextBoxBase Then Exit Sub
        TextUmschalten(Formular, c.Name, c.Text, Sub(t) c.Text = t)
        ' ToolStrip items are not in the Controls collection, so menu bars and tool bars are
        ' walked through their Items separately.
        If TypeOf c Is ToolStrip Then
            For Each Item As ToolStripItem In CType(c, ToolStrip).Items
                MenuUmschalten(Formular, Item)
            Next
        End If
        For Each Kind As Control In c.Controls
            ControlUmschalten(Formular, Kind)
        Next
    End Sub

    Private Sub MenuUmschalten(ByVal Formular As String, ByVal Item As ToolStripItem)
        TextUmschalten(Formular, Item.Name, Item.Text, Sub(t) Item.Text = t)
        If TypeOf Item Is ToolStripDropDownItem Then
            ' Recursion through DropDownItems reaches submenus at any depth.
            For Each Kind As ToolStripItem In CType(Item, ToolStripDropDownItem).DropDownItems
                MenuUmschalten(Formular, Kind)
            Next
        End If
    End Sub

    ' Beim ersten Mal wird der deutsche Text gemerkt. Gesetzt wird nur, solange noch der feste Text
    ' (in irgendeiner Sprache) dasteht; vom Programm eingesetzte Texte (Titel, Dateiname ...) bleiben.
    Private Sub TextUmschalten(ByVal Formular As String, ByVal Name As String, ByVal Aktuell As String, ByVal Setzen As Action(Of String))
        Dim Deutsch As String = Nothing
        Dim Neu As String
        ' Without a name there is no key to remember the German text under, and empty text has
        ' nothing to translate.
        If Name = "" Or Aktuell = "" Then Exit Sub
        ' The first text seen for a key counts as German, so the first call for a control must
        ' come while it still shows its designer (German) text.
        If Not DeutscheTexte.TryGetValue(Formular & "." & Name, Deutsch) Then
            Deutsch = Aktuell
            DeutscheTexte(Formular & "." & Name) = Deutsch
        End If
        ' Text that matches none of the fixed German, French or English texts was set by the
        ' program (for example a file name) and is left alone.
        If Aktuell <> Deutsch And Aktuell <> InSprache(Deutsch, "F") And Aktuell <> InSprache(Deutsch, "E") Then Exit Sub
        ' Always translated from the remembered German text, so F to E works through the German
        ' key and never through the French text.
        Neu = UebersetzenWort(Deutsch)
        ' Assigned only when different, so an unchanged language does not touch the control.
        If Aktuell <> Neu Then Setzen(Neu)
    End Sub

    ' Ein Wort in einer bestimmten Sprache (für den Vergleich beim Umschalten)
    Private Function InSprache(ByVal Deutsch As String, ByVal Sp As String) As String
        ' Melden is False so that these comparisons never log missing translations; the word book
        ' is searched first, as in UebersetzenWort.
        Return Uebersetzen(Deutsch, Wörterbuch, SätzeBuch, Sp, False)
    End Function

    ''' <summary>Titel und Labels vom Notenblatt neu übersetzen (nach TitelSchreiben).</summary>
    Public Sub SpracheTitelNotenblatt()
        Dim t As String = frmZither.lblTitelStimme.Text
        ' Only the German conjunction with a space on both sides is replaced.
        t = Replace(t, " und ", " " & UebersetzenWort("und") & " ")
        ' Stimmen ohne eigenen Namen (Standardname einer Sprache, z.B. aus einer Datei) heissen wie
        ' der Standardname der eingestellten Sprache, hier und in den Menüs
        For Each Sp As String In {"D", "F", "E"}
            ' Replace changes every occurrence of the old name in the title text, and the voice is
            ' renamed to the current default so the menus use it too.
            If StimmeBezeichnung1 = InSprache("1.Stimme", Sp) Then t = Replace(t, StimmeBezeichnung1, StimmeBezeichnung1Default) : StimmeBezeichnung1 = StimmeBezeichnung1Default
            If StimmeBezeichnung2 = InSprache("2.Stimme", Sp) Then t = Replace(t, StimmeBezeichnung2, StimmeBezeichnung2Default) : StimmeBezeichnung2 = StimmeBezeichnung2Default
        Next
        ' Assigned only when something changed.
        If frmZither.lblTitelStimme.Text <> t Then frmZither.lblTitelStimme.Text = t
    End Sub
#End Region

#Region "Menüs mit Auswahl"
    ' Menü-Texte und aktive Auswahl, bei jedem Timer-Tick aufgerufen (frmZither.Bedienung.vb).
    ' Gesetzt wird nur, was sich ändert.

    ' Text in der eingestellten Sprache (aus dem gemerkten deutschen Text)
    Private Sub Beschriften(ByVal Item As ToolStripMenuItem)
        Dim Deutsch As String = Nothing
        Dim Neu As String
        ' Unlike TextUmschalten there is no check for program-set text: the item always gets the
        ' translation of its remembered German text. The "frmZither." prefix shares entries with
        ' ControlUmschalten.
        If Not DeutscheTexte.TryGetValue("frmZither." & Item.Name, Deutsch) Then
            Deutsch = Item.Text
            DeutscheTexte("frmZither." & Item.Name) = Deutsch
        End If
        Neu = UebersetzenWort(Deutsch)
        ' Compared first because these methods run on every tick and should not reassign an
        ' unchanged text.
        If Item.Text <> Neu Then Item.Text = Neu
    End Sub

    ' Text in der eingestellten Sprache und Haken für die aktive Auswahl
    Private Sub Setze(ByVal Item As ToolStripMenuItem, ByVal Aktiv As Boolean)
        Beschriften(Item)
        SetzeHaken(Item, Aktiv)
    End Sub

    Private Sub SetzeHaken(ByVal Item As ToolStripMenuItem, ByVal Aktiv As Boolean)
        ' Same rule as in Beschriften: assign only on change.
        If Item.Checked <> Aktiv Then Item.Checked = Aktiv
    End Sub

    Private Sub SetzeText(ByVal Item As ToolStripMenuItem, ByVal Neu As String)
        ' For texts built at run time; nothing is remembered in DeutscheTexte, so the caller must
        ' pass the already translated text.
        If Item.Text <> Neu Then Item.Text = Neu
    End Sub

    Public Sub SpracheMenuHörenTempo()
        With frmZither
            Beschriften(.mnuHörenTempo)
            ' A larger MidiTempo checks "Langsamer", a smaller one "Schneller"; any value checks
            ' exactly one of the three items.
            Setze(.mnuHörenTempoLangsamer, MidiTempo > MidiTempoNormal)
            Setze(.mnuHörenTempoSchneller, MidiTempo < MidiTempoNormal)
            Setze(.mnuHörenTempoNormal, MidiTempo = MidiTempoNormal)
        End With
    End Sub

    Public Sub SpracheMenuHörenStartVerzögerung()
        With frmZither
            Beschriften(.mnuHörenStartVerzögerung)
            ' Only 0, 2, 4 and 6 have an item; any other delay leaves all four unchecked.
            Setze(.mnuHörenStartVerzögerungAus, StartVerzögerung = 0)
            Setze(.mnuHörenStartVerzögerung2Sekunden, StartVerzögerung = 2)
            Setze(.mnuHörenStartVerzögerung4Sekunden, StartVerzögerung = 4)
            Setze(.mnuHörenStartVerzögerung6Sekunden, StartVerzögerung = 6)
        End With
    End Sub

    Public Sub SpracheMenuHörenWiederholungen()
        With frmZither
            Beschriften(.mnuHörenWiederholungen)
            ' Only 0, 1, 2, 5 and 10 have an item; other counts leave every item unchecked.
            Setze(.mnuHörenWiederholungenKeine, Wiederholungen = 0)
            Setze(.mnuHörenWiederholungenEine, Wiederholungen = 1)
            Setze(.mnuHörenWiederholungenZwei, Wiederholungen = 2)
            Setze(.mnuHörenWiederholungenFünf, Wiederholungen = 5)
            Setze(.mnuHörenWiederholungenZehn, Wiederholungen = 10)
        End With
    End Sub

    Public Sub SpracheMenuHörenVorschläge()
        With frmZither
            Beschriften(.mnuHörenVorschläge)
            Setze(.mnuHörenVorschlägeZwei, Vorschläge = 2)
            Setze(.mnuHörenVorschlägeDrei, Vorschläge = 3)
            Setze(.mnuHörenVorschlägeVier, Vorschläge = 4)
        End With
    End Sub

    Public Sub SpracheMenuDruckvorschau()
        With frmZither
            Beschriften(.mnuDruckenDruckvorschau)
            ' Only 1 and 0 are matched; any other value leaves both unchecked.
            Setze(.mnuDruckenDruckvorschauEin, DruckVorschauEin = 1)
            Setze(.mnuDruckenDruckvorschauAus, DruckVorschauEin = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenNotennameAnzeige()
        With frmZither
            Beschriften(.mnuEinstellungenNotennameAnzeige)
            ' A Boolean setting, so exactly one of the two items is checked.
            Setze(.mnuEinstellungenNotannameAnzeigeEin, NotenNameAnzeigen)
            Setze(.mnuEinstellungenNotannameAnzeigeAus, Not NotenNameAnzeigen)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenAkkordAnzeige()
        With frmZither
            Beschriften(.mnuEinstellungenAkkordGeneratorAnzeige)
            ' Values 1 to 3 select a display, 0 turns it off; other values check nothing.
            Setze(.mnuEinstellungenAkkordGeneratorAnzeigeEin1, AkkordGeneratorAnzeige = 1)
            Setze(.mnuEinstellungenAkkordGeneratorAnzeigeEin2, AkkordGeneratorAnzeige = 2)
            Setze(.mnuEinstellungenAkkordGeneratorAnzeigeEin3, AkkordGeneratorAnzeige = 3)
            Setze(.mnuEinstellungenAkkordGeneratorAnzeigeAus, AkkordGeneratorAnzeige = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenFusszeile()
        With frmZither
            Beschriften(.mnuEinstellungenFussZeile)
            Setze(.mnuEinstellungenFussZeileMitPfad, FussZeilePfad = 1)
            Setze(.mnuEinstellungenFussZeileOhnePfad, FussZeilePfad = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenInstrument()
        ' This menu only gets its caption; there are no choice items to check.
        Beschriften(frmZither.mnuEinstellungenInstrument)
    End Sub

    Public Sub SpracheMenuEinstellungenZitherblattText()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattText)
            Setze(.mnuEinstellungenZitherblattTextMitRahmen, TextMitRahmenDefault = 1)
            Setze(.mnuEinstellungenZitherblattTextOhneRahmen, TextMitRahmenDefault = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenTaktNummerierung()
        With frmZither
            Beschriften(.mnuEinstellungenTaktnummerierung)
            ' 1 counts without the upbeat, 2 with it, 3 uses the XML measure numbers, 0 is off.
            Setze(.mnuEinstellungenTaktnummerierungEinOhneAuftakt, TaktNummerAnzeige = 1)
            Setze(.mnuEinstellungenTaktnummerierungEinMitAuftakt, TaktNummerAnzeige = 2)
            Setze(.mnuEinstellungenTaktnummerierungEinMitXMLTakt, TaktNummerAnzeige = 3)
            Setze(.mnuEinstellungenTaktnummerierungAus, TaktNummerAnzeige = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenLinienbreite()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattLinienbreite)
            ' Compared with a tolerance because Single widths are not exact; for example 0.305 is
            ' within 0.01 of 0.3 and checks the 0.3 mm item.
            Setze(.mnuEinstellungenZitherblattLinienbreite02mm, Math.Abs(ZitherLinienBreite - 0.2) < 0.01)
            Setze(.mnuEinstellungenZitherblattLinienbreite03mm, Math.Abs(ZitherLinienBreite - 0.3) < 0.01)
            Setze(.mnuEinstellungenZitherblattLinienbreite04mm, Math.Abs(ZitherLinienBreite - 0.4) < 0.01)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenWiederholLinien()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattWiederholLinie)
            ' Any nonzero value counts as on, so exactly one of the two items is checked.
            Setze(.mnuEinstellungenZitherblattWiederholLinieEin, ZitherWiederholLinieAktiv <> 0)
            Setze(.mnuEinstellungenZitherblattWiederholLinieAus, ZitherWiederholLinieAktiv = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenSchlussLinienArt()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattSchlusslinie)
            Setze(.mnuEinstellungenZitherblattSchlusslinieNormal, ZitherSchlussLinienArt = 0)
            Setze(.mnuEinstellungenZitherblattSchlusslinieGestrichelt, ZitherSchlussLinienArt <> 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenMarkierung()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattMarkierung)
            Setze(.mnuEinstellungenZitherblattMarkierungSchwach, ZitherMarkierungAktiv = 1)
            Setze(.mnuEinstellungenZitherblattMarkierungStark, ZitherMarkierungAktiv = 2)
            Setze(.mnuEinstellungenZitherblattMarkierungAus, ZitherMarkierungAktiv = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenSchrägerBlick()
        With frmZither
            Beschriften(.mnuEinstellungenSchrägerblickKorrektur)
            Setze(.mnuEinstellungenSchrägerblickEin, KorrekturSchrägerBlickAktiv = 1)
            Setze(.mnuEinstellungenSchrägerblickAus, KorrekturSchrägerBlickAktiv = 0)
            ' Built at run time with one decimal: a value of 12.34 gives "Prozent  (12.3)" in
            ' German; the decimal separator comes from the current culture.
            SetzeText(.mnuEinstellungenSchrägerblickProzent, UebersetzenWort("Prozent") & "  (" & Format(KorrekturSchrägerBlickProzent, "0.0") & ")")
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenTeilLinien()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattTeilLinie)
            ' Nonzero means on, as for the repeat lines.
            Setze(.mnuEinstellungenZitherblattTeilLinieEin, ZitherTeilLinieAktiv <> 0)
            Setze(.mnuEinstellungenZitherblattTeilLinieAus, ZitherTeilLinieAktiv = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenNotenblattKontrolle()
        With frmZither
            Beschriften(.mnuEinstellungenNotenblattKontrolle)
            Setze(.mnuEinstellungenNotenblattKontrolleEin, NotenBlattKontrolleAktiv)
            Setze(.mnuEinstellungenNotenblattKontrolleAus, Not NotenBlattKontrolleAktiv)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenPfeile()
        With frmZither
            Beschriften(.mnuEinstellungenZitherblattPfeile)
            Setze(.mnuEinstellungenZitherblattPfeileEin, PfeileEin <> 0)
            Setze(.mnuEinstellungenZitherblattPfeileAus, PfeileEin = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenTextMarkieren()
        With frmZither
            ' Only captions are set here; the on and off items get no check mark from this method.
            Beschriften(.mnuEinstellungenKursivFettMarkieren)
            Beschriften(.mnuEinstellungenKursivFettMarkierenEin)
            Beschriften(.mnuEinstellungenKursivFettMarkierenAus)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenDruckDatum()
        With frmZither
            Beschriften(.mnuEinstellungenDruckMitDatum)
            Setze(.mnuEinstellungenDruckMitDatumEin, DruckMitDatum = 1)
            Setze(.mnuEinstellungenDruckMitDatumAus, DruckMitDatum = 0)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenTeilBezeichnung()
        With frmZither
            Beschriften(.mnuEinstellungenTeilbezeichnung)
            ' The plain variants only get a check mark (SetzeHaken, no caption); the marked
            ' variants are also captioned. With Art and Markiert each 0 or 1, exactly one of the
            ' four is checked.
            SetzeHaken(.mnuEinstellungenTeilbezeichnung1234, TeilBezeichnungArt = 0 And TeilBezeichnungMarkiert = 0)
            SetzeHaken(.mnuEinstellungenTeilbezeichnungABCD, TeilBezeichnungArt = 1 And TeilBezeichnungMarkiert = 0)
            Setze(.mnuEinstellungenTeilbezeichnung1234Markiert, TeilBezeichnungArt = 0 And TeilBezeichnungMarkiert = 1)
            Setze(.mnuEinstellungenTeilbezeichnungABCDMarkiert, TeilBezeichnungArt = 1 And TeilBezeichnungMarkiert = 1)
        End With
    End Sub

    Public Sub SpracheMenuEinstellungenSaitenBezeichnung()
        With frmZither
            Beschriften(.mnuEinstellungenSaitenBezeichnung)
            Setze(.mnuEinstellungenSaitenBezeichnungEin, SaitenBezeichnungEin = 1)
            Setze(.mnuEinstellungenSaitenBezeichnungAus, SaitenBezeichnungEin = 0)
        End With
    End Sub

    ' Die Stimm-Einträge tragen die Namen der Stimmen (StimmeBezeichnung1/2).
    Public Sub SpracheMenuAnsicht()
        ' Both words are translated once and used for the four voice items below.
        Dim Original As String = UebersetzenWort("Original")
        Dim NotenGerecht As String = UebersetzenWort("Notengerecht")
        With frmZither
            Beschriften(.mnuAnsicht)
            ' Original is checked when both voices are shown.
            Setze(.mnuAnsichtOriginal, AnsichtErsteStimme And AnsichtZweiteStimme)
            ' These captions come from the voice names, so renaming a voice changes the menu the
            ' next time this method runs.
            SetzeText(.mnuAnsichtErsteStimmeOriginal, StimmeBezeichnung1 & " " & Original)
            SetzeText(.mnuAnsichtZweiteStimmeOriginal, StimmeBezeichnung2 & " " & Original)
            SetzeText(.mnuAnsichtErsteStimmeNotenGerecht, StimmeBezeichnung1 & " " & NotenGerecht)
            SetzeText(.mnuAnsichtZweiteStimmeNotenGerecht, StimmeBezeichnung2 & " " & NotenGerecht)
            ' A single-voice item is checked only when exactly that voice is shown; with both
            ' voices shown none of these four is checked.
            SetzeHaken(.mnuAnsichtErsteStimmeOriginal, AnsichtErsteStimme And Not AnsichtZweiteStimme And Not AnsichtNotenGerecht)
            SetzeHaken(.mnuAnsichtZweiteStimmeOriginal, AnsichtZweiteStimme And Not AnsichtErsteStimme And Not AnsichtNotenGerecht)
            SetzeHaken(.mnuAnsichtErsteStimmeNotenGerecht, AnsichtErsteStimme And Not AnsichtZweiteStimme And AnsichtNotenGerecht)
            SetzeHaken(.mnuAnsichtZweiteStimmeNotenGerecht, AnsichtZweiteStimme And Not AnsichtErsteStimme And AnsichtNotenGerecht)
            Beschriften(.mnuAnsichtStückInfo)
        End With
    End Sub

    ' "Einstellung von ..." zeigt den Namen der gelesenen persönlichen Einstellung.
    Public Sub SpracheMenuZitherblattEinstellung()
        With frmZither
            ' With personal settings active, the caption carries the person's name in parentheses;
            ' otherwise the remembered German caption is translated again.
            If PersoEinstellungenAktiv Then
                SetzeText(.mnuZitherBlattEinstellungVon, UebersetzenSatz("Einstellung von ") & "( " & EinstellungVonPersonName & " )")
            Else
                Beschriften(.mnuZitherBlattEinstellungVon)
            End If
            Beschriften(.mnuZitherBlattEinstellungVonLesen)
            Beschriften(.mnuZitherBlattEinstellungVonSpeichern)
            ' Original is checked whenever no personal settings are active.
            Setze(.mnuZitherBlattEinstellungVonOriginal, Not PersoEinstellungenAktiv)
        End With
    End Sub
#End Region

#Region "Formular"
    Private Sub frmZitherSprache_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any value other than F or E selects the German option.
        Select Case Sprache
            Case "F" : optFrançais.Checked = True
            Case "E" : optEnglish.Checked = True
            Case Else : optDeutsch.Checked = True
        End Select
        ' Only the Cancel button and the window title are translated here.
        butAbbrechen.Text = UebersetzenWort("Abbrechen")
        Me.Text = UebersetzenWort("Sprache")
    End Sub

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOK.Click
        If optFrançais.Checked Then
            ' Sprache is set before SprachUmschaltung below, because every translation reads it.
            Sprache = "F"
        ElseIf optEnglish.Checked Then
            Sprache = "E"
        Else
            Sprache = "D"
        End If
        SprachUmschaltung()
        ' The scanner is switched only when it is active; otherwise its texts stay as they are.
        If ScannerAktiv Then SprachUmschaltungZitherScanner()
        ' The sheet is redrawn from the top line so its drawn texts appear in the new language.
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
        ' Cleared only on OK; Cancel leaves NeuInstallation as it was.
        NeuInstallation = False
        Me.Close()
    End Sub

    Private Sub butAbbrechen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAbbrechen.Click
        ' Closes without changing Sprache or any text.
        Me.Close()
    End Sub
#End Region

End Class
