''' <summary>
''' Hilfe: zeigt eine Beschreibung (RTF-Datei) in rtbBeschreibung.
''' frmZither lädt die Datei mit frmZitherBeschreibung.rtbBeschreibung.LoadFile(...) und zeigt das Formular.
''' </summary>
Public Class frmZitherBeschreibung

    Private Sub frmZitherBeschreibung_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        frmZitherSprache.FensterUmschalten(Me)
        HilfeBeschreibungOffen = True
    End Sub

    Private Sub frmZitherBeschreibung_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        HilfeBeschreibungOffen = False
    End Sub

End Class
