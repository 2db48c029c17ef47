''' <summary>
''' Count-down der Startverzögerung beim Hören: lblStartZeit zeigt die verbleibenden Sekunden.
''' tmrCursor_Tick (frmZither.Ereignisse.vb) schreibt lblStartZeit und schliesst das Formular.
''' </summary>
Public Class frmZitherStartZeit

    Private Sub frmZitherStartZeit_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        frmZitherSprache.FensterUmschalten(Me)
    End Sub
End Class
