''' <summary>
''' Zeigt den druckbaren Bereich und die Ränder des Druckers (gelesen von DruckbereichLesen).
''' Wird von Drucken - Druckbereich anzeigen geöffnet (frmZither.11.vb).
''' </summary>
Public Class frmZitherDruckbereich

End Class
