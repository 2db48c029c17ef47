' Event handlers for the zither-sheet menu of the main form and for a few note-sheet controls. The
' largest one builds a two-voice "tiefhoch2" sheet: it transposes voice 2 and draws a low half and
' a high half in several ZitherBlattZeichnen passes. If a different reference string gets chosen
' along the way, it repeats those passes. Other handlers switch to the raster view, read and write
' a personal settings text file, open the control and decoder forms, redraw when the note source
' option changes, and delete a note image on double-click. All of them communicate only through
' shared form-level state (flags, pointers into the sheet data, Abbruch), so the order in which
' fields are set before each call matters.
Option Strict Off
Option Explicit On

Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form

	Private Sub mnuZitherBlattStimme2TiefHoch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattStimme2TiefHoch.Click
		
		Dim saiteSave As Integer
		
		' Turns off text and separator-line editing and resets the mouse. It also locks the key,
		' time and piece menus while the two-voice low/high mode is active.
		TextBearbeitenAktiv = False
		TrennLinieBearbeitenAktiv = False
		TiefHoch2Aktiv = True
		MausStatus = "Ruhe"
		panNotenblatt.Cursor = Cursors.Default
		mnuTonart.Enabled = False
		mnuTaktart.Enabled = False
		mnuStück.Enabled = False
		
		TiefHochBildSichtbar = True
		ReferenzSaiteWahl = ReferenzSaiteWahlTiefHochDoppel
		' Keeps the reference string this run started with, so the check further down can tell
		' whether the drawing passes switched to another one.
		saiteSave = ReferenzSaiteWahl
		'nur Akkorde von 3tem Ton; am kleineste Akkord 3er-Moll; 2 tiefer Ton oder 2 Höher mit 2ter Stimme
		
		ZitherBlattDurchgang56Aktiv = False
		
		InstrumentNummerSave = InstrumentNummer
		
		' The single-sheet note spacing and height are copied into both per-voice values only when
		' the file was not stored with both voices, a two-voice mode is already set, and nothing
		' has been edited yet.
		If ZitherBeideStimmenDatei = "nein" And ZitherBeideStimmen <> "nein" Then
			If DatenGeändert = False Then
				ZBNotenAbstand1 = ZitherBlattNotenabstand
				ZBNotenAbstand2 = ZitherBlattNotenabstand
				ZBNotenHöhe1 = ZitherBlattNotenHöhe
				ZBNotenHöhe2 = ZitherBlattNotenHöhe
			End If
		End If
		
		' Transponieren reads TonartNeu(1), TransponierenHöher, TransponierenStimme and the
		' tief-hoch flag. That is why all of them are set right before the call.
		ZitherBeideStimmen = "tiefhoch2"
		TonartNeu(1) = Tonart(1)
		TransponierenHöher = True
		TransponierenStimme = 2
		TransponierenStimmeTiefHochAktiv = True
		Call Transponieren()
		
		' When the chords cannot be transposed, nothing is redrawn as a zither sheet. The note
		' sheet is moved back to row 1, redrawing it directly if the scrollbar already sits at 1,
		' and the faulty row is shown.
		If TransponierenMisslungen Then
			'Akkorde nicht transponierbar, alles beim Alten lassen und Fehlerzeile anzeigen
			
			If Not VScrollBar1.Value = 1 Then
				VScrollBar1.Value = 1
			Else
				ObersteZeile = 1
				NotenblattZeichnen(ObersteZeile)
			End If
			
			FehlerzeileObenZeigen()
		Else
			' First (low) half: passes 1 and 2 with TiefHochDurchgang = 1, both starting at data
			' index 1.
			ZitherStimme = 2
			TextStimme = 2
			ReferenzSaiteBerechnet = 0
			ZitherBlattDurchgang = 1
			TiefHochDurchgang = 1
			pBlattDatenMin = 1
			ZitherBlattZeichnen()
			
			If Abbruch Then
				Exit Sub
			End If
			
			' The end of pass 1 becomes the boundary between the low and the high half of the
			' sheet data.
			pBlattDatenMitte = pBlattDatenMax
			ZitherBlattDurchgang = 2
			pBlattDatenMin = 1
			ZitherBlattZeichnen()
			
			If Abbruch Then
				Exit Sub
			End If
			
			Call NotenBlattErstellen()
			
			ZitherStimme = 2
			TextStimme = 2
			ReferenzSaiteBerechnet = 0
			ZitherBlattDurchgang = 1
			TiefHochDurchgang = 2
			' The high half starts two slots after the boundary. For example, if the low half
			' ended at 120, it starts at 122.
			pBlattDatenMin = pBlattDatenMitte + 2
			ZitherBlattZeichnen()
			' The end of the high half is taken right after its first pass.
			pBlattDatenEnde = pBlattDatenMax
			
			If Abbruch Then
				Exit Sub
			End If
			
			ZitherBlattDurchgang = 2
			ZitherBlattZeichnen()
			
			If Not saiteSave = ReferenzSaiteWahl Then
				'wenn andere ReferenzSaiteWahl für akzeptablen Akkord gefunden wurde, so wiederhole dies für die übrigen Akkorde
				Call NotenBlattErstellen()
				' The repeat sets the 5/6 pass flag. It caps pBlattDatenMax at the boundary so the
				' low-half redraw stops there, and it transposes again before the high half.
				ZitherBlattDurchgang56Aktiv = True
				
				ZitherStimme = 2
				TextStimme = 2
				ReferenzSaiteBerechnet = 0
				ZitherBlattDurchgang = 1
				TiefHochDurchgang = 1
				pBlattDatenMin = 1
				pBlattDatenMax = pBlattDatenMitte
				ZitherBlattZeichnen()
				
				If Abbruch Then
					Exit Sub
				End If
				
				
				ZitherBlattDurchgang = 2
				pBlattDatenMin = 1
				ZitherBlattZeichnen()
				
				TonartNeu(1) = Tonart(1)
				TransponierenHöher = True
				TransponierenStimme = 2
				TransponierenStimmeTiefHochAktiv = True
				Call Transponieren()
				ZitherStimme = 2
				TextStimme = 2
				ReferenzSaiteBerechnet = 0
				ZitherBlattDurchgang = 1
				TiefHochDurchgang = 2
				pBlattDatenMin = pBlattDatenMitte + 2
				ZitherBlattZeichnen()
				pBlattDatenEnde = pBlattDatenMax
				
				If Abbruch Then
					Exit Sub
				End If
				
				
				ZitherBlattDurchgang = 2
				ZitherBlattZeichnen()
				
				ZitherBlattDurchgang56Aktiv = False
			End If
			
			' The title bar shows the voice 2 label, key, time, chord-switch text and both
			' instrument name lines.
			lblTitelStimme.Text = StimmeBezeichnung2 & "  *  " & TonartText & "  *  " & TaktartText & "  *  " & AkkordeUmschaltText & "  *  " & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
			
			
			
			'-------Änderungen für eine Stimme Anfang -  Graphik anzeigen ---
			
			If Not Abbruch Then
				ZitherBlattAktiv = True
				
				ZitherGrafikZeichnen(True)
				
				
				Call TextFelderAusserhalb()
			End If
			
			'-------Änderungen für eine Stimme Anfang Ende----
			
			Call NotenBlattErstellen()
			
			StatusStückBearbeiten = False
			
			TransponierenStimmeTiefHochAktiv = False
			
			' The finally used reference string is kept, and the next run of this handler starts
			' from it.
			ReferenzSaiteWahlTiefHochDoppel = ReferenzSaiteWahl
			
			' The sheet counts as changed only when the current voice mode differs from the one
			' stored in the file. In that case "tiefhoch2" is preset for Save As.
			If Not ZitherBeideStimmen = ZitherBeideStimmenDatei Then
				'Dann Daten geändert
				DatenGeändert = True
				StatusSpeichernUnter = "tiefhoch2"
			Else
				StatusSpeichernUnter = ""
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' Only the raster flag is set; the zither and note sheet flags are cleared. Setup then runs in
	''' this order: constants, settings, crop sizes, computation, drawing.
	''' </summary>
	Private Sub mnuZitherBlattRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattRaster.Click
		'Noten-Notenblatt welches mit blossem Auge sichtbar ist
		
		RasterBlattAktiv = True
		ZitherBlattAktiv = False
		NotenBlattAktiv = False
		
		ReferenzSaite = 1
		
		Call KonstantenZitherBlatt()
		
		Call ZitherBlattEinstellungenSetzen()
		
		Call AbschneidMasseBerechnen()
		
		Call RasterBlattRechnen()
		
		Call RasterBlattZeichnen()
		
	End Sub
	
	
	''' <summary>
	''' Reads the settings in the same order EinstellungVonSpeichern writes them. Input reads
	''' comma-separated fields regardless of how they are spread over lines, so the writer's line
	''' grouping does not matter.
	''' </summary>
	Private Sub EinstellungVonLesen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonLesen.Click
		Dim Datei As Integer
		Dim iVersionLesen As Integer
		Dim Dateiname As String
		'Lesen der Breiten der Zitherlinie, die gestrichelt ausfliessen
		'Lesen der Ganztaktlinie als durchgehend oder gestrichelt ausfliessen
		CommonDialogDateiOpen.InitialDirectory = Pfad
		CommonDialogDateiOpen.FileName = ""
		'legt fest welche Erweiterungstypen erscheinen
		
		If Sprache = "D" Then
			CommonDialogDateiOpen.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
		End If
		
		If Sprache = "F" Then
			CommonDialogDateiOpen.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
		End If
		
		If Sprache = "E" Then
			CommonDialogDateiOpen.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
		End If
		
		If CommonDialogDateiOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			Dateiname = CommonDialogDateiOpen.FileName
			Try
				Datei = FreeFile()
				FileOpen(Datei, Dateiname, OpenMode.Input)
				Input(Datei, FussZeilePfad)
				Input(Datei, ZitherLinienBreite)
				Input(Datei, ZitherSchlussLinienArt)
				Input(Datei, ZitherMarkierungAktiv)
				Input(Datei, ZitherWiederholLinieAktiv)
				Input(Datei, ZitherTeilLinieAktiv)
				Input(Datei, PfeileEin)
				Input(Datei, AkkordGrösserKorr)
				' The version number is read twice, matching the two version writes of the save
				' handler.
				Input(Datei, iVersionLesen)
				
				Input(Datei, iVersionLesen)
				FileClose()
				
				EinstellungsDateinameTrennen(Dateiname)
				
				PersoEinstellungenAktiv = True
				
				MsgBox(frmZitherSprache.UebersetzenSatz("Einstellung von ") & "( " & EinstellungVonPersonName & " )" & frmZitherSprache.UebersetzenWort(" eingelesen"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Persönliche Einstellung"))
				
			Catch ex As Exception
				' The message ends with a line break.
				FileClose(Datei)
				MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !") & vbCrLf, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !")) 'Text muss übersetzt werden
				
			End Try
		End If
	End Sub
	
	''' <summary>
	''' Writes the personal settings file read by EinstellungVonLesen. If Sprache is none of D, F or
	''' E, the suggested name stays empty and no filter is set.
	''' </summary>
	Private Sub EinstellungVonSpeichern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonSpeichern.Click
		
		Dim Datei As Integer
		Dim Dateiname As String
		Dim DateinameInit As String
		Dim iVersionSchreiben As Integer
		
		iVersionSchreiben = 0
		DateinameInit = ""
		
		'legt den Filenamen des zu schliessenden Files fest
		
		If Sprache = "D" Then
			DateinameInit = "Einstellung_von_Name.txt"
		End If
		
		If Sprache = "F" Then
			DateinameInit = "Paramètres_de_nom.txt"
		End If
		
		If Sprache = "E" Then
			DateinameInit = "Setting_from_name.txt"
		End If
		
		
		CommonDialogDateiSave.FileName = DateinameInit
		
		CommonDialogDateiSave.InitialDirectory = Pfad
		'legt die möglichen Filetypen fest
		If Sprache = "D" Then
			
			CommonDialogDateiSave.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
		End If
		
		If Sprache = "F" Then
			CommonDialogDateiSave.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
		End If
		
		If Sprache = "E" Then
			CommonDialogDateiSave.Filter = "Text-Files (*.txt)|*.txt|All files (*.*)|*.*"
		End If
		
		
		' verhindern das ein existierendes File schon existiert
		CommonDialogDateiSave.OverwritePrompt = True
		If CommonDialogDateiSave.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			Dateiname = CommonDialogDateiSave.FileName
			Try
				Datei = FreeFile()
				FileOpen(Datei, Dateiname, OpenMode.Output)
			
				WriteLine(Datei, FussZeilePfad)
				WriteLine(Datei, ZitherLinienBreite, ZitherSchlussLinienArt)
				WriteLine(Datei, ZitherMarkierungAktiv, ZitherWiederholLinieAktiv, ZitherTeilLinieAktiv)
				WriteLine(Datei, PfeileEin)
				' Only the difference from the file's chord size is stored; for example, a current
				' size of 12 and a file size of 10 store 2.
				AkkordGrösserKorr = AkkordGrösser - AkkordGrösserDatei
				WriteLine(Datei, AkkordGrösserKorr)
				WriteLine(Datei, iVersionSchreiben)
			
				WriteLine(Datei, iVersionSchreiben)
			
				FileClose()
			
				EinstellungsDateinameTrennen(Dateiname)
			
				PersoEinstellungenAktiv = True
			
				MsgBox(frmZitherSprache.UebersetzenSatz("Einstellung von ") & "( " & EinstellungVonPersonName & " )" & frmZitherSprache.UebersetzenWort(" gespeichert"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Persönliche Einstellung"))
				
			Catch ex As Exception
				FileClose(Datei)
				MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
				
			End Try
			
		End If
	End Sub
	
	Private Sub mnuZitherBlattEinstellungVonOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonOriginal.Click
		'persönliche Einstellung auf originale Standarteinstellung zurücksetzen
		Call EinstellungenVonOriginal()
		MsgBox(frmZitherSprache.UebersetzenSatz("Einstellung zurück gesetzt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Persönliche Einstellung"))
	End Sub
	
	
	''' <summary>
	''' The control form is only available once TransponierenErlaubt is set. If it is already open,
	''' it is closed and shown again so it appears freshly.
	''' </summary>
	Private Sub mnuZitherBlattKontrolle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattKontrolle.Click
		
		If TransponierenErlaubt Then
			If KontrollFormularOffen Then
				frmZitherKontrolle.Close()
				frmZitherKontrolle.Show()
			Else
				frmZitherKontrolle.Show()
			End If
		Else
			MsgBox(frmZitherSprache.UebersetzenSatz("Zitherblatt-Kontrolle erst erlaubt nach (Datei öffnen) oder (Datei speichern) !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zitherblatt-Kontrolle"))
		End If
		
	End Sub
	
	
	Private Sub mnuZitherBlattDekodieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattDekodieren.Click
		' The first click starts decoding; while the decoder is active, further clicks only bring
		' its window to the front.
		If DekoderAktiv = False Then
			frmZitherblattDekoder.ZitherblattDekodierung()
		Else
			frmZitherblattDekoder.Activate()
		End If
	End Sub
	
	
	Private Sub optNotenQuelle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNotenQuelle.CheckedChanged
		
		If NotenBlattAktiv Then
			
			' CheckedChanged fires for the option being unchecked as well, so the sheet is redrawn
			' only for the one that became checked.
			If eventSender.Checked Then
				Call NotenblattZeichnen(ObersteZeile)
			End If
			
		End If
		
	End Sub
	
	
	Private Sub optZeichenQuelle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optZeichenQuelle.CheckedChanged
		
		If NotenBlattAktiv Then
			
			If eventSender.Checked Then
				' Choosing the drawn-symbol source also drops the corrected chord source before
				' redrawing.
				AkkordQuelleKorrigiert = False
				Call NotenblattZeichnen(ObersteZeile)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Deletes the currently found note image when the double-click lands within 10 units of it in
	''' both x and y.
	''' </summary>
	Private Sub panNotenblatt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panNotenblatt.MouseDoubleClick
		
		Dim NotenFeldAufZeiger_x As Integer
		Dim NotenFeldAufZeiger_y As Integer
		Dim z As Integer
		Dim RasterZeile As Integer
		Dim FangAbstand As Integer
		Dim AbstandMin As Integer
		
		FangAbstand = 10
		' Converts the mouse position to sheet units, with the Integer assignment rounding. For
		' example, e.X = 300 with VGFaktor 2 and a left margin of 20 gives x = 130.
		NotenFeldAufZeiger_x = e.X / VGFaktor - NotenBlattLinkerRand
		NotenFeldAufZeiger_y = e.Y / VGFaktor
		
		AbstandMin = 1000
		
		If pBildGefunden > 0 Then
			
			' Only the three rows starting at ObersteZeile are searched for the one whose Y lies
			' closest to the pointer.
			For z = ObersteZeile To ObersteZeile + 2
				If System.Math.Abs(ZeileY(z) - NotenFeldAufZeiger_y) < AbstandMin Then
					AbstandMin = System.Math.Abs(ZeileY(z) - NotenFeldAufZeiger_y)
					RasterZeile = z
				End If
			Next z
			
			If System.Math.Abs(NotenFeldAufZeiger_x - NotenBild(pBildGefunden, 2)) < FangAbstand Then
				' The image's stored Y is an offset from its row, so the row's Y is added before
				' comparing with the pointer.
				If System.Math.Abs(NotenBild(pBildGefunden, 3) + ZeileY(RasterZeile) - NotenFeldAufZeiger_y) < FangAbstand Then
					' A zero in column 1 marks the image as deleted, and
					' NotenbildGelöschtesEntfernen then removes it. After that, transposing and
					' the control form stay blocked until the next open or save.
					NotenBild(pBildGefunden, 1) = 0
					Call NotenbildGelöschtesEntfernen()
					pBildGefunden = 0
					Call NotenblattZeichnen(ObersteZeile)
					DatenGeändert = True
					TransponierenErlaubt = False
				End If
			End If
		End If
		
		' The mouse state and the move and text flags are reset whether or not anything was
		' deleted.
		MausStatus = "Ruhe"
		panNotenblatt.Cursor = Cursors.Default
		
		ZeichenBewegt = False
		NoteBewegt = False
		NotenTextAktiv = False
		ListBox2.Visible = False
		
	End Sub
	
	
End Class
