Partial Module SubRoutinen

    '-----------------------------------------------------------------------------------------
    ' Programmstart: Konstanten und Anfangswerte (frmZither_Load), Einstellungsdatei

    Public Sub NotenNameInit()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub KonstantenAllgemein()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub KonstantenNoten()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub KonstantenNotenBlatt()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub BedienungInit()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub EinstellungenLesen()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub EinstellungenSpeichern(ByVal Datei As String)
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub NotenBlattInit()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub NotenPosInit()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub NotenQuelleInit()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub ZeichenQuelleInit()
        Throw New NotImplementedException("Start")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Dateien: Stück-Datei (.zit) lesen, speichern, anfügen; Bild lesen; Notenblatt löschen

    Public Sub DateiLesen()
        Throw New NotImplementedException("Files")
    End Sub

    Public Sub DateiSpeichern()
        Throw New NotImplementedException("Files")
    End Sub

    Public Sub DateiAnfügen()
        Throw New NotImplementedException("Files")
    End Sub

    Public Sub BildLesen()
        Throw New NotImplementedException("Files")
    End Sub

    Public Sub NotenblattLöschen()
        Throw New NotImplementedException("Files")
    End Sub

    ' Zitherblatt -> Einstellung von -> Original
    Public Sub EinstellungenVonOriginal()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Instrument programmieren abbrechen
    Public Sub NotenBlattZurückStellen()
        Throw New NotImplementedException("Instruments")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Notenblatt zeichnen (NotenblattZeichnen / NotenBlattGrafik)

    Public Sub SortierenNotenBild()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub ZeichenDatenBerechnen(ByVal ZeichenFaktor As Single, ByVal Faktor As Single)
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub NotenMasseVergrössern()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub ZeilenPosYBerechnen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub NoteZeichnen(ByVal NotenWert As Short, ByVal NotenArt As Short, ByVal VerschiebungY As Short)
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub ZeichenZeichnen(ByVal ZeichenWert As Short, ByVal SchlüsselBild As Short, ByVal TextNummer As Short)
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub VorzeichenLogik()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub VorzeichenSetzen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TonartTextSchreiben()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TaktartSetzen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TaktartTextSchreiben()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub ZeilenNummerierung()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub NotenZählen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TaktartUntersuch()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TakteNummerieren()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub NotenQuelleZeichnen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub ZeichenQuelleZeichnen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub TaktArtDazwischenSetzen(ByVal TaktartWert As Short, ByVal xPos As Integer, ByVal yPos As Integer)
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub PapierkorbZeichnen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    Public Sub FehlerzeileObenZeigen()
        Throw New NotImplementedException("Note sheet")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Bearbeiten: Notenbild umbauen, Transponieren

    Public Sub NotenbildGelöschtesEntfernen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub MasstabFüllen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub PositionenKorrigieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub ZusammenschiebenOptimieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub Zusammenschieben()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TeilLöschen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub StimmeLöschen(ByVal StimmeNr As Short, ByVal Modus As String)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub StimmenAustauschen()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub Komprimieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub ZweitStimmeGenerator()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub OktaveMarkieren()
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenNoten(ByVal Zeile As Integer)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenAkkorde(ByVal Zeile As Integer)
        Throw New NotImplementedException("Editing")
    End Sub

    Public Sub TransponierenTakt()
        Throw New NotImplementedException("Editing")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Hören: Midi vorbereiten, Player, Farben beim Abspielen

    Public Sub HörenFarbeAblegen(ByVal Zeile As Integer)
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub PlayerSchliessen()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub TrioleMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktBerechnen()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktMehrfachAkkorde(ByVal StimmeNr As Short)
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub ZeitTaktMehrfachAkkordeUebernehmen()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub OktaveMidiKorrigieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub BindebogenMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub SchlussMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub WiederholZeichenMarkieren()
        Throw New NotImplementedException("Listening")
    End Sub

    Public Sub AkkordeAblegen()
        Throw New NotImplementedException("Listening")
    End Sub

    '-----------------------------------------------------------------------------------------
    ' MusicXML: Takte freistellen

    Public Sub VorzeichenNeueZeile()
        Throw New NotImplementedException("MusicXML")
    End Sub

End Module
