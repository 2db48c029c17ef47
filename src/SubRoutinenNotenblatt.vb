Partial Module SubRoutinen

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

End Module
