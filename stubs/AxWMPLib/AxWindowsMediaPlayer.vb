' Stands in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer).
' No audio: it only keeps a play position that runs with real time and paints it as text.

Namespace AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly _controls As WMPControls
        Private ReadOnly _timer As Timer
        Private _url As String = ""

        Public Sub New()
            _controls = New WMPControls(Me)
            _timer = New Timer()
            _timer.Interval = 250
            AddHandler _timer.Tick, AddressOf Timer_Tick
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.Black
            ForeColor = Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ' Only stored; the designer assigns what an empty .resx gives, Nothing.
        Public Property OcxState As AxHost.State

        Public Property URL As String
            Get
                Return _url
            End Get
            Set(value As String)
                _url = If(value, "")
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Ctlcontrols As WMPControls
            Get
                Return _controls
            End Get
        End Property

        ' Called by the controls object when playing starts or stops.
        Friend Sub PlayStateChanged(playing As Boolean)
            _timer.Enabled = playing
            Invalidate()
        End Sub

        Private Sub Timer_Tick(sender As Object, e As EventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(BackColor)
            Dim pos As Integer = CInt(Math.Floor(_controls.currentPosition))
            Dim text As String = If(_url = "", "(keine Datei)", System.IO.Path.GetFileName(_url)) & vbCrLf &
                String.Format("{0}:{1:00}", pos \ 60, pos Mod 60) & "  " & If(_controls.IsPlaying, "spielt", "gestoppt")
            Using b As New SolidBrush(ForeColor)
                e.Graphics.DrawString(text, Font, b, 4, 4)
            End Using
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Stands in for the player's Ctlcontrols object: play, stop and the position in seconds.
    Public Class WMPControls
        Private ReadOnly _owner As AxWindowsMediaPlayer
        Private ReadOnly _clock As New Stopwatch()
        Private _startPos As Double

        Friend Sub New(owner As AxWindowsMediaPlayer)
            _owner = owner
        End Sub

        Friend ReadOnly Property IsPlaying As Boolean
            Get
                Return _clock.IsRunning
            End Get
        End Property

        Public Property currentPosition As Double
            Get
                ' Position keeps growing for as long as the clock runs, because there is no media
                ' length to stop at; the real player stops at the end of the media item.
                Return _startPos + _clock.Elapsed.TotalSeconds
            End Get
            Set(value As Double)
                _startPos = Math.Max(0, value)
                If _clock.IsRunning Then _clock.Restart() Else _clock.Reset()
                _owner.Invalidate()
            End Set
        End Property

        Public Sub play()
            If _clock.IsRunning Then Return
            _startPos = currentPosition
            _clock.Restart()
            _owner.PlayStateChanged(True)
        End Sub

        Public Sub [stop]()
            If Not _clock.IsRunning Then Return
            _startPos = currentPosition
            _clock.Reset()
            _owner.PlayStateChanged(False)
        End Sub
    End Class

End Namespace
