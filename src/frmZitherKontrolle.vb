''' <summary>
''' Kontroll-Fenster zum Zitherblatt (Zitherblatt - Kontrolle, frmZither.Zitherblatt.vb).
''' Erlaubt nur nach Datei öffnen oder Datei speichern (TransponierenErlaubt): dann zeigt
''' BlattDaten Spalte 8 noch auf die Zeile der Note in NotenBild.
''' Listet jede Note des Zitherblatts mit ihrer Saite. Alle Noten eines Blocks sind um gleich viel
''' versetzt (Referenz-Saite); eine Note mit anderem Versatz liegt auf der falschen Saite ("!").
''' </summary>
Public Class frmZitherKontrolle

    Private Sub frmZitherKontrolle_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        KontrollFormularOffen = True
        Text = frmZitherSprache.UebersetzenWort("Zitherblatt-Kontrolle")
        lblKontrolle.Text = frmZitherSprache.UebersetzenSatz("Kontrolle der Noten vom Zitherblatt")
        KontrolleFüllen()
    End Sub

    Private Sub frmZitherKontrolle_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        KontrollFormularOffen = False
    End Sub

    Private Sub KontrolleFüllen()
        Dim p, i, saite, n, fehler, block, versatz As Integer
        Dim spalte As Integer = If(Sprache = "D", 4, 5)
        Dim versatzBlock(2) As Integer
        Dim zeile As String

        lstKontrolle.Items.Clear()
        For p = 1 To pBlattDatenMax
            If BlattDaten(p, 1) <> 1 Then Continue For
            i = CInt(BlattDaten(p, 8))
            saite = CInt(BlattDaten(p, 3))
            block = If(BlattDaten(p, 10) = 2, 2, 1)
            versatz = ZitherTöne(saite) - NotenBild(i, 8)
            n = n + 1
            zeile = n & ".  " & BlattDaten(p, 5) & ". " & frmZitherSprache.UebersetzenWort("Stimme") & "  " & NotenName(NotenBild(i, 8), spalte) & _
                    "  -->  " & frmZitherSprache.UebersetzenWort("Saite") & " " & saite & " (" & NotenName(ZitherTöne(saite), spalte) & ")"
            If versatzBlock(block) = 0 Then versatzBlock(block) = versatz + 1000
            If versatz + 1000 <> versatzBlock(block) Then
                zeile = zeile & "   !"
                fehler = fehler + 1
            End If
            lstKontrolle.Items.Add(zeile)
        Next
        lstKontrolle.Items.Add("")
        lstKontrolle.Items.Add(n & " " & frmZitherSprache.UebersetzenWort("Noten") & ",  " & fehler & " " & frmZitherSprache.UebersetzenWort("Fehler"))
    End Sub

End Class
