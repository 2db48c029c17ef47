''' <summary>
''' Zitherblatt-Dekoder: Noten aus einem Zitherblatt zurückgewinnen (Zitherblatt - Dekodieren, frmZither.5.vb).
''' </summary>
Public Class frmZitherblattDekoder

    ''' <summary>Formular zeigen und das Dekodieren starten.</summary>
    Public Sub ZitherblattDekodierung()
        Throw New NotImplementedException("Zither sheet")
    End Sub

End Class
