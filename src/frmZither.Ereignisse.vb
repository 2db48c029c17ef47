' Drives the main zither form through its events. A cursor timer first counts down to playback and
' then tracks an embedded media player playing a MIDI file. Each tick it converts the player
' position into time ticks, looks that tick up in CursorPosArray, moves and glides a cursor label,
' and scrolls the note sheet so the current line stays visible. Print handlers render the note
' sheet and the zither sheet. Closing saves settings and asks about unsaved data, loading
' initialises everything in a fixed order, and the chord option buttons set AkkordWahl and
' rearrange the zither sheet.
Imports System.Math

Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Its Interval sets both how fast the start countdown runs and how many glide steps fit into
	''' one note.
	''' </summary>
	Public WithEvents tmrCursor As System.Windows.Forms.Timer

#Region "Formular Ereignisse"
	''' <summary>
	''' Each tick does three things in turn: the countdown before playback, sampling the player
	''' state, and then moving the cursor to the entry that matches the current tick.
	''' </summary>
	Private Sub tmrCursor_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrCursor.Tick
		Dim intZähler As Short
		Dim intCursorInterpolationIntervalle As Short
		Dim sngDauer As Single
		' The one-time player setup runs once the remaining countdown falls below this many
		' seconds.
		Dim Uebergang As Single = 1.0
		' Scales the player position up by 0.5 %, so the cursor runs slightly ahead of the
		' reported position.
		Dim HorizontalKorrektur As Single = 1.005
		If PlayerStartAktiv = True Then 'Wartezeit bis der Player gestartet wird
			If StartVerzögerungAktiv = True Then
				' Clearing StartVerzögerungAktiv right away makes this block run only once per
				' start, even though the timer keeps ticking.
				If StartZeit < Uebergang Then
					StartVerzögerungAktiv = False 'tmrCursor_Tick
					SubRoutinen.HörenFarbeAblegen(1)
					' Setting the scrollbar to the value it already has raises no change event, so
					' in that case the sheet is redrawn here directly.
					If VScrollBar1.Value = 1 Then
						ObersteZeile = 1
						SubRoutinen.NotenblattZeichnen(ObersteZeile)
					Else
						VScrollBar1.Value = 1
					End If
					Player.URL = Pfad & MidiDateiName & ".mid"
					gbxPlayer.Visible = True
					' These resets make the first playing tick treat its entry as a new position.
					' ZeitTaktAlt at -100 cannot equal a tick that is greater than a non-negative
					' player position.
					ZeileAlt = 0
					CursorInterpolation = 0
					CursorWegProInterval = 0
					ZeitTaktAlt = -100
					PlayerStatusAlt = 0
					SubroutinenMidi.CursorPosVorbereitung()
				End If
			End If

			' The countdown drops by the timer interval in seconds; for example, a 100 ms interval
			' takes 0.1 off per tick, so 5 s lasts about 50 ticks. Once StartZeit goes negative,
			' the countdown form closes and the start phase ends.
			If StartZeit >= 0 Then
				StartZeit = StartZeit - (tmrCursor.Interval / 1000)
				frmZitherStartZeit.lblStartZeit.Text = Format(StartZeit, "0")
			Else
				frmZitherStartZeit.Close()
				PlayerStartAktiv = False
			End If
		End If

		' AktuellerZeitTakt and SekundenProZeittakt are only refreshed while the state is 3, so in
		' any other state the cursor logic keeps the last values.
		PlayerStatusNeu = Player.playState ' die aktuelle Playerposition bestimmen und festhalten
		If PlayerStatusNeu = 3 Then ' (3) = Abspielen
			PlayerStückDauer = Player.Ctlcontrols.currentItem.duration
			PlayerLaufendePosition = (Player.Ctlcontrols.currentPosition * HorizontalKorrektur)
			' This maps seconds onto time ticks. Example: StückLänge 960, duration 120 s, position
			' 30 s × 1.005 = 30.15 gives 8 × 30.15 = 241.2, rounded to 241.
			AktuellerZeitTakt = (StückLänge / PlayerStückDauer) * PlayerLaufendePosition
			' This is the inverse of the tick mapping: 120 s / 960 ticks = 0.125 s per tick.
			SekundenProZeittakt = PlayerStückDauer / StückLänge
		End If
		' Only the change into playing sets AbspielenLäuft and resets ZeitTaktAlt, so the cursor
		' jumps straight to the new entry, for example after seeking. States other than 1 and 3
		' leave AbspielenLäuft unchanged.
		If PlayerStatusAlt <> 3 And PlayerStatusNeu = 3 Then AbspielenLäuft = True : ZeitTaktAlt = -100 'Programmstart x
		If PlayerStatusNeu = 1 Then AbspielenLäuft = False ' (1) = Stop
		PlayerStatusAlt = PlayerStatusNeu

		If AbspielenLäuft = True Then
			If chkCursor.Checked = True Then lblCursor.Visible = True Else lblCursor.Visible = False
			' This linear search finds the first entry whose tick in column 4 is above the current
			' tick; the entry before it is the one now sounding. The search relies on column 4
			' ascending and on row 0 existing, because intZähler - 1 is read when the first entry
			' already matches. If no entry matches, the cursor is left where it was.
			For intZähler = 1 To pCursorPosMax
				If CursorPosArray(intZähler, 4) > AktuellerZeitTakt Then
					ZeitTaktNeu = CursorPosArray(intZähler, 4)
					If ZeitTaktNeu <> ZeitTaktAlt Then ' An einer neuen Position
						ZeileNeu = CursorPosArray(intZähler - 1, 1)
						CursorInterpolation = 0 'Startpunkt Interpolation
						' Column 5 is the entry's length in ticks. For example, 8 ticks × 0.125 s
						' = 1 s; with a 100 ms interval, Floor(1 / 0.1) + 1 gives 11 steps, and a
						' column-3 distance of 55 gives 5 per step. The +1 keeps at least one
						' step, so the division never uses zero.
						sngDauer = CursorPosArray(intZähler - 1, 5) * SekundenProZeittakt
						intCursorInterpolationIntervalle = CShort(Floor(sngDauer / (tmrCursor.Interval / 1000))) + 1
						CursorWegProInterval = (CursorPosArray(intZähler - 1, 3) / intCursorInterpolationIntervalle)
						CursorSchrittZähler = intCursorInterpolationIntervalle
						ZeitTaktAlt = ZeitTaktNeu
						' The label is only placed for entries with a positive x in column 2. The
						' top position centres the label vertically on the line's y.
						If CursorPosArray(intZähler - 1, 2) > 0 Then
							lblCursor.Left = (CursorPosArray(intZähler - 1, 2) * VGFaktor) + NotenBlattLinkerRand
							lblCursor.Top = (ZeileY(ZeileNeu) * VGFaktor) - (lblCursor.Height / 2)
						End If
					Else 'An gleicher Position
						' On an unchanged entry, the label advances one step per tick.
						' CursorSchrittZähler caps the number of steps, so the glide stops at its
						' end even if the note lasts longer than planned.
						If CursorPosArray(intZähler - 1, 2) > 0 And CursorSchrittZähler > 0 Then
							If CursorWegProInterval > 0 Then CursorInterpolation = CursorInterpolation + CursorWegProInterval
							lblCursor.Left = (CursorPosArray(intZähler - 1, 2) * VGFaktor) + NotenBlattLinkerRand + CursorInterpolation
							lblCursor.Top = (ZeileY(ZeileNeu) * VGFaktor) - (lblCursor.Height / 2)
							CursorSchrittZähler = CursorSchrittZähler - 1
						End If
					End If

					If ZeileNeu > 0 And ZeileNeu <= ZeilenMax Then
						If ZeileNeu <> ZeileAlt Then
							SubRoutinen.HörenFarbeAblegen(ZeileNeu)
							ZeileAlt = ZeileNeu
							If ZeileNeu > 2 And ZeileNeu < ZeilenZahl Then
								If VScrollBar1.Value <> ZeileNeu - 1 Then
									VScrollBar1.Value = ZeileNeu - 1 'Neuzeichnen unter Ereignis VScrollBar1_Change()
								Else 'Neuzeichnen hier weil VScrollBar eventuel nicht auslöst
									ObersteZeile = ZeileNeu - 1
									SubRoutinen.NotenblattZeichnen(ObersteZeile)
								End If
							Else
								If ZeileNeu < 3 Then
									If VScrollBar1.Value <> 1 Then
										VScrollBar1.Value = 1 'Neuzeichnen unter Ereignis VScrollBar1_Change()
									Else 'Neuzeichnen hier weil VScrollBar eventuel nicht auslöst
										ObersteZeile = 1
										SubRoutinen.NotenblattZeichnen(ObersteZeile)
									End If
								End If
								If ZeileNeu = ZeilenZahl Then
									If ZeilenZahl > 2 Then
										If VScrollBar1.Value <> ZeilenZahl - 2 Then
											VScrollBar1.Value = ZeilenZahl - 2 'Neuzeichnen unter Ereignis VScrollBar1_Change()
										Else 'Neuzeichnen hier weil VScrollBar eventuel nicht auslöst
											ObersteZeile = ZeilenZahl - 2
											SubRoutinen.NotenblattZeichnen(ObersteZeile)
										End If

									Else
										If VScrollBar1.Value <> 1 Then
											VScrollBar1.Value = 1 'Neuzeichnen unter Ereignis VScrollBar1_Change()
										Else 'Neuzeichnen hier weil VScrollBar eventuel nicht auslöst
											ObersteZeile = 1
											SubRoutinen.NotenblattZeichnen(ObersteZeile)
										End If
									End If
								End If
							End If
						End If
					End If
					' Only the first matching entry is handled per tick.
					Exit For
				End If
			Next intZähler
		End If
	End Sub

