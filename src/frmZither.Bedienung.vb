' Keeps the main form's controls and menus in step with the program's shared state flags: on every
' timer tick it recomputes visibility, enabled state, colours and captions from those flags.
' Blocks run top to bottom, and a later block overrides what an earlier one set in the same tick.
' The tick also does the one-time startup drawing. In some modes it forces flags such as
' StatusStückBearbeiten, TextBearbeitenAktiv and DatenGeändert back to False. It ends by
' refreshing the language-dependent menu captions through frmZitherSprache.
Option Strict Off
Option Explicit On
Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every state handled here is rebuilt from flags on the next tick, so setting Enabled or
	''' Visible directly elsewhere only lasts until then unless the matching flag is also changed.
	''' </summary>
	Private Sub tmrBedienung_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBedienung.Tick

		If InfoAnzeige = True Then
			lblinfo.Visible = True
		Else
			lblinfo.Visible = False
		End If
		Call ZitherText.TextFelderSichtbarMachen()
		Call ZitherText.TextFeldMarkieren()
		
		' Programming a new instrument needs an instrument number that has been read (greater than
		' zero) and no active programming sheet; VB's And evaluates both sides.
		If GeleseneInstrumentNummer > 0 And ProgrammierNotenBlattAktiv = False Then  '18.02.2015
			mnuNeuesInstrumentProgrammieren.Enabled = True
		Else
			mnuNeuesInstrumentProgrammieren.Enabled = False
		End If
		
		
		' Runs only until AufstartFertig is True. If NotenblattZeichnen throws, the flag stays
		' False and the drawing is tried again on the next tick.
		If AufstartFertig = False Then
			Call NotenblattZeichnen(ObersteZeile)
			
			If NeuInstallation = True Then frmZitherSprache.Show()
			AufstartFertig = True
		End If
		' Nothing in this handler sets TransponierenErlaubt back to True, so once data has
		' changed, transposing stays disabled until other code allows it again.
		If DatenGeändert = True Then TransponierenErlaubt = False
		' Transposing is enabled only when it is allowed, sheet editing is off, the last
		' transposition did not fail and neither tief/hoch mode is active; every other combination
		' disables it.
		If TransponierenErlaubt = True And NotenBlattBearbeitenAktiv = False Then
			If TransponierenMisslungen = False And TiefHoch1Aktiv = False And TiefHoch2Aktiv = False Then
				Call TransponierenEnable()
			Else
				Call TransponierenDisable()
			End If
		Else
			Call TransponierenDisable()
		End If
		
		'Bedienungen des Menüs ENABLED steuern
		If StatusStückBearbeiten = True Then
			gbxQuelle.Visible = True
			PapierkorbZeichnen()
			lblAkkorde.Visible = True
			lblZeichen.Visible = True
			mnuEinstellungenVergrösserung.Enabled = True
		Else
			gbxQuelle.Visible = False
			' Outside piece editing, the waste bin is still drawn while text or image editing is
			' active; otherwise only its label is hidden.
			If TextBearbeitenAktiv = True Or BildBearbeitenAktiv = True Then
				Call PapierkorbZeichnen()
			Else
				lblPapierkorbText.Visible = False
			End If
			If BildBearbeitenAktiv = False Then picBild.BorderStyle = System.Windows.Forms.BorderStyle.None
			lblAkkorde.Visible = False
			lblZeichen.Visible = False
			lblTeilNr.Visible = False
			lblTaktstrich.Visible = False
			ZeichenErklärungAktiv = False
			mnuEinstellungenVergrösserung.Enabled = False
		End If
		' Save and delete need an existing file name and an empty StatusSpeichernUnter; while a
		' "save as" status is set, both stay disabled.
		If StatusSpeichernUnter = "" And DateiName <> "" Then
			mnuDateiSpeichern.Enabled = True
			mnuDateiLöschen.Enabled = True
		Else
			mnuDateiSpeichern.Enabled = False
			mnuDateiLöschen.Enabled = False
		End If
		' With unsaved changes, the menus that would replace, extend, search or compare the
		' current data are blocked and comparing is switched off.
		If DatenGeändert = True Then
			mnuDateiNeu.Enabled = False
			mnuDateiAnfügen.Enabled = False
			mnuDateiSuchen.Enabled = False
			mnuDateiVergleichen.Enabled = False
			mnuDateiÖffnenScanner.Enabled = False
			VergleichenAktiv = False
		Else
			' While transposing, only append and search are blocked; Neu, Öffnen and the other
			' open items keep whatever state they already had.
			If TransponierenAktiv = True Then
				mnuDateiAnfügen.Enabled = False
				mnuDateiSuchen.Enabled = False
			Else
				mnuDateiNeu.Enabled = True
				mnuDateiÖffnen.Enabled = True
				mnuDateiÖffnenXML.Enabled = True
				mnuDateiÖffnenScanner.Enabled = True
				' Append, search and compare need at least one note image (pNotenBildMax > 0).
				If pNotenBildMax > 0 Then
					mnuDateiAnfügen.Enabled = True
					mnuDateiSuchen.Enabled = True
					mnuDateiVergleichen.Enabled = True
				Else
					mnuDateiAnfügen.Enabled = False
					mnuDateiSuchen.Enabled = False
					mnuDateiVergleichen.Enabled = False
				End If
			End If
		End If
		'*** Bedienung des Zitherblattes ***
		If ZitherBlattAktiv = True Then
			gbxZitherblatt.Visible = True
			mnuHören.Enabled = False
			lblTitelStimme.ForeColor = System.Drawing.Color.DarkRed
			HScrollBar1.Visible = True
			hscReferenzSaite.Visible = True
			gbxReferenzSaite.Visible = True
			
			mnuEinstellungenNotenText.Enabled = False
			mnuDruckenPDF.Enabled = True
			mnuDateiÖffnenBild.Enabled = True
			If BildVorhanden = True Then picBild.Visible = True
			' A reference string choice above 1 is shown in maroon, the default choice in black.
			If ReferenzSaiteWahl > 1 Then
				lblReferenzSaite.ForeColor = System.Drawing.Color.Maroon
			Else
				lblReferenzSaite.ForeColor = System.Drawing.Color.Black
			End If
			' The separator line appears only in two-sheet layout and with a positive x position.
			If ZweiBlätter = True And TrennLinieX > 0 Then
				lblTrennLinie.Visible = True
			Else
				lblTrennLinie.Visible = False
			End If
			
			' While the separator is being edited it turns green and the picture border is hidden;
			' otherwise its normal colour returns and TrennlinieMausStatus is reset to "".
			If TrennLinieBearbeitenAktiv = True Then
				lblTrennLinie.BackColor = System.Drawing.Color.Green
				picBild.BorderStyle = System.Windows.Forms.BorderStyle.None
			Else
				lblTrennLinie.BackColor = TrennlinienFarbe
				TrennlinieMausStatus = ""
			End If
			
			' The chord size label shows the base size plus a signed correction, in red when the
			' correction is nonzero. With AkkordGrösser 10: a correction of 3 gives "10+3", -2
			' gives "10-2", and 0 gives "10" in black.
			If AkkordGrösserKorr <> 0 Then
				lblAkkordGrösserWert.ForeColor = System.Drawing.Color.Red
				If AkkordGrösserKorr >= 0 Then
					lblAkkordGrösserWert.Text = AkkordGrösser & "+" & System.Math.Abs(AkkordGrösserKorr)
				Else
					lblAkkordGrösserWert.Text = AkkordGrösser & "-" & System.Math.Abs(AkkordGrösserKorr)
				End If
			Else
				lblAkkordGrösserWert.ForeColor = System.Drawing.Color.Black
				lblAkkordGrösserWert.Text = AkkordGrösser
			End If
		Else
			mnuDruckenPDF.Enabled = False
		End If
		' The raster sheet shares the zither group box but hides the reference string and
		' separator controls. It also forces piece and text editing off; because the piece-editing
		' block above has already run, that takes effect there on the next tick.
		If RasterBlattAktiv = True Then
			gbxZitherblatt.Visible = True
			mnuHören.Enabled = False
			lblTitelStimme.ForeColor = System.Drawing.Color.DarkRed
			HScrollBar1.Visible = True
			hscReferenzSaite.Visible = False
			gbxReferenzSaite.Visible = False
			lblTrennLinie.Visible = False
			StatusStückBearbeiten = False
			TextBearbeitenAktiv = False
		End If
		If NotenBlattAktiv = True Then
			gbxZitherblatt.Visible = False
			lblTitelStimme.ForeColor = System.Drawing.Color.Black
			TextBearbeitenAktiv = False
			TrennLinieBearbeitenAktiv = False
			HScrollBar1.Visible = False
			hscReferenzSaite.Visible = False
			gbxReferenzSaite.Visible = False
			lblTrennLinie.Visible = False
			mnuDateiÖffnenBild.Enabled = False
			mnuEinstellungenNotenText.Enabled = True
			' Editing the piece text is offered only when NotenText_Text is not empty.
			If NotenText_Text <> "" Then
				mnuEinstellungenStückTextBearbeiten.Enabled = True
			Else
				mnuEinstellungenStückTextBearbeiten.Enabled = False
			End If
			' The cursor is reset only while the mouse is idle ("Ruhe") and neither instrument
			' input nor the decoder is active, so their own cursors are not overwritten.
			If MausStatus = "Ruhe" And InstrumentEingabeAktiv = False And DekoderAktiv = False Then
				panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
		'*** Zitherblatt ***

		If AnzahlNotenStimme1 > 1 Then
			mnuZitherBlattErsteStimme.Enabled = True
			mnuZitherBlattKontrolle.Enabled = True
		Else
			mnuZitherBlattErsteStimme.Enabled = False
		End If
		If AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 > 1 Then
			mnuZitherBlattErsteStimme.Enabled = True
			mnuZitherBlattZweiteStimme.Enabled = True
		Else
			mnuZitherBlattZweiteStimme.Enabled = False
		End If
		' ZitherBeideStimmen is compared with "nein", "ja" and "zwei". Combining both voices also
		' needs their total below MaxNotenBeideStimmen. In "ja" mode the single-voice, two-voice
		' and tief/hoch items are disabled.
		If AnzahlNotenStimme1 > 1 And AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 + AnzahlNotenStimme2 < MaxNotenBeideStimmen Then
			If ZitherBeideStimmen = "nein" Or ZitherBeideStimmen = "ja" Then mnuZitherBlattBeideStimmen.Enabled = True
			If ZitherBeideStimmen = "ja" Then
				mnuZitherBlattErsteStimme.Enabled = False
				mnuZitherBlattZweiteStimme.Enabled = False
				mnuZitherBlattZweiStimmig.Enabled = False
				mnuZitherBlattStimme1TiefHoch.Enabled = False
				mnuZitherBlattStimme2TiefHoch.Enabled = False
			End If
		Else
			mnuZitherBlattBeideStimmen.Enabled = False
		End If
		If AnzahlNotenStimme1 > 1 And AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 + AnzahlNotenStimme2 < MaxNotenZweiStimmig Then
			If ZitherBeideStimmen = "nein" Or ZitherBeideStimmen = "zwei" Then
				' The two-voice layout needs the counts to be close. For 30 and 20, the difference
				' 10 is below 50/4 = 12.5, so it is enabled; for 40 and 10, 30 is not below 12.5.
				' In "ja" mode this check is skipped, so the item keeps the disabled state set
				' above.
				If Math.Abs(AnzahlNotenStimme1 - AnzahlNotenStimme2) < (AnzahlNotenStimme1 + AnzahlNotenStimme2) / 4 Then
					mnuZitherBlattZweiStimmig.Enabled = True
				Else
					mnuZitherBlattZweiStimmig.Enabled = False
				End If
			End If
			If ZitherBeideStimmen = "zwei" Then
				mnuZitherBlattBeideStimmen.Enabled = False
				mnuZitherBlattErsteStimme.Enabled = False
				mnuZitherBlattZweiteStimme.Enabled = False
				mnuZitherBlattStimme1TiefHoch.Enabled = False
				mnuZitherBlattStimme2TiefHoch.Enabled = False
			End If
		Else
			mnuZitherBlattZweiStimmig.Enabled = False
		End If
		' In "nein" mode, tief/hoch for voice 1 is always offered, and for voice 2 only when that
		' voice has more than one note.
		If ZitherBeideStimmen = "nein" Then
			mnuZitherBlattStimme1TiefHoch.Enabled = True
			If AnzahlNotenStimme2 > 1 Then
				mnuZitherBlattStimme2TiefHoch.Enabled = True
			Else
				mnuZitherBlattStimme2TiefHoch.Enabled = False
			End If
		End If
		' An active tief/hoch mode overrides all voice items above: its own item stays enabled,
		' the other voice's tief/hoch and both combined layouts are disabled, and only the other
		' voice can be chosen.
		If TiefHoch1Aktiv = True Then
			mnuZitherBlattStimme1TiefHoch.Enabled = True
			mnuZitherBlattStimme2TiefHoch.Enabled = False
			mnuZitherBlattErsteStimme.Enabled = False
			mnuZitherBlattZweiteStimme.Enabled = True
			mnuZitherBlattBeideStimmen.Enabled = False
			mnuZitherBlattZweiStimmig.Enabled = False
		End If
		If TiefHoch2Aktiv = True Then
			mnuZitherBlattStimme1TiefHoch.Enabled = False
			mnuZitherBlattStimme2TiefHoch.Enabled = True
			mnuZitherBlattErsteStimme.Enabled = True
			mnuZitherBlattZweiteStimme.Enabled = False
			mnuZitherBlattBeideStimmen.Enabled = False
			mnuZitherBlattZweiStimmig.Enabled = False
		End If
		If AnzahlNotenStimme1 < 2 Then mnuZitherBlattKontrolle.Enabled = False
		' Everything in this branch needs at least one note image; without one, the Else branch
		' disables the main menus.
		If pNotenBildMax > 0 Then
			mnuDateiSpeichernUnter.Enabled = True
			MnuNotenblattBearbeitenNotenBereich.Enabled = True
			' When NotenBereichAktiv is 0, only marking a range is offered; for other values these
			' three items keep their current state.
			If NotenBereichAktiv = 0 Then
				MnuNotenblattBearbeitenNotenBereichMarkieren.Enabled = True
				MnuNotenblattBearbeitenNotenBereichAusschneiden.Enabled = False
				MnuNotenblattBearbeitenNotenBereichEinfügen.Enabled = False
			End If
			If ProgrammierNotenBlattAktiv = False Then mnuAnsicht.Enabled = True
			' The zither sheet menu needs InstrumentNummerVorhanden to return a value above zero
			' for the current InstrumentNummer.
			If InstrumentNummerVorhanden(InstrumentNummer) > 0 Then
				mnuZitherBlatt.Enabled = True
			Else
				mnuZitherBlatt.Enabled = False
			End If
			mnuDrucken.Enabled = True
			If ZitherBlattAktiv = True Then
				mnuTransponieren.Enabled = False
				mnuHören.Enabled = False
				mnuNotenblattBearbeiten.Enabled = False
			End If
			If NotenBlattAktiv = True Then
				If ProgrammierNotenBlattAktiv = False Then mnuHören.Enabled = True
				If ProgrammierNotenBlattAktiv = False Then mnuNotenblattBearbeiten.Enabled = True
				If XML_DatenBereit = True Then
					mnuEinstellungenTaktnummerierungEinMitXMLTakt.Enabled = True
				Else
					mnuEinstellungenTaktnummerierungEinMitXMLTakt.Enabled = False
					
				End If
				
				' Resetting the voice layout is offered only when the file's stored layout is not
				' "nein"; the XML branch below disables it again.
				If ZitherBeideStimmenDatei = "nein" Then
					mnuZitherBlatt12ZurückSetzen.Enabled = False
				Else
					mnuZitherBlatt12ZurückSetzen.Enabled = True
				End If
				
				'*** Notenblatt bearbeiten ***
				If XML_NichtGerastert = False Then  'MIDI-Datei
					mnuNotenblattBearbeitenKomprimieren.Enabled = True
					mnuNotenblattBearbeitenLeerTakt.Enabled = True
					mnuNotenblattBearbeitenStimmeAustauschen.Enabled = True
					mnuNotenblattBearbeitenStimmeLöschen.Enabled = True
					mnuNotenblattBearbeitenZusammenSchieben.Enabled = True
					mnuNotenblattBearbeitenTeilLöschen.Enabled = True
					If ZeilenZahl < ZeilenMax Then
						mnuNotenblattBearbeitenLeerzeile.Enabled = True
					Else
						mnuNotenblattBearbeitenLeerzeile.Enabled = False
					End If
					mnuNotenblattBearbeitenRastern.Enabled = False
					mnuNotenblattBearbeitenWHEntfernen.Enabled = True
					mnuNotenblattBearbeitenOktaveEntfernen.Enabled = True
					mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = True
					mnuNotenblattBearbeitenTeilNachOben.Enabled = True
					mnuNotenblattBearbeitenStückInfo.Enabled = True
					mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = True
				Else 'XML-Datei
					' XML data allows only compressing, deleting a part, removing WH or octaves
					' and rastering.
					mnuNotenblattBearbeitenKomprimieren.Enabled = True
					mnuNotenblattBearbeitenLeerTakt.Enabled = False
					mnuNotenblattBearbeitenLeerzeile.Enabled = False
					mnuNotenblattBearbeitenStimmeAustauschen.Enabled = False
					mnuNotenblattBearbeitenStimmeLöschen.Enabled = False
					mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
					mnuNotenblattBearbeitenTeilLöschen.Enabled = True
					mnuNotenblattBearbeitenRastern.Enabled = True
					mnuNotenblattBearbeitenWHEntfernen.Enabled = True
					mnuNotenblattBearbeitenOktaveEntfernen.Enabled = True
					mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = False
					mnuNotenblattBearbeitenTeilNachOben.Enabled = False
					mnuNotenblattBearbeitenStückInfo.Enabled = False
					mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = False
					mnuZitherBlatt12ZurückSetzen.Enabled = False
				End If
			End If
			' These XML items depend only on XML_DatenBereit, whatever view is active.
			If XML_DatenBereit = True Then
				mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = True
				mnuNotenblattBearbeitenXMLTakteFreistellen.Enabled = True
				mnuNotenblattBearbeitenXMLDateiInfo.Enabled = True
			Else
				mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = False
				mnuNotenblattBearbeitenXMLTakteFreistellen.Enabled = False
				mnuNotenblattBearbeitenXMLDateiInfo.Enabled = False
				
			End If
			mnuEinstellungenNotenText.Enabled = True
		Else
			mnuAnsicht.Enabled = False
			mnuTransponieren.Enabled = False
			mnuZitherBlatt.Enabled = False
			mnuDrucken.Enabled = False
			mnuNotenblattBearbeiten.Enabled = False
			mnuHören.Enabled = False
			mnuDateiSpeichernUnter.Enabled = False
			mnuEinstellungenNotenText.Enabled = False
			MnuNotenblattBearbeitenNotenBereich.Enabled = False
		End If
		
		' The normal-tempo item is disabled when the tempo is already normal. "Schneller" is
		' disabled when MidiTempo is below 3, and "Langsamer" when it is above 16.
		If MidiTempo = MidiTempoNormal Then
			mnuHörenTempoNormal.Enabled = False
		Else
			mnuHörenTempoNormal.Enabled = True
		End If
		If MidiTempo < 3 Then
			mnuHörenTempoSchneller.Enabled = False
		Else
			mnuHörenTempoSchneller.Enabled = True
		End If
		If MidiTempo > 16 Then
			mnuHörenTempoLangsamer.Enabled = False
		Else
			mnuHörenTempoLangsamer.Enabled = True
		End If
		' All grace-note items depend on a nonzero StartVerzögerung.
		If StartVerzögerung = 0 Then
			mnuHörenVorschläge.Enabled = False
			mnuHörenVorschlägeZwei.Enabled = False
			mnuHörenVorschlägeDrei.Enabled = False
			mnuHörenVorschlägeVier.Enabled = False
		Else
			mnuHörenVorschläge.Enabled = True
			mnuHörenVorschlägeZwei.Enabled = True
			mnuHörenVorschlägeDrei.Enabled = True
			mnuHörenVorschlägeVier.Enabled = True
		End If
		' Beenden and the Öffnen colour are reset every tick so the search-path block below can
		' override them again.
		mnuDateiBeenden.Enabled = True
		mnuDateiÖffnen.ForeColor = System.Drawing.Color.Black
		
		If Pfad <> "" Then
			' Pfad must be non-empty, so an empty PfadSuchen never matches. While the paths match,
			' most file, piece and edit menus are disabled, Öffnen gets FarbeSuchOeffnen, and
			' editing flags and DatenGeändert are forced to False on every tick.
			If Pfad = PfadSuchen Then
				mnuDateiÖffnen.ForeColor = FarbeSuchOeffnen
				mnuDateiNeu.Enabled = False
				mnuDateiAnfügen.Enabled = False
				mnuDateiLöschen.Enabled = False
				mnuDateiSpeichern.Enabled = False
				mnuDateiSpeichernUnter.Enabled = False
				mnuDateiSuchen.Enabled = False
				mnuDateiÖffnenBild.Enabled = False
				mnuDateiÖffnenXML.Enabled = False
				mnuDateiBeenden.Enabled = False
				mnuStück.Enabled = False
				mnuTaktart.Enabled = False
				mnuTonart.Enabled = False
				mnuTransponieren.Enabled = False
				mnuNotenblattBearbeiten.Enabled = False
				StatusStückBearbeiten = False
				TextBearbeitenAktiv = False
				DatenGeändert = False
				panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
		
		' BearbeitenDisable runs after all other enabling, so its settings win while sheet editing
		' is active.
		If NotenBlattBearbeitenAktiv = True Then Call BearbeitenDisable()
		' Captions are refreshed on every tick, so a language change shows up on the next tick.
		frmZitherSprache.SpracheMenuHörenTempo()
		frmZitherSprache.SpracheMenuHörenStartVerzögerung()
		frmZitherSprache.SpracheMenuHörenWiederholungen()
		frmZitherSprache.SpracheMenuHörenVorschläge()
		frmZitherSprache.SpracheMenuDruckvorschau()
		frmZitherSprache.SpracheMenuEinstellungenNotennameAnzeige()
		frmZitherSprache.SpracheMenuEinstellungenAkkordAnzeige()
		frmZitherSprache.SpracheMenuEinstellungenFusszeile()
		frmZitherSprache.SpracheMenuEinstellungenInstrument()
		frmZitherSprache.SpracheMenuEinstellungenZitherblattText()
		frmZitherSprache.SpracheMenuEinstellungenTaktNummerierung()
		frmZitherSprache.SpracheMenuEinstellungenLinienbreite()
		frmZitherSprache.SpracheMenuEinstellungenWiederholLinien()
		frmZitherSprache.SpracheMenuEinstellungenSchlussLinienArt()
		frmZitherSprache.SpracheMenuEinstellungenMarkierung()
		frmZitherSprache.SpracheMenuEinstellungenSchrägerBlick()
		frmZitherSprache.SpracheMenuEinstellungenTeilLinien()
		frmZitherSprache.SpracheMenuEinstellungenNotenblattKontrolle()
		frmZitherSprache.SpracheMenuEinstellungenPfeile()
		frmZitherSprache.SpracheMenuEinstellungenTextMarkieren()
		frmZitherSprache.SpracheMenuEinstellungenDruckDatum()
		frmZitherSprache.SpracheMenuEinstellungenTeilBezeichnung()
		frmZitherSprache.SpracheMenuEinstellungenSaitenBezeichnung()
		' Captions are built from the voice names. With names A and B: "A + B", "B -- A", "A <--
		' A" and "B --> B".
		mnuZitherBlattErsteStimme.Text = StimmeBezeichnung1
		mnuZitherBlattZweiteStimme.Text = StimmeBezeichnung2
		mnuZitherBlattBeideStimmen.Text = StimmeBezeichnung1 & " + " & StimmeBezeichnung2
		mnuZitherBlattZweiStimmig.Text = StimmeBezeichnung2 & " -- " & StimmeBezeichnung1
		mnuZitherBlattStimme1TiefHoch.Text = StimmeBezeichnung1 & " <-- " & StimmeBezeichnung1
		mnuZitherBlattStimme2TiefHoch.Text = StimmeBezeichnung2 & " --> " & StimmeBezeichnung2
		
		frmZitherSprache.SpracheMenuAnsicht()
		frmZitherSprache.SpracheMenuZitherblattEinstellung()
		' The delete-voice submenu uses the same voice names and is refreshed after the
		' frmZitherSprache calls above.
		mnuNotenblattBearbeitenStimmeLöschenStimme1.Text = StimmeBezeichnung1
		mnuNotenblattBearbeitenStimmeLöschenStimme2.Text = StimmeBezeichnung2
	End Sub
End Class
