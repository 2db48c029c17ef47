''' <summary>
''' Scanner: Bild-Daten lesen, Notenlinien suchen und entfernen, Noten erkennen und
''' das Notenbild BildNotenBild aufbauen. Platzhalter: die Logik fehlt noch.
''' </summary>
Module BildUntersuchen

#Region "Bild"
    ' BMP-Kopf in Bild() lesen: BildBreite, BildHöhe ...
    Public Sub BildDatenSetzen()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' Bild in Graustufen umwandeln
    Public Sub GrauBildMachen()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' Alle Bereiche für ein neues Bild zurücksetzen
    Public Sub ArrayLöschen()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' Vergrösserte Ansicht (Lupe) neu zeichnen
    Public Sub BildNeuZeichnen()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' Zither-Datei ScannerPfadUndDateiName für Stimme BildStimme lesen
    Public Sub BildZitherDateiLesen()
        Throw New NotImplementedException("Scanner")
    End Sub
#End Region

#Region "Erkennung"
    Public Sub NotenLinienSuchen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub NotenLinienEntfernen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub NotenBlattUntersuchen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub NotenBlattKonstruieren()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' BildNotenBild, BildSort, BildNotenBildMax aus den erkannten Mustern schreiben
    Public Sub BildNotenBildGenerieren()
        Throw New NotImplementedException("Scanner")
    End Sub
#End Region

#Region "Bearbeiten"
    ' Stimme 1 und Stimme 2 zu einem Notenbild zusammenfügen
    Public Sub BildStimmenZusammenFügen()
        Throw New NotImplementedException("Scanner")
    End Sub

    ' Akkord-Zeilen in BildNotenBild löschen
    Public Sub AkkordeLöschen()
        Throw New NotImplementedException("Scanner")
    End Sub
#End Region

End Module
