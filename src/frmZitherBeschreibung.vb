''' <summary>
''' Hilfe: zeigt eine Beschreibung (RTF-Datei) in rtbBeschreibung.
''' frmZither lädt die Datei mit frmZitherBeschreibung.rtbBeschreibung.LoadFile(...) und zeigt das Formular.
''' </summary>
Public Class frmZitherBeschreibung

End Class
