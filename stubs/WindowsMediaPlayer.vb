' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib): a host program with no COM here.
' Only the members that the program calls. It plays no sound: setting URL opens the MIDI file, takes its
' length from the file and reports playing (3) while Ctlcontrols.currentPosition advances with the clock,
' then stopped (1). Ctlcontrols.stop(), close() or an empty URL end it.
Namespace Global.WMPLib
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsMediaEnded = 8
        wmppsReady = 10
    End Enum

    Public Class IWMPMedia
        Public duration As Double
    End Class

    Public Class IWMPControls
        Public currentItem As New IWMPMedia
        Friend Start As Date
        Friend Läuft As Boolean

        ' Sekunden seit dem Start, höchstens die Länge des Stücks
        Public ReadOnly Property currentPosition As Double
            Get
                If Not Läuft Then Return 0
                Return Math.Min((Date.Now - Start).TotalSeconds, currentItem.duration)
            End Get
        End Property

        Public Sub [stop]()
            Läuft = False
        End Sub
    End Class
End Namespace

Namespace Global.AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public OcxState As System.Windows.Forms.AxHost.State
        Public Ctlcontrols As New WMPLib.IWMPControls
        Private Geladen As Boolean
        Private mURL As String = ""

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                If Not Geladen Then Return WMPLib.WMPPlayState.wmppsUndefined
                If Ctlcontrols.Läuft AndAlso (Date.Now - Ctlcontrols.Start).TotalSeconds < Ctlcontrols.currentItem.duration Then
                    Return WMPLib.WMPPlayState.wmppsPlaying
                End If
                Ctlcontrols.Läuft = False
                Return WMPLib.WMPPlayState.wmppsStopped
            End Get
        End Property

        ' Setzen öffnet die Datei und spielt sie ab (autoStart), "" schliesst sie
        Public Property URL As String
            Get
                Return mURL
            End Get
            Set(value As String)
                mURL = value
                Ctlcontrols.Läuft = False
                Geladen = value <> ""
                If Not Geladen Then Exit Property
                Ctlcontrols.currentItem.duration = MidiDauer(value.Replace("\"c, IO.Path.DirectorySeparatorChar))
                Ctlcontrols.Start = Date.Now
                Ctlcontrols.Läuft = True
            End Set
        End Property

        Public Sub close()
            URL = ""
        End Sub

        ' Länge einer Standard-MIDI-Datei in Sekunden: Summe der Delta-Zeiten je Spur mit den Tempo-Angaben
        Private Shared Function MidiDauer(datei As String) As Double
            Dim b() As Byte = IO.File.ReadAllBytes(datei)
            Dim teilung As Integer = CInt(b(12)) << 8 Or b(13)
            Dim spuren As Integer = CInt(b(10)) << 8 Or b(11)
            Dim p As Integer = 14
            Dim längste As Double = 0
            For s = 1 To spuren
                Dim länge As Integer = CInt(b(p + 4)) << 24 Or CInt(b(p + 5)) << 16 Or CInt(b(p + 6)) << 8 Or b(p + 7)
                Dim i As Integer = p + 8, ende As Integer = p + 8 + länge
                Dim sekunden As Double = 0, tempo As Double = 500000, status As Integer = 0
                Do While i < ende
                    Dim delta As Integer = 0
                    Do
                        delta = (delta << 7) Or (b(i) And &H7F)
                        i += 1
                    Loop While b(i - 1) >= &H80
                    sekunden += delta * tempo / teilung / 1000000.0
                    If b(i) >= &H80 Then status = b(i) : i += 1
                    If status = &HFF Then
                        Dim typ As Integer = b(i), n As Integer = b(i + 1)
                        If typ = &H51 Then tempo = CInt(b(i + 2)) << 16 Or CInt(b(i + 3)) << 8 Or b(i + 4)
                        i += 2 + n
                        If typ = &H2F Then Exit Do
                    ElseIf status = &HF0 Or status = &HF7 Then
                        i += 1 + b(i)
                    ElseIf (status And &HE0) = &HC0 Then
                        i += 1
                    Else
                        i += 2
                    End If
                Loop
                längste = Math.Max(längste, sekunden)
                p = ende
            Next
            Return längste
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
