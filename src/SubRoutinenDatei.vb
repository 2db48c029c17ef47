Partial Module SubRoutinen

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

End Module
