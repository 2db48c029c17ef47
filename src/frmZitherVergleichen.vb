''' <summary>
''' Datei - Vergleichen: das Notenblatt mit einer anderen Datei vergleichen.
''' Das Ergebnis geht über VergleichNoten / VergleichNotenFehler / VergleichenAktiv an das Notenblatt.
''' </summary>
Public Class frmZitherVergleichen

    ''' <summary>Andere Datei wählen, lesen und mit dem Notenblatt vergleichen.</summary>
    Public Sub Vergleichen()
        With frmZither.CommonDialogDateiOpen
            .InitialDirectory = Pfad
            .FileName = ""
            .FilterIndex = 1
            If Sprache = "D" Then .Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
            If Sprache = "F" Then .Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
            If Sprache = "E" Then .Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then DateiVergleichen(.FileName)
        End With
    End Sub

    ''' <summary>
    ''' VergleichNoten(1, i, ..) = Einträge der anderen Datei, VergleichNoten(2, i, ..) = das Notenblatt.
    ''' VergleichNotenFehler = -1, wo die andere Seite keinen Eintrag mit gleichen Spalten 1..7 hat
    ''' (Zeile, x, y, Wert, Art, Nummer, Verschiebung: was das Notenblatt zeichnet).
    ''' </summary>
    Friend Sub DateiVergleichen(ByVal Datei As String)
        Dim ff As Integer = FreeFile()
        Dim Text As String = ""
        Dim Wert As Single
        Dim TonartDatei(ZeilenMax + 1) As Short
        Dim TaktartDatei(ZeilenMax + 1) As Short
        Dim NotenDatei(SpeicherVoll, 13) As Integer
        Dim MaxDatei As Integer
        Dim i, j As Integer
        Dim Fehler1, Fehler2 As Integer

        Try
            FileOpen(ff, Datei, OpenMode.Input)
            ' Kopf überspringen: 2 Texte, 14 Zahlen, DiverseFunktionen
            Input(ff, Text)
            Input(ff, Text)
            For i = 1 To 15
                Input(ff, Wert)
            Next
            NotenDatenLesen(ff, TonartDatei, TaktartDatei, NotenDatei, MaxDatei)
            FileClose(ff)
        Catch ex As Exception
            FileClose(ff)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            Exit Sub
        End Try

        Array.Clear(VergleichNoten, 0, VergleichNoten.Length)
        Array.Clear(VergleichNotenFehler, 0, VergleichNotenFehler.Length)
        VergleichNotenMax1 = pNotenBildMax
        VergleichNotenMax2 = MaxDatei
        For i = 1 To MaxDatei
            For j = 1 To 13
                VergleichNoten(1, i, j) = NotenDatei(i, j)
            Next
        Next
        For i = 1 To pNotenBildMax
            For j = 1 To 13
                VergleichNoten(2, i, j) = NotenBild(i, j)
            Next
        Next

        ' Gelöschte Einträge (Zeile 0) zählen nicht
        For i = 1 To MaxDatei
            If VergleichNoten(1, i, 1) > 0 And Not EintragGefunden(1, i, 2, pNotenBildMax) Then
                VergleichNotenFehler(1, i) = -1
                Fehler1 = Fehler1 + 1
            End If
        Next
        For i = 1 To pNotenBildMax
            If VergleichNoten(2, i, 1) > 0 And Not EintragGefunden(2, i, 1, MaxDatei) Then
                VergleichNotenFehler(2, i) = -1
                Fehler2 = Fehler2 + 1
            End If
        Next

        VergleichenAktiv = True
        NotenblattZeichnen(ObersteZeile)

        lblVergleichen.Text = IO.Path.GetFileName(Datei) & vbCrLf &
            Fehler1 & " " & frmZitherSprache.UebersetzenSatz("Einträge nur in dieser Datei (farbig markiert)") & vbCrLf &
            Fehler2 & " " & frmZitherSprache.UebersetzenSatz("Einträge nur im Notenblatt")
        Me.Text = frmZitherSprache.UebersetzenWort("Vergleichen")
        Me.Show()
    End Sub

    ' Hat Seite b einen Eintrag mit denselben Spalten 1..7 wie Eintrag i der Seite a?
    Private Function EintragGefunden(ByVal a As Integer, ByVal i As Integer, ByVal b As Integer, ByVal MaxB As Integer) As Boolean
        Dim k, j As Integer
        For k = 1 To MaxB
            For j = 1 To 7
                If VergleichNoten(a, i, j) <> VergleichNoten(b, k, j) Then Exit For
            Next
            If j > 7 Then Return True
        Next
        Return False
    End Function

End Class
