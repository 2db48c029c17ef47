Module XML_Routinen

    '-----------------------------------------------------------------------------------------
    ' MusicXML-Datei einlesen und als Notenblatt aufbereiten

    Public Sub XML_Wandler()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_NotenBildGenerieren()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_RasterKontrolle(ByVal Quelle As String)
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_StückKompletTest(ByVal Quelle As String)
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_NotenRastern()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_WiederholungenEntfernen()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_AutomatVerabeitung()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_DateiInfoSchreiben()
        Throw New NotImplementedException("MusicXML")
    End Sub

    Public Sub XML_StrophenSpeichern()
        Throw New NotImplementedException("MusicXML")
    End Sub

End Module