#End Region

#Region "Notenblatt Drucken"
	''' <summary>
	''' Draws the whole note sheet onto one page in display units. It draws staff lines for every
	''' row, then the header parts, then every NotenBild object in Sort order with comparison errors
	''' and chord letters, and finally the optional string and chord footer. Setting ObersteZeile to
	''' 1 here changes the shared field that screen drawing also uses.
	''' </summary>
	Private Sub PrintNotenblatt_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintNotenblatt.PrintPage
		Dim RechnenBrush As New SolidBrush(Color.DarkRed)
		Dim FussBrush As New SolidBrush(Color.DarkRed)
		Dim TaktBrush As New SolidBrush(Color.DarkRed)
		Dim AkkordFont As New Font("Arial", 11, FontStyle.Bold)
		Dim FussFont As New Font("Arial", 15, FontStyle.Bold)
		Dim TaktartFont As New Font("Arial", 13, FontStyle.Bold)
		Dim AkkoBuchstabenFont As New Font("Arial", 9, FontStyle.Bold)
		Dim Zeile As Integer
		Dim Ansicht As Short
		Dim ObjectWert As Short
		Dim NotenStartAnzeige As Short
		Dim Taktverschiebung As Integer
		Dim FussZeile As String
		Dim Differenz As Integer
		Dim NotenblattMaxDrucken As Short

		e.Graphics.PageUnit = Drawing.GraphicsUnit.Display
		ObersteZeile = 1 : Dim ZeileZaehler As Short = ObersteZeile
		Zeile = ZeileYDrucker(ZeileZaehler)
		Dim I As Short
		For I = ZeileZaehler To ZeilenZahl
			SubroutinenDrucken.NotenlinienDrucken(Zeile, e)
			ZeileZaehler = ZeileZaehler + 1
			Zeile = ZeileYDrucker(ZeileZaehler)
		Next I
		SubroutinenDrucken.TitelDrucken(e)
		SubroutinenDrucken.VorzeichenDrucken(e)
		SubroutinenDrucken.TaktartDrucken(e)
		SubroutinenDrucken.ZeilenNummerierungDrucken(e)
		SubroutinenDrucken.FussZeileDrucken(e)

		' In comparison mode the loop is extended when the second set has more notes. For example,
		' with pNotenBildMax 50 and VergleichNotenMax2 55, Differenz is 5 and the loop runs to 55.
		Differenz = 0
		If VergleichenAktiv = True Then
			If VergleichNotenMax2 > VergleichNotenMax1 Then Differenz = VergleichNotenMax2 - pNotenBildMax
		End If
		NotenblattMaxDrucken = pNotenBildMax + Differenz
		For I = 1 To NotenblattMaxDrucken
			If VergleichenAktiv = True Then
				' Entries marked -1 are drawn in the comparison error colour, shifted 5 units to
				' the right. A non-zero column 5 means a note and zero means a sign, the same
				' layout as NotenBild.
				If VergleichNotenFehler(1, I) = -1 Then
					Taktverschiebung = 5
					ZeileZaehler = VergleichNoten(1, I, 1)
					ZeileMitteY = ZeileY(ZeileZaehler) * VGFaktor
					If VergleichNoten(1, I, 5) <> 0 Then
						NotenFarbe = VergleichFehlerFarbe
						xNote = VergleichNoten(1, I, 2) + NotenBlattLinkerRand
						xNote += Taktverschiebung
						yNote = VergleichNoten(1, I, 3) + ZeileYDrucker(ZeileZaehler)
						Dim NotenAnzeigeCode As Short = VergleichNoten(1, I, 7)
						SubroutinenDrucken.NoteDrucken(VergleichNoten(1, I, 4), VergleichNoten(1, I, 5), NotenAnzeigeCode, e)
					Else
						ZeichenFarbe = VergleichFehlerFarbe
						xZeichen = VergleichNoten(1, I, 2) + NotenBlattLinkerRand
						xZeichen += Taktverschiebung
						yZeichen = VergleichNoten(1, I, 3) + ZeileYDrucker(ZeileZaehler)
						' Only object value 120 passes its column-6 value to ZeichenDrucken; every
						' other sign passes 0.
						If VergleichNoten(1, I, 4) = 120 Then SubroutinenDrucken.ZeichenDrucken(VergleichNoten(1, I, 4), e, NotenStartAnzeige, VergleichNoten(1, I, 6)) Else SubroutinenDrucken.ZeichenDrucken(VergleichNoten(1, I, 4), e, NotenStartAnzeige, 0)
					End If
				End If
			End If

			' NotenBild columns as used here: 1 is the row, 2 is x, 3 is the y offset within the
			' row, 4 is the object value, 5 is the view (0 means a sign), 7 is the display code
			' and 9 is the voice.
			Zeile = NotenBild(Sort(I), 1)
			ObjectWert = NotenBild(Sort(I), 4)
			Ansicht = NotenBild(Sort(I), 5)
			NotenStartAnzeige = Tonart(NotenBild(Sort(I), 1))
			If Ansicht = 0 Then
				If NotenBildFehler(Sort(I)) <> "" Then ZeichenFarbe = FehlerFarbe Else ZeichenFarbe = Color.Black
				xZeichen = NotenBild(Sort(I), 2) + NotenBlattLinkerRand
				yZeichen = NotenBild(Sort(I), 3) + ZeileYDrucker(Zeile)
				' Signs with voice 0 are always printed. Voice 1 or 2 signs are printed only when
				' that voice is switched on.
				If NotenBildZeichenStimme(Sort(I)) = 0 Then
					If ObjectWert = 120 Then SubroutinenDrucken.ZeichenDrucken(ObjectWert, e, NotenStartAnzeige, NotenBild(Sort(I), 6)) Else SubroutinenDrucken.ZeichenDrucken(ObjectWert, e, NotenStartAnzeige, 0)
				Else
					If NotenBildZeichenStimme(Sort(I)) = 1 And AnsichtErsteStimme = True Then SubroutinenDrucken.ZeichenDrucken(ObjectWert, e, NotenStartAnzeige, 0)
					If NotenBildZeichenStimme(Sort(I)) = 2 And AnsichtZweiteStimme = True Then SubroutinenDrucken.ZeichenDrucken(ObjectWert, e, NotenStartAnzeige, 0)
				End If

				'///// Taktnummern Zeichnen ////////////////
				If TaktNummerAnzeige > 0 Then
					' Object 103 carries bar numbers; column 3 is the number, and a 1 in column 4
					' marks the first bar of a row. That number is placed at the left margin using
					' the next row's y; every other number goes above its sign.
					If NotenBild(Sort(I), 4) = 103 Then
						If NotenBildTaktNummer(Sort(I), 3) > 0 Then
							If DruckenFarbig = True Then TaktBrush.Color = TaktNummerFarbe Else TaktBrush.Color = Color.Black
							If NotenBildTaktNummer(Sort(I), 4) = 1 Then 'Erster Takt in einer neuen Zeile
								e.Graphics.DrawString(CStr(NotenBildTaktNummer(Sort(I), 3)), TaktartFont, TaktBrush, NotenBlattLinkerRand + NotenAnfangX - 10, ZeileYDrucker(Zeile + 1) - 42)
							Else
								e.Graphics.DrawString(CStr(NotenBildTaktNummer(Sort(I), 3)), TaktartFont, TaktBrush, xZeichen - 5, ZeileYDrucker(Zeile) - 42)
							End If
						End If
					End If
				End If
			Else
				xNote = NotenBild(Sort(I), 2) + NotenBlattLinkerRand
				yNote = NotenBild(Sort(I), 3) + ZeileYDrucker(Zeile)
				Dim NotenAnzeigeCode As Short = NotenBild(Sort(I), 7)
				' In this nested single-line If, the Else belongs to the inner If. With the option
				' on, code 12 gives view 2 and code 4 gives view 1; with it off, the view from
				' column 5 stays.
				If AnsichtNotenGerecht = True Then If NotenAnzeigeCode > 9 Then Ansicht = 2 Else Ansicht = 1
				' Notes whose voice is neither 1 nor 2 are not printed.
				If AnsichtErsteStimme = True And NotenBild(Sort(I), 9) = 1 Then
					If NotenBildFehler(Sort(I)) <> "" Then NotenFarbe = FehlerFarbe Else NotenFarbe = FarbeErsteStimme
					SubroutinenDrucken.NoteDrucken(ObjectWert, Ansicht, NotenAnzeigeCode, e)
				End If
				If AnsichtZweiteStimme = True And NotenBild(Sort(I), 9) = 2 Then
					If NotenBildFehler(Sort(I)) <> "" Then NotenFarbe = FehlerFarbe Else NotenFarbe = FarbeZweiteStimme
					SubroutinenDrucken.NoteDrucken(ObjectWert, Ansicht, NotenAnzeigeCode, e)
				End If
			End If

			' ############ Akkord und Generator Anzeige #######################
			Dim AkkGeniWert As Integer
			Dim Spalte As Integer = 0

			' Spalte picks a column pair, with the chord value in Spalte and its letter in Spalte
			' + 1. Chords are shown only for voice-1 notes.
			If AkkordGeneratorAnzeige = 1 Then Spalte = 4 'nur Akkorde
			If AkkordGeneratorAnzeige = 2 Then Spalte = 6 '+Generator
			If AkkordGeneratorAnzeige = 3 Then Spalte = 8 '+Original Generator

			If Spalte > 0 Then
				If NotenBild(Sort(I), 9) = 1 Then AkkGeniWert = AkkGeniNotenBildArray(Sort(I), Spalte) Else AkkGeniWert = 0
				If AkkGeniWert <> 0 Then
					RechnenBrush.Color = Color.DarkRed
					' Red marks a generated value that differs from the chord in column 4. In mode
					' 3, violet marks columns 4 and 6 differing, and red is set afterwards so it
					' wins when column 8 differs from 6.
					If Spalte = 6 Then
						If AkkGeniWert <> AkkGeniNotenBildArray(Sort(I), 4) Then RechnenBrush.Color = Color.Red
					End If
					If Spalte = 8 Then
						If AkkGeniNotenBildArray(Sort(I), 4) <> AkkGeniNotenBildArray(Sort(I), 6) Then RechnenBrush.Color = Color.DarkViolet
						If AkkGeniWert <> AkkGeniNotenBildArray(Sort(I), 6) Then RechnenBrush.Color = Color.Red
					End If
					' A negative value means minor: an "m" is drawn and the letter moves up 8
					' units. The absolute value indexes AkkordBuchstabenAnzeigeArray, so -3 prints
					' "m" and entry 3. ZeileMitteY cancels out in these y expressions, which
					' reduce to yNote minus the offset.
					If AkkGeniWert < 0 Then
						e.Graphics.DrawString("m", AkkordFont, RechnenBrush, xNote - 10, (yNote - ZeileMitteY) - 42 + ZeileMitteY)
						AkkGeniWert = Abs(AkkGeniWert)
						e.Graphics.DrawString(CStr(AkkGeniNotenBildArray(Sort(I), Spalte + 1)), AkkoBuchstabenFont, RechnenBrush, xNote - 9, (yNote - ZeileMitteY) - 48 + ZeileMitteY)
					Else
						e.Graphics.DrawString(CStr(AkkGeniNotenBildArray(Sort(I), Spalte + 1)), AkkoBuchstabenFont, RechnenBrush, xNote - 9, (yNote - ZeileMitteY) - 40 + ZeileMitteY)
					End If
					e.Graphics.DrawString(AkkordBuchstabenAnzeigeArray(AkkGeniWert), AkkordFont, RechnenBrush, xNote - 8, (yNote - ZeileMitteY) - 30 + ZeileMitteY)
				End If
			End If

			' The time signature that is drawn comes from the next object in Sort order, at the
			' position stored on the current one.
			If TaktartOffen = True Then If NotenBildTaktOffenPos(Sort(I), 1) > 0 Then SubroutinenDrucken.TaktartDazwischenDrucken(e, NotenBildTaktOffen(Sort(I + 1)), NotenBildTaktOffenPos(Sort(I), 1), NotenBildTaktOffenPos(Sort(I), 2))
		Next I

		'XXXXXX Akkorde Zeichnen XXXXXXXXXXXXXXXXXXXXXXXXXXXX
		If ProgrammierNotenBlattAktiv = True Then
			If DruckenFarbig = True Then FussBrush.Color = Color.DarkRed Else FussBrush.Color = Color.Black
			' The chord label moves left 20 units per chord; for example, 8 chords give 580 - 160
			' = 420.
			Dim xPos As Integer = 580 - (Floor(AnzahlAkkorde(10)) * 20)
			If ZweiBereiche = True Then
				FussZeile = CStr(1) & " <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & CStr(Bereich2EndeSaite(10))
				e.Graphics.DrawString(FussZeile, FussFont, FussBrush, 280, ZeileYDrucker(1) - 49)
			Else
				FussZeile = CStr(1) & " <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & CStr(Bereich1EndeSaite(10))
				e.Graphics.DrawString(FussZeile, FussFont, FussBrush, 280, ZeileYDrucker(1) - 49)
			End If
			If AnzahlAkkorde(10) > 0 Then
				FussZeile = CStr(Floor(AnzahlAkkorde(10))) & " <---  " & frmZitherSprache.UebersetzenWort("Akkorde") & "  ---> " & CStr(1)
				e.Graphics.DrawString(FussZeile, FussFont, FussBrush, xPos, ZeileYDrucker(3) + 1)
			End If
		End If
		' The brushes and fonts are created fresh for every page and released here.
		RechnenBrush.Dispose() : FussBrush.Dispose() : TaktBrush.Dispose()
		AkkordFont.Dispose() : FussFont.Dispose() : TaktartFont.Dispose() : AkkoBuchstabenFont.Dispose()
	End Sub

	''' <summary>
	''' Prints the zither sheet in millimetres, with all drawing done by ZitherblattDrucken.
	''' </summary>
	Private Sub PrintZitherblatt_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintZitherblatt.PrintPage
		e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter
		ZitherblattDrucken(e)
	End Sub
#End Region

#Region "Programm Ende - Datei Sichern"
	''' <summary>
	''' Settings are written twice: to the file in the start-up directory and to Pfad &amp;
	''' ZitherEinstellungenAlt, which the menu item reads back. Both are saved before the prompt, so
	''' they are kept even when data is lost.
	''' </summary>
	Private Sub frmZither_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Antwort As Short
		SubRoutinen.EinstellungenSpeichern(ZitherEinstellungen)
		SubRoutinen.EinstellungenSpeichern(Pfad & ZitherEinstellungenAlt)
		If DatenGeändert = True Then
			' The string comparison is true for any non-empty name.
			If PfadUndDateiName > vbNullString Then
				Antwort = MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
				If Antwort = vbYes Then
					' A non-empty StatusSpeichernUnter blocks saving. Exit Sub then skips closing
					' frmZitherblattDekoder, as answering No does; e.Cancel is never set, so the
					' form still closes.
					If StatusSpeichernUnter <> vbNullString Then
						MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
						Exit Sub
					Else
						SubRoutinen.DateiSpeichern()
					End If
				End If
				If Antwort = vbNo Then Exit Sub
			Else
				MsgBox(frmZitherSprache.UebersetzenSatz("Diese Datei hat keinen Namen und die Daten sind jetzt leider verloren !!") & vbNewLine & frmZitherSprache.UebersetzenSatz("Wichtig!! --> immer mit <Datei - Beenden> schliessen !"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !"))
			End If
		End If
		frmZitherblattDekoder.Close()
	End Sub

#End Region

#Region "Programmstart"
	''' <summary>
	''' Start-up order matters: the dictionaries are filled before the settings are read and applied
	''' by SprachUmschaltung. OriginalMasseSpeichern runs before the first Vergrössern, while later
	''' callers use Vergrössern alone. The sheet and text initialisation follows after that.
	''' </summary>
	Private Sub frmZither_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The settings path is fixed from the current directory at start-up.
		ZitherEinstellungen = CurDir() & "\" & "ZitherEinstellungen.txt"
		ProgrammNameDeutsch = Me.Text
		NeuInstallation = False
		' German is the default until EinstellungenLesen possibly replaces it.
		Sprache = "D"
		UebersetzungsTest = False
		frmZitherSprache.WörterbuchFüllen()
		frmZitherSprache.SätzeBuchFüllen()
		SubRoutinen.NotenNameInit()
		SubRoutinen.KonstantenAllgemein()
		SubRoutinen.KonstantenNoten()
		SubRoutinen.KonstantenNotenBlatt()
		SubRoutinen.BedienungInit()
		AufstartFertig = False
		TestZähler = 0
		SubRoutinen.EinstellungenLesen()
		frmZitherSprache.SprachUmschaltung()
		ZitherVergrösserung.OriginalMasseSpeichern()
		ZitherVergrösserung.Vergrössern()
		' Any failure reading the note texts is swallowed and the text is emptied, so start-up
		' goes on.
		Try
			SubRoutinen.NotenTexteLesen()
		Catch ex As Exception
			NotenText_Text = vbNullString
		End Try
		SubRoutinen.NotenBlattInit()
		SubRoutinen.NotenPosInit()
		SubRoutinen.NotenQuelleInit()
		SubRoutinen.ZeichenQuelleInit()
		ZitherText.ZitherTextFelderInit()
		ZitherText.TextFeldArrayInit()
		ZitherBlatt.InstrumentMaximumBerechnen()
		SubroutinenDrucken.DruckbereichLesen()
	End Sub
	
	' Einstellungen -> Alte Einstellung lesen: die beim Schliessen geschriebene Einstellung
	' Pfad & ZitherEinstellungenAlt lesen und Sprache, Vergrösserung und Blatt danach richten.
	' Fehlt sie, bleibt die Einstellung, wie sie ist.
	Private Sub mnuEinstellungenAlteEinstellungLesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAlteEinstellungLesen.Click
		If Not System.IO.File.Exists(Pfad & ZitherEinstellungenAlt) Then
			MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine & Pfad & ZitherEinstellungenAlt, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
			Exit Sub
		End If
		' Uses the overload that takes a path, unlike the parameterless call at load.
		SubRoutinen.EinstellungenLesen(Pfad & ZitherEinstellungenAlt)
		frmZitherSprache.SprachUmschaltung()
		ZitherVergrösserung.Vergrössern()
		' Only the sheets that are currently active are redrawn.
		If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
		If ZitherBlattAktiv Then ZitherGrafikZeichnen(False)
	End Sub
#End Region

#Region "OptionButton Änderungen"
	''' <summary>
	''' CheckedChanged also fires when a button is unchecked, so each handler acts only on the
	''' button becoming checked, and only while the zither sheet is active. The mappings are
	''' ZiffernDur 1, Buchstaben 2, ZiffernImmer 3, BuchstabenNeu 4 and KeineAkkorde 0. Setting
	''' DatenGeändert makes closing ask about saving.
	''' </summary>
	Private Sub optZiffern_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optZiffernDur.CheckedChanged
		If ZitherBlattAktiv = True Then
			If optZiffernDur.Checked = True Then
				AkkordWahl = 1
				DatenGeändert = True
				ZitherblattNeuAnordnen()
			End If
		End If
	End Sub

	Private Sub optBuchstaben_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBuchstaben.CheckedChanged
		If ZitherBlattAktiv = True Then
			If optBuchstaben.Checked = True Then
				AkkordWahl = 2
				DatenGeändert = True
				ZitherblattNeuAnordnen()
			End If
		End If
	End Sub

	Private Sub optZiffernImmer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optZiffernImmer.CheckedChanged
		If ZitherBlattAktiv = True Then
			If optZiffernImmer.Checked = True Then
				AkkordWahl = 3
				DatenGeändert = True
				ZitherblattNeuAnordnen()
			End If
		End If
	End Sub

	Private Sub optBuchstabenNeu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBuchstabenNeu.CheckedChanged
		If ZitherBlattAktiv = True Then
			If optBuchstabenNeu.Checked = True Then
				AkkordWahl = 4
				DatenGeändert = True
				ZitherblattNeuAnordnen()
			End If
		End If
	End Sub


	''' <summary>
	''' AkkordWahl 0 means no chords on the zither sheet.
	''' </summary>
	Private Sub optKeineAkkorde_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKeineAkkorde.CheckedChanged
		If ZitherBlattAktiv = True Then
			If optKeineAkkorde.Checked = True Then
				AkkordWahl = 0
				DatenGeändert = True
				ZitherblattNeuAnordnen()
			End If
		End If
	End Sub
#End Region
End Class
