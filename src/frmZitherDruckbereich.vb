''' <summary>
''' Zeigt den druckbaren Bereich und die Ränder des Druckers (gelesen von DruckbereichLesen).
''' Wird von Drucken - Druckbereich anzeigen geöffnet (frmZither.TextHörenHilfe.vb).
''' </summary>
Public Class frmZitherDruckbereich

    Private Sub frmZitherDruckbereich_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DruckBereichOffen = True
        ' Runs before the labels are filled, because the text below reads DruckerName and the
        ' paper, print-area and margin values afterwards.
        SubroutinenDrucken.DruckbereichLesen()
        Text = frmZitherSprache.UebersetzenWort("Druckbereich")
        lblDruckbereichText.Text = frmZitherSprache.UebersetzenSatz("Druckbereich und Ränder des Druckers (mm)")
        ' An empty printer name is taken as no printer being installed, so only that message is
        ' shown.
        If DruckerName = "" Then
            lblDruckbereich.Text = frmZitherSprache.UebersetzenSatz("Kein Drucker installiert")
        Else
            ' Each size is shown with one decimal place, e.g. 210 becomes 210.0, with the current
            ' culture's separator; "quer" is added only when DruckenQuerZitherblatt is set.
            lblDruckbereich.Text = DruckerName & vbCrLf & _
                frmZitherSprache.UebersetzenWort("Papier") & ":  " & Format(PapierBreite, "0.0") & " x " & Format(PapierHöhe, "0.0") & _
                If(DruckenQuerZitherblatt, "  (" & frmZitherSprache.UebersetzenWort("quer") & ")", "") & vbCrLf & _
                frmZitherSprache.UebersetzenWort("Druckbereich") & ":  " & Format(DruckbereichBreite, "0.0") & " x " & Format(DruckbereichHöhe, "0.0") & vbCrLf & _
                frmZitherSprache.UebersetzenWort("Rand links") & ":  " & Format(DruckerRandLinks, "0.0") & vbCrLf & _
                frmZitherSprache.UebersetzenWort("Rand oben") & ":  " & Format(DruckerRandOben, "0.0")
        End If
    End Sub

    ''' <summary>
    ''' Clears the open flag that Load set.
    ''' </summary>
    Private Sub frmZitherDruckbereich_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        DruckBereichOffen = False
    End Sub
End Class
