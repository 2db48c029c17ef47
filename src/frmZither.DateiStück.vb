' Handles the form's File and Piece menus: opening and appending zither files, importing MusicXML,
' loading an image, showing the scanner window, saving, and editing the title, composer, voice
' labels and note texts. The open and append handlers follow one pattern. If DatenGeändert is set
' they ask whether to save, then configure the shared CommonDialogDateiOpen, store the chosen path
' in a form field and call the matching reader (DateiLesen, XML_Wandler, DateiAnfügen). The edit
' handlers set DatenGeändert, which is the flag those handlers check before replacing the data.
Option Strict Off
Option Explicit On

Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Panel the notes sheet is drawn on; the save handler resets its cursor to the default.
    ''' </summary>
    Public WithEvents panNotenblatt As System.Windows.Forms.Panel
#Region "Menü Datei Öffnen"
	''' <summary>
	''' Opens a .zit file in place of the current data. On Yes the data is saved and the call ends
	''' without a file dialog. Cancel opens nothing. In every case the source group box is shown and
	''' the scanner window is closed at the end.
	''' </summary>
	Sub mnuDateiÖffnen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDateiÖffnen.Click
		
		Dim Antwort As Short
		
		If DatenGeändert = True Then ' Nachfrage, ob gespeichert wird hier !!!
			Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), MsgBoxStyle.YesNoCancel, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
			If Antwort = MsgBoxResult.Yes Then '6=JA 7=Nein
                ' A non-empty StatusSpeichernUnter makes a plain save refuse. The user is sent to
                ' "Save as" and the whole handler ends there, so the scanner window stays open and
                ' the group box is not shown.
                If StatusSpeichernUnter <> "" Then 'ist Speichern unter zuvor ausgeführt worden ???
                    MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
                    Exit Sub
                End If
                DateiSpeichern()
            ElseIf Antwort = MsgBoxResult.No Then
                ' The flag is cleared before the dialog opens, so it stays cleared even if the
                ' dialog is then cancelled.
                DatenGeändert = False
				CommonDialogDateiOpen.InitialDirectory = Pfad
                CommonDialogDateiOpen.FileName = ""
                ' The dialog object is shared with the XML and image handlers, so the index is
                ' reset here; index 1 selects the *.zit entry.
                CommonDialogDateiOpen.FilterIndex = 1
                ' Only "D", "F" and "E" set a filter. For any other language value the dialog
                ' keeps whichever filter was set last, possibly the image or MusicXML filter.
                If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
				If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
                If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
                If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                    PfadUndDateiName = CommonDialogDateiOpen.FileName
                    AkkordGeneratorAnzeige = 0
                    ' Display mode 3 of the bar numbers is turned back to 1 before a new file is
                    ' read; modes other than 3 are kept.
                    If TaktNummerAnzeige = 3 Then TaktNummerAnzeige = 1
                    DateiLesen()
					' Set after DateiLesen, so the file just read is not treated as prepared
					' MusicXML data.
					XML_DatenBereit = False
                End If
            End If
        Else
            ' Same steps as the "No" branch, but the changed-flag is already false here.
            CommonDialogDateiOpen.InitialDirectory = Pfad
            CommonDialogDateiOpen.FileName = ""
            CommonDialogDateiOpen.FilterIndex = 1
            If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
			If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
            If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
            If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                PfadUndDateiName = CommonDialogDateiOpen.FileName
                AkkordGeneratorAnzeige = 0
                If TaktNummerAnzeige = 3 Then TaktNummerAnzeige = 1
                DateiLesen()
				XML_DatenBereit = False
            End If
        End If
		
		gbxQuelle.Visible = True
		
		' Runs even when the save question or the file dialog was cancelled.
		ZitherScanner.Close()
		
	End Sub
#End Region
	
