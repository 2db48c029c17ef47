' Handles the form's File and Print menu commands. Save As builds a suggested file name from the
' base name plus a short bracketed tag chosen by StatusSpeichernUnter, which records the last
' editing step. After a confirmed save it writes the file, reloads it with DateiLesen and clears
' that status, so the next Save As suggests the bare name. Delete sends the file to the recycle
' bin and then probes whether it still opens, clearing the sheet only when it does not. Print
' handles the zither, note and grid sheets in that order, checking the printer orientation for
' each before it previews or prints.
Option Strict Off
Option Explicit On
Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shows the full path of the loaded file and is refreshed after each confirmed save.
	''' </summary>
	Public WithEvents lblDateiName As System.Windows.Forms.Label

	Public Sub mnuDateiSpeichernUnter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDateiSpeichernUnter.Click
		Dim Erw As String = ""
		Dim DateiNameNeu As String = ""

		' Leaves any pending mouse mode, so the sheet is back to its resting cursor while the
		' dialog is open.
		MausStatus = "Ruhe"
		panNotenblatt.Cursor = Cursors.Default

		' This default is kept when the status is empty or matches no Case below, so the
		' suggestion is then the bare base name.
		DateiNameNeu = DateiNameOhneExt

		'transponieren---------------------------------
		Select Case StatusSpeichernUnter

			Case "Neu"
				DateiNameNeu = StückName
			Case "Transponieren"

				' When the key changed, the tag is the new key text, e.g. "Lied" with TonartText
				' "G" becomes "Lied(G)".
				If (Tonart(1) <> TonartSave(1)) Then
					Erw = "(" & TonartText & ")"
				End If
				' With the key unchanged, a direction letter is added by language, e.g. German and
				' higher gives "(Gh)". If Sprache is not D, F or E, Erw stays empty and the name
				' is not changed.
				If (Tonart(1) = TonartSave(1)) Then
					If TransponierenHöher Then
						Select Case Sprache
							Case "D" : Erw = "(" & TonartText & "h)"
							Case "F" : Erw = "(" & TonartText & "s)"
							Case "E" : Erw = "(" & TonartText & "h)"
						End Select
					Else
						Select Case Sprache
							Case "D" : Erw = "(" & TonartText & "t)"
							Case "F" : Erw = "(" & TonartText & "p)"
							Case "E" : Erw = "(" & TonartText & "l)"
						End Select
					End If
				End If
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "TransponierenTakt"

				Erw = "(4)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "TransponierenStimme"

				' Uses the same direction letters as the key case but with the voice, e.g. voice
				' 1, lower, French gives "(1p)".
				If (TransponierenHöher) Then
					Select Case Sprache
						Case "D" : Erw = "(" & TransponierenStimme & "h)"
						Case "F" : Erw = "(" & TransponierenStimme & "s)"
						Case "E" : Erw = "(" & TransponierenStimme & "h)"
					End Select
				Else
					Select Case Sprache
						Case "D" : Erw = "(" & TransponierenStimme & "t)"
						Case "F" : Erw = "(" & TransponierenStimme & "p)"
						Case "E" : Erw = "(" & TransponierenStimme & "l)"
					End Select
				End If
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenZS"

				Erw = "(%)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenTL"

				' TeilStart follows a literal 0, so 3 gives "(03)" and 12 gives "(012)".
				Erw = "(0" & TeilStart & ")"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenLZ"

				Erw = "( )"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenSL1"

				Erw = "(1)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenSL2"

				Erw = "(2)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenSA"

				Erw = "(x)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "DateiAnfügen"

				Erw = "(+)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenKomp"

				' The minimum bar count goes into the tag, e.g. 4 gives "(K4)".
				Erw = "(K" & KompMinimumTakte & ")"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "Dekoder"

				Erw = "(dec)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BeideStimmen"

				Erw = "(1+2)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "ZweiStimmig"

				Erw = "(2-1)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "tiefhoch1"

				Erw = "(1-1)"
				DateiNameNeu = DateiNameOhneExt & Erw
				' This case and the next are the only ones here that change more than the name.
				' Because they run before the dialog, ZitherBeideStimmen keeps its new value even
				' if the user cancels.
				ZitherBeideStimmen = "tiefhoch1"

			Case "tiefhoch2"

				Erw = "(2-2)"
				DateiNameNeu = DateiNameOhneExt & Erw
				ZitherBeideStimmen = "tiefhoch2"

			Case "Zurücksetzen"

				Erw = "(0-0)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "ZeichnenQuer"

				Erw = "(--)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "Leertakt"

				Erw = "(T)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "StimmeErgänzt"

				Erw = "(+2e)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "StimmeÜberschrieben"

				Erw = "(+2)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "AkkEingefügt"
				Erw = "(Ak)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "TeilNachOben"

				Erw = "(O" & TeilNrNachOben & ")"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML-Datei"

				Erw = "(xml)"
				' This test fires only when a single part beyond the first was chosen, and the
				' next one only when two parts were chosen. With part 1 alone the tag stays
				' "(xml)". For example, part 2 "Refrain" gives "Song(xml)(Refrain)". XML names
				' start from XML_DateiNameOhneExt, not the loaded file's name.
				If (XML_MelodieTeilNummer1 > 1 And XML_MelodieTeilNummer2 = 0) Then
					Erw = Erw & "(" & XML_TeilListe(XML_MelodieTeilNummer1) & ")"
				End If
				If (XML_MelodieTeilNummer1 > 0 And XML_MelodieTeilNummer2 > 0) Then
					Erw = Erw & "(" & XML_TeilListe(XML_MelodieTeilNummer1) & "+" & XML_TeilListe(XML_MelodieTeilNummer2) & ")"
				End If
				DateiNameNeu = XML_DateiNameOhneExt & Erw

			Case "XML-DateiFreistellen"

				' The bar range is written into the tag, e.g. bars 5 to 12 give "(xml)(T5-12)".
				Erw = "(xml)(T" & XML_TaktNummerAnfang & "-" & XML_TaktNummerEnde & ")"
				DateiNameNeu = XML_DateiNameOhneExt & Erw

			Case "XML-Rastern"

				Erw = "(R)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML-Datei+XML-Rastern"

				Erw = "(xml)(R)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "WH entfernt"

				Erw = "(W)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "Oktave"

				Erw = "(8)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML-Datei+WH entfernt"

				Erw = "(xml)(W)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML_Auto"

				Erw = "(Au)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML-Datei+XML_Auto"

				Erw = "(xml)(Au)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "Aufeinander"

				Erw = "(V)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "XML-Datei+Aufeinander"

				Erw = "(xml)(V)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "ScannerDatei"

				Erw = "(sc)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "ScannerZusammen"

				Erw = "(sc12)"
				DateiNameNeu = DateiNameOhneExt & Erw

			Case "BearbeitenNB"

				Erw = "(NB)"
				DateiNameNeu = DateiNameOhneExt & Erw

		End Select

		' OverwritePrompt makes the dialog ask before an existing file is replaced.
		CommonDialogDateiSave.FileName = DateiNameNeu
		CommonDialogDateiSave.InitialDirectory = Pfad
		CommonDialogDateiSave.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
		CommonDialogDateiSave.OverwritePrompt = True
		' On Cancel nothing is saved and the status is kept, so the next Save As suggests the same
		' tag again.
		If CommonDialogDateiSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			' DateiSpeichern writes to PfadUndDateiName, so the chosen path must be stored first.
			PfadUndDateiName = CommonDialogDateiSave.FileName
			DateiSpeichern()
			lblDateiName.Text = PfadUndDateiName

			TiefHoch1Aktiv = False
			TiefHoch2Aktiv = False

			' The strophes are saved only after an XML import. This test has to come before the
			' status is cleared below.
			If (StatusSpeichernUnter = "XML-Datei") Then
				XML_StrophenSpeichern()
			End If

			' Reloads from the file just written, so the sheet shows what was saved.
			DateiLesen()
			StatusSpeichernUnter = ""
		End If
	End Sub
	''' <summary>
	''' Sends the current piece to the recycle bin. If the user cancels the confirmation, DoNothing
	''' returns without an exception and the piece stays loaded. A piece whose file is already
	''' gone (or that has no path) is not deleted again; the probe below clears it.
	''' </summary>
	Private Sub mnuDateiLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiLöschen.Click
		Dim DateiNummer As Short

		' This is false for an empty path, so no dialog appears when no file is loaded.
		If My.Computer.FileSystem.FileExists(PfadUndDateiName) Then
			My.Computer.FileSystem.DeleteFile(
			PfadUndDateiName,
			Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
			Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin,
			Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
		End If

		Try

			' The probe open succeeds only when the file still exists, for example after the user
			' declined the delete. Then the piece stays as it is.
			DateiNummer = FreeFile()
			FileOpen(DateiNummer, PfadUndDateiName, OpenMode.Input)
			FileClose(DateiNummer)

		Catch ex As Exception

			' The probe failed, so the sheet and every file name are cleared and the change flag
			' is reset.
			FileClose(DateiNummer)
			NotenblattLöschen()

			DateiName = ""
			DateiNameOhneExt = ""
			PfadUndDateiName = ""
			DatenGeändert = False

		End Try

	End Sub

	Private Sub mnuDateiSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiSuchen.Click
		' Closing before showing opens the search form again in a fresh state. It is then set up
		' for searching: piece data on, folder correction off, and the OK button captioned in the
		' current language.
		frmZitherSuchen.Close()
		frmZitherSuchen.Show()
		SuchStatus = "Suchen"
		frmZitherSuchen.gbxStückDaten.Enabled = True
		frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = False
		frmZitherSuchen.butOK.Enabled = True
		frmZitherSuchen.butOK.Text = frmZitherSprache.UebersetzenWort("Suchen")

		frmZitherSuchen.ListBoxenEnable()
		frmZitherSuchen.BearbeitenDisable()
	End Sub
	Private Sub mnuDateiVergleichen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiVergleichen.Click
		frmZitherVergleichen.Close()
		frmZitherVergleichen.Vergleichen()
	End Sub

	Private Sub mnuDrucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDrucken.Click
		' This menu item only reads the print range. The actual printing is done by the handler
		' below.
		DruckbereichLesen()
	End Sub
	''' <summary>
	''' One handler serves both menu items, and the sender decides colour or black and white.
	''' </summary>
	Private Sub mnuDruckenSchwarzWeiss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenSchwarzWeiss.Click, mnuDruckenFarbig.Click
		DruckenFarbig = (sender Is mnuDruckenFarbig) ' Druckfarben Variablen setzen
		DruckenPDF = False
		If KeinDruckerMelden() Then Exit Sub

		If ZitherBlattAktiv Then ' wenn das ZitherBlatt eingeschalten ist...

			' A warning appears while bar numbers are shown. Cancel aborts the whole print,
			' including the note and grid sheets.
			If TaktNummerAnzeige > 0 Then ' wenn die Taktnummmerieung eingeschalten ist..
				Dim Antwort As MsgBoxResult = MsgBox(frmZitherSprache.
										 UebersetzenSatz("Taktnummerierung eingeschalten!"),
						 MsgBoxStyle.OkCancel +
						 MsgBoxStyle.Question _
						 + MsgBoxStyle.Critical,
						 frmZitherSprache.
						 UebersetzenWort("Zitherblatt"))
				If Antwort = MsgBoxResult.Cancel Then
					Exit Sub
				End If

			End If

			' The printer is landscape but the zither sheet is drawn portrait. OK opens printer
			' setup and rereads the orientation, and printing goes on even if it still does not
			' match.
			If DruckenQuerZitherblatt And
				 Not ZeichnenQuer Then 'DruckerSystem oder AppZither sagt den Drucker quer, Zither hoch - umstellen
				If MsgBox(frmZitherSprache.
								 UebersetzenSatz("Der Drucker ist auf Querformat gestellt!") _
								 + vbCrLf + frmZitherSprache.
								 UebersetzenSatz("--> Druckereinstellung öffnen?"),
								MsgBoxStyle.OkCancel +
								MsgBoxStyle.Question _
								+ MsgBoxStyle.Critical,
								frmZitherSprache.
								 UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then

					Exit Sub

				Else
					PrintZitherblattDialog.ShowDialog()
					DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape

				End If
			End If

			' This is the reverse mismatch: the printer is portrait and the zither sheet is drawn
			' landscape. It is handled the same way.
			If (Not DruckenQuerZitherblatt) _
				And ZeichnenQuer Then 'DruckerSystem oder AppZither sagt den Drucker hoch, Zither quer - umstellen
				If MsgBox(frmZitherSprache.
								 UebersetzenSatz("Der Drucker ist auf Hochformat gestellt!") _
								 + vbCrLf + frmZitherSprache.
								 UebersetzenSatz("--> Druckereinstellung öffnen?"),
								MsgBoxStyle.OkCancel +
								MsgBoxStyle.Question _
								+ MsgBoxStyle.Critical,
								frmZitherSprache.
								 UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then

					Exit Sub

				Else
					PrintZitherblattDialog.ShowDialog()
					DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape

				End If
			End If
			Blatt = 1 ' dient dazu, festzustellen ob ein Blatt gedruckt wird, Zitherblatt und Hintergrundbild

			' A value of 1 shows a preview. Any other value prints directly.
			If DruckVorschauEin = 1 Then

				PrintPreviewZitherblatt.ShowDialog()

			Else

				DruckenAufDrucker(PrintZitherblatt)

			End If

		End If
		' Wenn das NotenBlatt aktiv ist
		If NotenBlattAktiv Then

			' The note sheet warns only about landscape. OK goes on without opening printer setup.
			If DruckenQuer Then

				If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"),
								  MsgBoxStyle.OkCancel +
								  MsgBoxStyle.Question _
								  + MsgBoxStyle.Critical,
								  frmZitherSprache.
								 UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then

					Exit Sub

				End If
			End If

			' Sets up the note sheet printer before either the preview or the direct print.
			SubroutinenDrucken.DruckerInitNotenblatt()


			If DruckVorschauEin = 1 Then

				PrintPreviewNotenblatt.ShowDialog()

			Else

				DruckenAufDrucker(PrintNotenblatt, 100)


			End If


		End If

		' Sheets are handled one after another, so with more than one active each one prints. A
		' Cancel here skips this sheet, but sheets already sent are still printed.
		If RasterBlattAktiv Then


			' Uses the same landscape-only check as the note sheet, with no setup step before
			' printing.
			If DruckenQuer Then

				If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"),
								 MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical,
								 frmZitherSprache.UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then

					Exit Sub

				End If
			End If

			If DruckVorschauEin = 1 Then

				PrintPreviewRasterblatt.ShowDialog()

			Else

				DruckenAufDrucker(PrintRasterblatt)

			End If

		End If
	End Sub

End Class
