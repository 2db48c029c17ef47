''' <summary>
''' Kontroll-Fenster zum Zitherblatt (Zitherblatt - Kontrolle, frmZither.5.vb).
''' Erlaubt nur nach Datei öffnen oder Datei speichern (TransponierenErlaubt).
''' </summary>
Public Class frmZitherKontrolle

End Class