#Region "Datei Öffnen XML"
	''' <summary>
	''' Imports a MusicXML file through XML_Wandler, with the same save question as the .zit open.
	''' It starts in XML_Pfad and stores the choice in XML_PfadUndDateiname rather than in the .zit
	''' path fields.
	''' </summary>
	Private Sub mnuDateiÖffnenXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnenXML.Click
		
		Dim Antwort As Short
		
		If DatenGeändert = True Then ' Nachfrage, ob gespeichert wird hier !!!
			Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), MsgBoxStyle.YesNoCancel, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
			If Antwort = MsgBoxResult.Yes Then '6=JA 7=Nein
                If StatusSpeichernUnter <> "" Then 'ist Speichern unter zuvor ausgeführt worden ???
                    MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
                    Exit Sub
                End If
                DateiSpeichern()
            ElseIf Antwort = MsgBoxResult.No Then
                DatenGeändert = False
				CommonDialogDateiOpen.InitialDirectory = XML_Pfad
				' FilterIndex is not set here, so the dialog keeps the index from its last use.
				' The MusicXML filter has two entries, so index 1 or 2 selects an existing one.
				CommonDialogDateiOpen.FileName = ""
				' One filter entry covers both the .xml and .musicxml extensions through the
				' semicolon-separated pattern.
				If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Musik-Dateien (*.xml;*.musicxml)|*.xml;*.musicxml|Alle Dateien (*.*)|*.*"
				If Sprache = "F" Then CommonDialogDateiOpen.Filter = "Fichiers musicaux (*.xml;*.musicxml)|*.xml;*.musicxml|tous les fichier (*.*)|*.*"
				If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Music files (*.xml;*.musicxml)|*.xml;*.musicxml|All files (*.*)|*.*"
				If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
					XML_PfadUndDateiname = CommonDialogDateiOpen.FileName
					XML_Wandler() 'Vorbereitungs-Sub
				End If
			End If
		Else
			CommonDialogDateiOpen.InitialDirectory = XML_Pfad
			CommonDialogDateiOpen.FileName = ""
			If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Musik-Dateien (*.xml;*.musicxml)|*.xml;*.musicxml|Alle Dateien (*.*)|*.*"
			If Sprache = "F" Then CommonDialogDateiOpen.Filter = "Fichiers musicaux (*.xml;*.musicxml)|*.xml;*.musicxml|tous les fichier (*.*)|*.*"
			If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Music files (*.xml;*.musicxml)|*.xml;*.musicxml|All files (*.*)|*.*"
			If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
				XML_PfadUndDateiname = CommonDialogDateiOpen.FileName
				XML_Wandler() 'Vorbereitungs-Sub
			End If
		End If
		
		gbxQuelle.Visible = True
		' Hides the progress bar once the import handler is done, and also when nothing was
		' imported.
		ProgressBar1.Visible = False
		
		ZitherScanner.Close()
		
	End Sub
#End Region

#Region "Menü Datei Öffnen Bild"
	''' <summary>
	''' Loads a JPEG image into BildFeld without asking about unsaved data. Image positions marked
	''' as deleted are moved to the outside position first, and the resolution is checked after
	''' BildLesen.
	''' </summary>
	Private Sub mnuDateiÖffnenBild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnenBild.Click
		' Menu Datei öffnen

		CommonDialogDateiOpen.InitialDirectory = Pfad
		CommonDialogDateiOpen.FileName = ""
		CommonDialogDateiOpen.FilterIndex = 1
		If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Bild-Dateien (*.jpg, *.jpeg)|*.jpg;*.jpeg|Alle Dateien (*.*)|*.*"
		If Sprache = "F" Then CommonDialogDateiOpen.Filter = "Fichiers image (*.jpg, *.jpeg)|*.jpg;*.jpeg|tous les fichier (*.*)|*.*"
		If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Image files (*.jpg, *.jpeg)|*.jpg;*.jpeg|All files (*.*)|*.*"
		If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
			' Datei laden
			BildPfadUndDateiname = CommonDialogDateiOpen.FileName
			' Bildposition 'gelöscht' wird auf 'ausserhalb' gesetzt
			If BildVorhanden = True Then
				' Each of the two image slots is checked on its own; only the slot whose X
				' position equals the deleted marker gets both X and Y reset to the outside
				' marker.
				If BildXpos1 = BildPosGelöscht Then
					BildXpos1 = BildPosAusserhalb
					BildYpos1 = BildPosAusserhalb
				End If
				If BildXpos2 = BildPosGelöscht Then
					BildXpos2 = BildPosAusserhalb
					BildYpos2 = BildPosAusserhalb
				End If
			End If
			' Bild-Datei lesen
			Try
				' The path is stored before the read, so after a failed read BildPfadUndDateiname
				' still holds the unreadable file.
				' Über die Bytes gelesen: GDI+ (libgdiplus) öffnet einen Pfad mit "\" nicht selbst
				BildFeld = New System.Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(BildPfadUndDateiname)))
				' Runs before the resolution check, so BildAuflösung holds the value for the newly
				' loaded image.
				BildLesen()
				If BildAuflösung > 0 Then 'nicht leer --> hat auch einen Wert
					' Allowed range is 80 to 110 dpi inclusive. For example 96 passes silently,
					' while 300 or 72 shows the hint. A value of 0 or less skips the check.
					If BildAuflösung < 80 Or BildAuflösung > 110 Then
						MsgBox(BildAuflösung & frmZitherSprache.UebersetzenSatz(" dpi (Punkte/Zoll) verändern die Bildgrösse beim Drucken!") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> die Auflösung auf 96 dpi ändern (www.img2go.com)"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zitherblatt-Meldung"))
						' BildFeld and the values from BildLesen are already set when this message
						' appears, so the image stays loaded.
						Exit Sub
					End If
				End If
			Catch ex As Exception
				' Any exception from reading the bytes, building the bitmap, BildLesen or the
				' message itself ends up here.
				MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
				Exit Sub
			End Try

		End If

	End Sub
