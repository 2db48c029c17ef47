''' <summary>
''' Count-down der Startverzögerung beim Hören: lblStartZeit zeigt die verbleibenden Sekunden.
''' tmrCursor_Tick (frmZither.8.vb) schreibt lblStartZeit und schliesst das Formular.
''' </summary>
Public Class frmZitherStartZeit

End Class
