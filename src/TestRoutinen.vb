''' <summary>
''' Scanner: Test- und Ausgabe-Routinen (meist nur im Testbetrieb).
''' Platzhalter: die Logik fehlt noch.
''' </summary>
Module TestRoutinen

#Region "Ausgabe-Dateien"
    ' BildNotenBild in eine Text-Datei ausgeben (nur wenn ScannerAusgabeDatei)
    Public Sub AusgabeDatei(ByVal name As String)
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub BildNotenBildAusschreiben(ByVal name As String)
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub MusterAusgabe(ByVal randX As Integer, ByVal randY As Integer)
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub MusterDatenAusschreiben()
        Throw New NotImplementedException("Scanner")
    End Sub
#End Region

#Region "Test-Anzeigen"
    Public Sub TestGrafikEinstellungSetzen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub LinienPixelZeichnen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub TestAnzeigeSchreiben()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub NotenBlattMarkieren()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub PunkteZeichnen()
        Throw New NotImplementedException("Scanner")
    End Sub

    Public Sub BildGrauWertZuSchwarzWeiss()
        Throw New NotImplementedException("Scanner")
    End Sub
#End Region

End Module
