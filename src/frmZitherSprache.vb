''' <summary>
''' Sprachwahl (D / F / E) und Übersetzung aller Texte des Programms.
''' Wird über die Standardinstanz benutzt: frmZitherSprache.UebersetzenSatz(...).
''' </summary>
Public Class frmZitherSprache

    ''' <summary>Übersetzt einen Satz (deutscher Schlüssel) in die eingestellte Sprache.</summary>
    Public Function UebersetzenSatz(ByVal Text As String) As String
        Throw New NotImplementedException("Start")
    End Function

    ''' <summary>Übersetzt ein Wort (deutscher Schlüssel) in die eingestellte Sprache.</summary>
    Public Function UebersetzenWort(ByVal Text As String) As String
        Throw New NotImplementedException("Start")
    End Function

    ''' <summary>Wörterbuch (Wörter D/F/E) laden.</summary>
    Public Sub WörterbuchFüllen()
        Throw New NotImplementedException("Start")
    End Sub

    ''' <summary>Sätze-Buch (Sätze D/F/E) laden.</summary>
    Public Sub SätzeBuchFüllen()
        Throw New NotImplementedException("Start")
    End Sub

    ''' <summary>Alle Texte von frmZither (Menüs, Gruppen, Labels ...) in die eingestellte Sprache umschalten.</summary>
    Public Sub SprachUmschaltung()
        Throw New NotImplementedException("Start")
    End Sub

    ''' <summary>Texte vom Zither-Scanner in die eingestellte Sprache umschalten.</summary>
    Public Sub SprachUmschaltungZitherScanner()
        Throw New NotImplementedException("Start")
    End Sub

    ''' <summary>Titel und Labels vom Notenblatt neu übersetzen (nach TitelSchreiben).</summary>
    Public Sub SpracheTitelNotenblatt()
        Throw New NotImplementedException("Start")
    End Sub

    ' Menü-Texte und aktive Auswahl, bei jedem Timer-Tick aufgerufen (FrmZither.7.vb)

    Public Sub SpracheMenuHörenTempo()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuHörenStartVerzögerung()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuHörenWiederholungen()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuHörenVorschläge()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuDruckvorschau()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenNotennameAnzeige()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenAkkordAnzeige()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenFusszeile()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenInstrument()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenZitherblattText()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenTaktNummerierung()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenLinienbreite()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenWiederholLinien()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenSchlussLinienArt()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenMarkierung()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenSchrägerBlick()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenTeilLinien()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenNotenblattKontrolle()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenPfeile()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenTextMarkieren()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenDruckDatum()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenTeilBezeichnung()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuEinstellungenSaitenBezeichnung()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuAnsicht()
        Throw New NotImplementedException("Start")
    End Sub

    Public Sub SpracheMenuZitherblattEinstellung()
        Throw New NotImplementedException("Start")
    End Sub

End Class
