''' <summary>
''' Vergrösserung des Hauptfensters um VGFaktor. Platzhalter: die Logik fehlt noch.
''' </summary>
Module ZitherVergrösserung

    ' Original-Lage, -Grösse und -Schrift von frmZither und allen Steuerelementen merken
    Public Sub OriginalMasseSpeichern()
        Throw New NotImplementedException("Start")
    End Sub

    ' Gemerkte Masse mit VGFaktor vergrössern
    Public Sub Vergrössern()
        Throw New NotImplementedException("Start")
    End Sub

End Module
