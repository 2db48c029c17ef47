''' <summary>
''' Vergrösserung des Hauptfensters um VGFaktor: die Design-Masse von frmZither und all seinen
''' Steuerelementen werden einmal gemerkt und dann immer von diesen Originalen aus skaliert.
''' </summary>
Module ZitherVergrösserung

    ' Original-Lage, -Grösse und -Schrift eines Steuerelements
    Private Structure OriginalMass
        Public Bereich As Rectangle
        Public Schrift As Font
    End Structure

    Private OriginalMasse As New Dictionary(Of Control, OriginalMass)
    Private OriginalFormGrösse As Size

    ' Original-Lage, -Grösse und -Schrift von frmZither und allen Steuerelementen merken
    Public Sub OriginalMasseSpeichern()
        OriginalMasse.Clear()
        OriginalFormGrösse = frmZither.ClientSize
        MasseSpeichern(frmZither)
    End Sub

    ' Gemerkte Masse mit VGFaktor vergrössern
    Public Sub Vergrössern()
        Dim ctl As Control

        frmZither.SuspendLayout()
        ' Die Schrift des Formulars bleibt: mit AutoScaleMode.Font würde eine neue Formular-Schrift
        ' alle Steuerelemente ein zweites Mal skalieren. Jedes Steuerelement bekommt seine eigene.
        frmZither.ClientSize = New Size(CInt(OriginalFormGrösse.Width * VGFaktor), CInt(OriginalFormGrösse.Height * VGFaktor))
        For Each ctl In OriginalMasse.Keys
            OriginalMassSetzen(ctl)
        Next
        frmZither.ResumeLayout()

        ' Bildschirm-Massstab des Zitherblatts (Pixel je mm) folgt der Vergrösserung
        Using g As Graphics = frmZither.CreateGraphics()
            PixelProMillimeter = g.DpiX / 25.4 * VGFaktor
        End Using
    End Sub

    ' Ein Steuerelement auf seine mit VGFaktor vergrösserten Original-Masse setzen
    ' (auch für die Ruhe-Position der Textfelder gebraucht)
    Public Sub OriginalMassSetzen(ByVal ctl As Control)
        Dim m As OriginalMass
        If OriginalMasse.TryGetValue(ctl, m) Then
            ctl.SetBounds(CInt(m.Bereich.Left * VGFaktor), CInt(m.Bereich.Top * VGFaktor),
                          CInt(m.Bereich.Width * VGFaktor), CInt(m.Bereich.Height * VGFaktor))
            ctl.Font = New Font(m.Schrift.FontFamily, m.Schrift.Size * VGFaktor, m.Schrift.Style, m.Schrift.Unit)
        End If
    End Sub

    Private Sub MasseSpeichern(ByVal eltern As Control)
        Dim ctl As Control
        Dim m As OriginalMass
        For Each ctl In eltern.Controls
            m.Bereich = ctl.Bounds
            m.Schrift = ctl.Font
            OriginalMasse(ctl) = m
            MasseSpeichern(ctl)
        Next
    End Sub

End Module
