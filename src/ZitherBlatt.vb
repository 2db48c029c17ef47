''' <summary>
''' Zitherblatt: Anordnung und Bildschirm-Zeichnung des Zitherblatts, Raster-Blatt,
''' Einstellungen des Zitherblatts, Instrumente, sowie die Hilfsroutinen, die andere
''' Bereiche mit "ZitherBlatt." aufrufen. Platzhalter: die Logik fehlt noch.
''' </summary>
Module ZitherBlatt

#Region "Zitherblatt anordnen und zeichnen"
    ' Stimme ZitherStimme im Durchgang ZitherBlattDurchgang in BlattDaten(pBlattDatenMin..) anordnen
    Public Sub ZitherBlattZeichnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' BlattDaten auf panNotenblatt zeichnen (neu = True: auch Textfelder und Bild neu setzen)
    Public Sub ZitherGrafikZeichnen(ByVal neu As Boolean)
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Globale Werte in die Steuerelemente von gbxZitherblatt übertragen
    Public Sub ZitherBlattEinstellungenSetzen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Konstanten des Zitherblatts (Papiermasse, Massstab, Scroll-Werte, Textfeld-Minimum ...)
    Public Sub KonstantenZitherBlatt()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Abschneidmasse (Abschneid-Dreieck und Randlinien) berechnen
    Public Sub AbschneidMasseBerechnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' RasterArrayXa/Xe/Y/Text (0..54) füllen
    Public Sub RasterBlattRechnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Raster-Blatt auf panNotenblatt zeichnen
    Public Sub RasterBlattZeichnen()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Mausrad im Zitherblatt / Rasterblatt: VScrollBar1 verschieben
    Public Sub ZitherBlattRadBehandeln(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Klick auf das Blatt bei aktiver Trennlinien-Bearbeitung (Blatt 1 // Blatt 2)
    Public Sub TrennlinieBearbeitenClick(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Zither sheet")
    End Sub
#End Region

#Region "Hilfsroutinen für Notenblatt, Bearbeiten, Hören und XML"
    ' NotenBildTaktOffen / NotenBildTaktOffenPos für offene Taktart berechnen
    Public Sub TaktartOffenBerechnen(ByVal modus As String)
        Throw New NotImplementedException("Note sheet")
    End Sub

    ' NotenBildBegleitungStop für die Akkorde der Begleitung setzen
    Public Sub BegleitungStoppen(ByVal modus As Short)
        Throw New NotImplementedException("Listening")
    End Sub

    ' Vorzeichen in Takten und Zeilen prüfen (korrigieren = True: auch berichtigen)
    Public Sub VorzeichenKontrolle(ByVal korrigieren As Boolean)
        Throw New NotImplementedException("MusicXML")
    End Sub

    ' Aufeinander liegende Noten löschen
    Public Sub AufeinanderLöschen()
        Throw New NotImplementedException("MusicXML")
    End Sub

    ' Akkorde zur Melodie erzeugen (Tabelle AkkGeniDekoderTabNr)
    Public Sub AkkordGenerator()
        Throw New NotImplementedException("Editing")
    End Sub
#End Region

#Region "Instrumente"
    ' vscInstrument.Maximum aus den vorhandenen Instrumenten setzen
    Public Sub InstrumentMaximumBerechnen()
        Dim n As Short
        Dim maximum As Short = frmZither.vscInstrument.Minimum
        ' Höchster belegter Platz 1..9; leere Plätze darunter zeigt vscInstrument als "fehlt !"
        For n = 1 To 9
            If InstrumentNummerVorhanden(n) > 0 Then maximum = n
        Next
        frmZither.vscInstrument.Maximum = maximum
        ' Umgekehrte Zuordnung wie in vscInstrument_Scroll: Value = Maximum + 1 - InstrumentNummer
        If InstrumentNummer >= 1 And InstrumentNummer <= maximum Then
            frmZither.vscInstrument.Value = maximum + 1 - InstrumentNummer
        End If
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName prüfen (setzt InstrumentDateiPrüfFehler)
    Public Sub InstrumentDateiPrüfen()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Instrument-Datei PfadUndInstrumentDateiName in einen Platz 1..9 einlesen
    Public Sub InstrumentDateiLesen()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Programmiertes Instrument (Nr. 10) nach PfadUndInstrumentDateiName schreiben
    Public Sub InstrumentDateiAusgabe()
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Instrument Nummer (3..9) löschen
    Public Sub InstrumentLöschen(ByVal nummer As Short)
        Throw New NotImplementedException("Instruments")
    End Sub

    ' Programmier-Notenblatt für ein neues Instrument aufbauen
    Public Sub ZitherInstrumentProgrammieren()
        Throw New NotImplementedException("Instruments")
    End Sub
#End Region

End Module
