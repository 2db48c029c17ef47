' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib): a host program with no COM here.
' Only the members that the program calls; the Listening area gives it its behaviour.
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
        Public currentPosition As Double
    End Class
End Namespace

Namespace Global.AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public OcxState As System.Windows.Forms.AxHost.State
        Public Ctlcontrols As New WMPLib.IWMPControls
        Public playState As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private mURL As String = ""

        Public Property URL As String
            Get
                Return mURL
            End Get
            Set(value As String)
                mURL = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
