''' <summary>
''' Masse vom Instrument beim Instrument-Programmieren (Zurück zum Zither-Bild, frmZither.12.vb).
''' </summary>
Public Class frmZitherMasse

End Class