#End Region

#Region "Menü Datei Öffnen Scanner"
	Private Sub mnuDateiÖffnenScanner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnenScanner.Click
		' ScannerAktiv chooses between opening the scanner window and only bringing the open one
		' to the front.
		If ScannerAktiv = False Then
			ZitherScanner.Show()
		Else
			ZitherScanner.Activate()
		End If
	End Sub
#End Region

#Region "Datei Anfügen"
	''' <summary>
	''' Appends another .zit file to the current data through DateiAnfügen. Unlike opening, the "No"
	''' answer leaves DatenGeändert set, and the scanner window is not closed.
	''' </summary>
	Private Sub mnuDateiAnfügen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDateiAnfügen.Click
		
		Dim Antwort As Short
		
		If DatenGeändert = True Then ' Abfrage, ob gespeichert werden soll !!!
			Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), MsgBoxStyle.YesNoCancel, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
			If Antwort = MsgBoxResult.Yes Then '6=JA 7=Nein
                If StatusSpeichernUnter <> "" Then 'ist Speichern unter zuvor ausgeführt worden ???
                    MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
                    Exit Sub
                End If
                DateiSpeichern()
            ElseIf Antwort = MsgBoxResult.No Then
                CommonDialogDateiOpen.InitialDirectory = Pfad
                CommonDialogDateiOpen.FileName = ""
                CommonDialogDateiOpen.FilterIndex = 1
                If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
				If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
                If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
                If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The appended file's path goes into its own field, so PfadUndDateiName keeps
                    ' naming the current file.
                    PfadUndAnfügeDateiName = CommonDialogDateiOpen.FileName
                    DateiAnfügen()
                End If
            End If
        Else
            CommonDialogDateiOpen.InitialDirectory = Pfad
            CommonDialogDateiOpen.FileName = ""
            CommonDialogDateiOpen.FilterIndex = 1
            If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
			If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
            If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
            If CommonDialogDateiOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                PfadUndAnfügeDateiName = CommonDialogDateiOpen.FileName
                DateiAnfügen()
            End If
        End If
		
		gbxQuelle.Visible = True
	End Sub
#End Region

#Region "Menü Datei Speichern"
	''' <summary>
	''' Saves from the menu. The mouse state and cursor are reset first so that a half-finished edit
	''' mode does not remain active during and after the save.
	''' </summary>
	Sub mnuDateiSpeichern_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDateiSpeichern.Click
		
		' Programmzustand wieder auf "Ruhe" setzen
		MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
		' Zither Stimme auf zurück stellen
		If TiefHoch1Aktiv = True Then ZitherBeideStimmen = "tiefhoch1"
		' If both flags are set, "tiefhoch2" wins because it is assigned last. If neither is set,
		' ZitherBeideStimmen keeps its value.
		If TiefHoch2Aktiv = True Then ZitherBeideStimmen = "tiefhoch2"
		' Datei speichern
		DateiSpeichern()
		' NotenBlattRetten runs after DateiSpeichern, whatever the outcome of the save.
		NotenBlattRetten()
		
	End Sub
