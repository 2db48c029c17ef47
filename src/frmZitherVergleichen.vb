''' <summary>
''' Datei - Vergleichen: das Notenblatt mit einer anderen Datei vergleichen.
''' Das Ergebnis geht über VergleichNoten / VergleichNotenFehler / VergleichenAktiv an das Notenblatt.
''' </summary>
Public Class frmZitherVergleichen

    ''' <summary>Andere Datei wählen, lesen und mit dem Notenblatt vergleichen.</summary>
    Public Sub Vergleichen()
        Throw New NotImplementedException("Search")
    End Sub

End Class
