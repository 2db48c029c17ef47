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

    ' Zitherblatt -> Einstellung von -> Original
    Public Sub EinstellungenVonOriginal()
        Throw New NotImplementedException("Zither sheet")
    End Sub

    ' Instrument programmieren abbrechen
    Public Sub NotenBlattZurückStellen()
        Throw New NotImplementedException("Instruments")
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
