Imports System.Threading

''' <summary>Startet das Programm wie der Benutzer und beantwortet seine Dialoge.</summary>
Friend Module Programm
    ' Die Standardinstanzen der Formulare des Programms
    Friend ReadOnly Formulare As Global.Zither.My.MyProject.MyForms = Global.Zither.My.MyProject.Forms

    Friend Sub Warten(ms As Integer)
        Dim Ende = DateTime.Now.AddMilliseconds(ms)
        Do While DateTime.Now < Ende
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Startet frmZither im Ordner mit einer deutschen Einstellungsdatei und wartet auf den ersten Tick.</summary>
    Friend Function Starten(Ordner As String) As frmZither
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        ChDir(Ordner)
        ZitherEinstellungen = Ordner & "\ZitherEinstellungen.txt"
        If Not File.Exists(ZitherEinstellungen) Then
            SubRoutinen.EinstellungenLesen()
            SubRoutinen.EinstellungenSpeichern(ZitherEinstellungen)
        End If
        Dim f = Formulare.frmZither
        f.Show()
        Dim Ende = DateTime.Now.AddSeconds(10)
        Do Until AufstartFertig Or DateTime.Now > Ende
            Warten(100)
        Loop
        Return f
    End Function

    ''' <summary>
    ''' Beantwortet die nächsten modalen Dialoge: ein Eingabefeld bekommt die nächste Antwort,
    ''' jeder Dialog wird mit OK geschlossen. Die Titel der Dialoge landen in der Liste.
    ''' </summary>
    ' Der Timer des letzten Aufrufs; ein neuer Aufruf hält ihn an
    Friend Beantworter As System.Windows.Forms.Timer

    Friend Function DialogeBeantworten(ParamArray Antworten() As String) As List(Of String)
        Dim Titel As New List(Of String)
        Dim Offen As New Queue(Of String)(Antworten)
        If Beantworter IsNot Nothing Then Beantworter.Stop()
        Dim t As New System.Windows.Forms.Timer With {.Interval = 150}
        Beantworter = t
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not d.Modal OrElse d.Tag Is "beantwortet" Then Continue For
                    d.Tag = "beantwortet"
                    Titel.Add(d.Text)
                    Dim Eingabe = AlleControls(d).OfType(Of TextBox)().FirstOrDefault()
                    If Eingabe IsNot Nothing And Offen.Count > 0 Then Eingabe.Text = Offen.Dequeue()
                    If TypeOf d.AcceptButton Is Button Then
                        CType(d.AcceptButton, Button).PerformClick()
                    Else
                        d.DialogResult = DialogResult.OK
                    End If
                Next
            End Sub
        t.Start()
        Return Titel
    End Function

    Private Function AlleControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(AlleControls(k)))
    End Function
End Module