#End Region
#Region "Menü Stück"
	''' <summary>
	''' Asks for a new title, prefilled with the current one, and shows it in lblTitel.
	''' </summary>
	Private Sub mnuStückTitel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückTitel.Click
		Dim n1 As Short
		Dim Anweisung As String
		Dim Titel As String
		Dim Eingabe As String

		Anweisung = frmZitherSprache.UebersetzenSatz("Titel eingeben !")
		Titel = frmZitherSprache.UebersetzenWort("Stückname")
		Eingabe = InputBox(Anweisung, Titel, StückName, Me.Left + 100, Me.Top + 100)
		' Ein leerer Titel (auch Abbrechen) lässt den Titel wie er ist
		If Eingabe = "" Then Exit Sub
		' Any double quote (Chr 34) rejects the whole entry and keeps the old title. For example,
		' Ave "Maria" is refused.
		n1 = Eingabe.IndexOf(Chr(34))
		If n1 >= 0 Then
			Anweisung = frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !")
			Titel = frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !")
			MsgBox(Anweisung, MsgBoxStyle.Exclamation, Titel)
			Exit Sub
		End If
		StückName = Eingabe
		lblTitel.Text = StückName
		DatenGeändert = True
	End Sub

	''' <summary>
	''' Same input and checks as the title handler, applied to Komponist and lblKomponist.
	''' </summary>
	Private Sub mnuStückKomponist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückKomponist.Click
		Dim n1 As Short
		Dim Anweisung As String
		Dim Titel As String
		Dim Eingabe As String

		Anweisung = frmZitherSprache.UebersetzenSatz("Komponist eingeben !")
		Titel = frmZitherSprache.UebersetzenWort("Komponist")
		' Concatenating with "" turns a Nothing result into an empty string before the comparison.
		Eingabe = "" & InputBox(Anweisung, Titel, Komponist, Me.Left + 100, Me.Top + 100)
		' Leere Eingabe (auch Abbrechen) lässt den Komponisten wie er ist
		If Eingabe = "" Then Exit Sub
		n1 = Eingabe.IndexOf(Chr(34))
		If n1 >= 0 Then
			Anweisung = frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !")
			Titel = frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !")
			MsgBox(Anweisung, MsgBoxStyle.Exclamation, Titel)
			Exit Sub
		End If
		Komponist = Eingabe
		lblKomponist.Text = Komponist
		DatenGeändert = True
	End Sub

	''' <summary>
	''' Changes the label of voice 1. An empty result from the helper means nothing changed, so
	''' neither the flag nor the sheet is touched. Otherwise the sheet is redrawn from the current
	''' top line.
	''' </summary>
	Private Sub mnuStückStimmeBezeichnungStimme1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückStimmeBezeichnungStimme1.Click
		Dim Eingabe As String

		Eingabe = StimmeBezeichnungEingeben(StimmeBezeichnung1)
		If Eingabe = "" Then Exit Sub
		StimmeBezeichnung1 = Eingabe
		DatenGeändert = True
		NotenblattZeichnen(ObersteZeile)
	End Sub

	''' <summary>
	''' Same as the voice 1 handler, for StimmeBezeichnung2.
	''' </summary>
	Private Sub mnuStückStimmeBezeichnungStimme2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückStimmeBezeichnungStimme2.Click
		Dim Eingabe As String

		Eingabe = StimmeBezeichnungEingeben(StimmeBezeichnung2)
		If Eingabe = "" Then Exit Sub
		StimmeBezeichnung2 = Eingabe
		DatenGeändert = True
		NotenblattZeichnen(ObersteZeile)
	End Sub

	' Gibt die neue Bezeichnung zurück, oder "" wenn nichts geändert wird
	Private Function StimmeBezeichnungEingeben(ByVal Bezeichnung As String) As String
		Dim n1 As Short
		Dim Anweisung As String
		Dim Titel As String
		Dim Eingabe As String

		Anweisung = frmZitherSprache.UebersetzenSatz("Stimme-Bezeichnung eingeben !")
		Titel = frmZitherSprache.UebersetzenWort("Stimme-Bezeichnung")
		Eingabe = "" & InputBox(Anweisung, Titel, Bezeichnung, Me.Left + 100, Me.Top + 100)
		If Eingabe = "" Then Return ""
		n1 = Eingabe.IndexOf(Chr(34))
		If n1 >= 0 Then
			Anweisung = frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !")
			Titel = frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !")
			MsgBox(Anweisung, MsgBoxStyle.Exclamation, Titel)
			Return ""
		End If
		Return Eingabe
	End Function
