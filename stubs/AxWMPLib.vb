' Stand-in for the Windows Media Player ActiveX control (AxWMPLib, a device).
' Only the members the program calls. It keeps the loaded URL and the time since play began; it plays no sound.
Namespace Global.AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Private mUrl As String
        Private mStarted As DateTime
        Private mPlaying As Boolean
        Public ReadOnly settings As New PlayerSettings
        Public ReadOnly Ctlcontrols As New PlayerControls(Me)
        Public OcxState As System.Windows.Forms.AxHost.State

        Public Property URL() As String
            Get
                Return mUrl
            End Get
            Set(ByVal value As String)
                mUrl = value
                mPlaying = Not String.IsNullOrEmpty(value) AndAlso settings.autoStart
                mStarted = DateTime.Now
            End Set
        End Property

        ''' <summary>Nothing while no media is loaded.</summary>
        Public ReadOnly Property currentMedia() As PlayerMedia
            Get
                If String.IsNullOrEmpty(mUrl) Then Return Nothing
                Return New PlayerMedia(mUrl)
            End Get
        End Property

        Friend ReadOnly Property Position() As Double
            Get
                If Not mPlaying Then Return 0
                Return (DateTime.Now - mStarted).TotalSeconds
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PlayerSettings
        Public autoStart As Boolean = True
    End Class

    Public Class PlayerControls
        Private ReadOnly owner As AxWindowsMediaPlayer
        Friend Sub New(ByVal player As AxWindowsMediaPlayer)
            owner = player
        End Sub
        ''' <summary>Seconds since play began.</summary>
        Public ReadOnly Property currentPosition() As Double
            Get
                Return owner.Position
            End Get
        End Property
    End Class

    Public Class PlayerMedia
        Private ReadOnly source As String
        Friend Sub New(ByVal url As String)
            source = url
        End Sub
        ''' <summary>Length in seconds: a local WAV file's from its header; any other media is taken as 4 minutes long.</summary>
        Public ReadOnly Property duration() As Double
            Get
                Try
                    If source.ToLower.EndsWith(".wav") AndAlso System.IO.File.Exists(source) Then
                        Dim b() As Byte = System.IO.File.ReadAllBytes(source)
                        Return (b.Length - 44) / BitConverter.ToInt32(b, 28)
                    End If
                Catch
                End Try
                Return 240
            End Get
        End Property
    End Class
End Namespace
