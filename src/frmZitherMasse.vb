''' <summary>
''' Masse vom Instrument beim Instrument-Programmieren (Zurück zum Zither-Bild, frmZither.StückListeInstrumente.vb).
''' </summary>
Public Class frmZitherMasse

    Private Sub frmZitherMasse_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        frmZitherSprache.FensterUmschalten(Me)
        ZitherMasseOffen = True
        nudSaitenAbstand.Value = CDec(Math.Min(20, Math.Max(1, InstrumentSaitenAbstand(10))))
    End Sub

    ' Der Saitenabstand gilt für das Instrument in Programmierung (Nr. 10)
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        InstrumentSaitenAbstand(10) = CSng(nudSaitenAbstand.Value)
        Close()
    End Sub

    Private Sub frmZitherMasse_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ZitherMasseOffen = False
        frmZither.mnuNeuesInstrumentZitherBild.Enabled = True
    End Sub
End Class