#End Region

#Region "Menü Einstellungen Notenblatt-Text"
	''' <summary>
	''' Opens the text box for editing the personal note texts. If reading them from the file fails,
	''' the box starts with the piece's current texts instead. Only this path enables the menu item
	''' that saves the texts to file.
	''' </summary>
	Private Sub mnuEinstellungenNotenTextBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextBearbeiten.Click
		' Meine Texte aus Pfad lesen. Ohne Datei beginnt man mit den aktuellen Texten.
		Try
			NotenTexteLesen()
		Catch ex As Exception
			' FileClose without arguments closes every file opened with the VB file functions, so
			' a read that fails partway leaves no file number open.
			FileClose()
			TextBox_NotenText.Text = NotenText_Text
		End Try
		' Sets the font, hides ListBox2 and brings the text box forward with focus, so the box is
		' not covered by the list.
		NotenTextSchriftSetzen()
		ListBox2.Visible = False
		TextBox_NotenText.Visible = True
		TextBox_NotenText.BringToFront()
		TextBox_NotenText.Focus()
		mnuEinstellungenNotenTextSpeichern.Enabled = True
	End Sub

	''' <summary>
	''' Edits the piece's own texts in the same box. Saving to the personal text file is disabled
	''' here, so these texts only reach storage with the piece.
	''' </summary>
	Private Sub mnuEinstellungenStückTextBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenStückTextBearbeiten.Click
		TextBox_NotenText.Text = NotenText_Text
		NotenTextSchriftSetzen()
		ListBox2.Visible = False
		TextBox_NotenText.Visible = True
		TextBox_NotenText.BringToFront()
		TextBox_NotenText.Focus()
		mnuEinstellungenNotenTextSpeichern.Enabled = False
	End Sub

	Private Sub mnuEinstellungenNotenTextSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextSpeichern.Click
		' The box contents are taken over first, so the text written to file matches what is on
		' screen.
		NotenTextÜbernehmen()
		Try
			NotenTexteSpeichern()
		Catch ex As Exception
			' FileClose releases a file left open by the failed write before the error is shown.
			FileClose()
			MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
		End Try
	End Sub

	Private Sub mnuEinstellungenNotenTextSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextSchliessen.Click
		' Takes over the text only while the box is visible, so closing twice does not run a
		' second comparison or rebuild the list again.
		If TextBox_NotenText.Visible = True Then NotenTextÜbernehmen()
		TextBox_NotenText.Visible = False
		mnuEinstellungenNotenTextSpeichern.Enabled = False
	End Sub

	' Text der TextBox als Notentexte übernehmen: Zeilen mit CrLf, auch die letzte Zeile
	Private Sub NotenTextÜbernehmen()
		Dim NeuerText As String

		' Line endings are first folded to LF and then expanded to CRLF, so bare LFs become CRLF
		' and existing CRLFs are not doubled. For example, "a LF b CRLF c" becomes "a CRLF b CRLF
		' c". A bare CR is left as it is.
		NeuerText = TextBox_NotenText.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
		' Ends the last line with CRLF too, so "a CRLF b" becomes "a CRLF b CRLF". An empty box
		' stays "" with no line break added.
		If NeuerText <> "" And Not NeuerText.EndsWith(vbCrLf) Then NeuerText = NeuerText & vbCrLf
		' The comparison uses the normalized text, so a box that only differs in line endings or
		' the final CRLF does not mark the data as changed.
		If NeuerText <> NotenText_Text Then
			NotenText_Text = NeuerText
			DatenGeändert = True
		End If
		' The list is cleared before NotenTextListBoxFüllen runs, so its items are rebuilt from
		' scratch.
		ListBox2.Items.Clear()
		NotenTextListBoxFüllen()
	End Sub
#End Region
End Class
