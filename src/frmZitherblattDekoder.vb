''' <summary>
''' Zitherblatt-Dekoder: Noten aus einem Zitherblatt zurückgewinnen (Zitherblatt - Dekodieren, frmZither.Zitherblatt.vb).
''' Aus der Saite jeder Note des gezeigten Zitherblatts (BlattDaten) ihr Ton, aus der Reihenfolge
''' der Elemente die Zeit; das Ergebnis ist ein neues Notenblatt (C-Dur, Taktart der ersten Zeile),
''' gespeichert wird es mit der Endung "(dec)" (StatusSpeichernUnter "Dekoder").
''' </summary>
Public Class frmZitherblattDekoder

    ' Pixel je 1/32 auf dem Notenblatt (Viertel = 40). Wie beim MusicXML-Lesen beginnt jeder Takt mit
    ' 2 * xRaster Platz: dort stehen Taktstrich, Wiederholung und Teil-Nummer, die Noten danach.
    ' Akkorde, Pausen, Striche und Teile kommen aus der ersten Stimme (die zweite hat dieselben).
    Private Const xJeZweiunddreissigstel As Integer = 5

    Private Sub frmZitherblattDekoder_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DekoderAktiv = True
    End Sub

    Private Sub frmZitherblattDekoder_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        DekoderAktiv = False
    End Sub

    ''' <summary>Formular zeigen und das Dekodieren starten.</summary>
    Public Sub ZitherblattDekodierung()
        Dim p, q, t, x, zeile, lage, ton, stimme, takt, zeilenDauer, anzahl, versatz, zeileAlt As Integer
        Dim strich As Boolean
        Dim kreuz(NotenPosMax) As Boolean
        Dim taktartAlt As Short = Taktart(1)
        Dim ersteStimme As Integer = CInt(BlattDaten(1, 5))

        If ZitherBlattAktiv = False Or pBlattDatenMax < 1 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zuerst ein Zitherblatt zeigen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zitherblatt-Dekoder"))
            Exit Sub
        End If

        ' Eine Zeile fasst ganze Takte mit ihrem Platz davor in 600 der 640 Pixel von NotenAnfangX bis NotenEndeX
        takt = 32
        If taktartAlt Mod 10 > 0 Then takt = (taktartAlt \ 10) * 32 \ (taktartAlt Mod 10)
        zeilenDauer = takt * Math.Max(1, 600 \ (takt * xJeZweiunddreissigstel + 2 * xRaster))

        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
        For zeile = 0 To ZeilenMax + 1
            Tonart(zeile) = 0
            Taktart(zeile) = taktartAlt
        Next

        For p = 1 To pBlattDatenMax
            ' Der zweite Block zählt nur mit einer anderen Stimme (nicht die versetzte Kopie bei tief/hoch)
            If BlattDaten(p, 10) = 2 And CInt(BlattDaten(p, 5)) = ersteStimme Then Exit For
            If p > 1 And BlattDaten(p, 10) = 2 And BlattDaten(p - 1, 10) <> 2 Then t = 0 : zeileAlt = 0
            stimme = CInt(BlattDaten(p, 5))
            zeile = t \ zeilenDauer + 1
            x = t Mod zeilenDauer
            If (BlattDaten(p, 1) = 4 Or BlattDaten(p, 1) = 6) And x = 0 And t > 0 Then
                ' Taktstrich und Wiederholung Ende am Zeilenende
                zeile = zeile - 1
                x = zeilenDauer
            End If
            ' Der Zeilenanfang gilt als Strich; nach einem Strich rücken Akkord, Note und Pause 2 * xRaster weiter
            If zeile <> zeileAlt Then versatz = 0 : strich = True : zeileAlt = zeile : Array.Clear(kreuz, 0, kreuz.Length)
            If strich And BlattDaten(p, 1) <= 3 Then versatz = versatz + 2 * xRaster : strich = False
            x = NotenAnfangX + x * xJeZweiunddreissigstel + versatz
            If zeile > ZeilenMax Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt hat mehr als 9 Zeilen !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Der Rest wird nicht ausgegeben"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zitherblatt-Dekoder"))
                Exit For
            End If
            If q + 3 > SpeicherVoll Then Exit For
            Select Case BlattDaten(p, 1)
                Case 1
                    ' Ton der Saite, auf das Notensystem geholt; zwischen zwei Stammtönen mit Kreuz,
                    ' ein Stammton nach einem Kreuz auf seiner Linie im Takt mit Auflösungszeichen
                    ton = ZitherTöne(CInt(BlattDaten(p, 3)))
                    Do While ton > NotenMidi(NotenPosMax)
                        ton = ton - 12
                    Loop
                    Do While ton < NotenMidi(1)
                        ton = ton + 12
                    Loop
                    lage = Array.IndexOf(NotenMidi, ton, 1)
                    If lage < 1 Or lage > NotenPosMax Then
                        lage = Array.IndexOf(NotenMidi, ton - 1, 1)
                        XML_Zeile(q, zeile, x - 10, NotenPosY(lage), 1, 0, 0, lage, 0)
                        kreuz(lage) = True
                    ElseIf kreuz(lage) Then
                        XML_Zeile(q, zeile, x - 10, NotenPosY(lage), -2, 0, 0, lage, 0)
                        kreuz(lage) = False
                    End If
                    XML_Zeile(q, zeile, x, NotenPosY(lage) + 1, CInt(BlattDaten(p, 4)), If(BlattDaten(p, 4) = 32, -stimme, stimme), NotenMidi(lage), lage, stimme)
                    t = t + CInt(BlattDaten(p, 4))
                    anzahl = anzahl + 1
                Case 2
                    If stimme = ersteStimme Then XML_Zeile(q, zeile, x, NotenPosY(10), CInt(BlattDaten(p, 4)), 0, 0, 10, stimme)
                    t = t + CInt(BlattDaten(p, 4))
                Case 3
                    If stimme = ersteStimme Then
                        XML_Zeile(q, zeile, x - AkkordNameÜberstand(CInt(BlattDaten(p, 4)), Tonart(zeile)), NotenPosY(0) + 8, CInt(BlattDaten(p, 4)), 0, 0, 0, 0)
                        If BlattDaten(p, 7) = 1 Then XML_Zeile(q, zeile, x + 8, NotenPosY(0) + 8, 109, 0, 0, 0, 0)
                    End If
                Case 4, 5, 6
                    ' Taktstrich 103, Wiederholung Anfang 104 / Ende 105 auf der Mittellinie
                    If stimme = ersteStimme Then XML_Zeile(q, zeile, x, NotenPosY(10), CInt(BlattDaten(p, 1)) + 99, 0, 0, 10, 0)
                    strich = True
                    Array.Clear(kreuz, 0, kreuz.Length)
                Case 7
                    ' Teil-Nummer 111..114 über der Zeile
                    If stimme = ersteStimme Then XML_Zeile(q, zeile, x, -NotenPosY(0) - 6, CInt(BlattDaten(p, 4)) + 110, 0, 0, 0, 0)
            End Select
        Next

        pNotenBildMax = q
        pNotenBild = q + 1
        SortierenNotenBild()
        NotenZählen()
        StatusDatenVorhanden = True
        AlleMenuEnabled()
        NotenBlattRetten()
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        StatusSpeichernUnter = "Dekoder"
        DatenGeändert = True
        ObersteZeile = 1
        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            NotenblattZeichnen(ObersteZeile)
        End If

        Me.Show()
        Text = frmZitherSprache.UebersetzenWort("Zitherblatt-Dekoder")
        lblDekoder.Text = frmZitherSprache.UebersetzenSatz("Noten vom Zitherblatt dekodieren") & ":  " & anzahl & " " & frmZitherSprache.UebersetzenWort("Noten")
    End Sub

End Class
