''' <summary>
''' Stand-in for DirectShow's filter graph (QuartzTypeLib), a Windows renderer that is not here:
''' only what LectMp3 calls. It makes no sound. RenderFile fails on a file it cannot read, as
''' DirectShow does; Duration is the file's real length, read with TagLibSharp; CurrentPosition
''' runs with a clock while running and holds while paused or stopped.
''' </summary>
Public Class FilgraphManager
    Implements IBasicAudio, IMediaPosition, IMediaEvent

    Private mClock As New Stopwatch
    Private mDuration As Double = 0
    Private mVolume As Integer = 0

    Public Sub RenderFile(ByVal strFilename As String)
        Using vFile As TagLib.File = TagLib.File.Create(strFilename)
            mDuration = vFile.Properties.Duration.TotalSeconds
        End Using
    End Sub

    Public Sub Run()
        mClock.Start()
    End Sub

    Public Sub Pause()
        mClock.Stop()
    End Sub

    Public Sub [Stop]()
        mClock.Stop()
    End Sub

    Public Property Volume As Integer Implements IBasicAudio.Volume
        Get
            Return mVolume
        End Get
        Set(value As Integer)
            mVolume = value
        End Set
    End Property

    Public ReadOnly Property Duration As Double Implements IMediaPosition.Duration
        Get
            Return mDuration
        End Get
    End Property

    Public ReadOnly Property CurrentPosition As Double Implements IMediaPosition.CurrentPosition
        Get
            Return Math.Min(mClock.Elapsed.TotalSeconds, mDuration)
        End Get
    End Property
End Class

Public Interface IBasicAudio
    Property Volume As Integer
End Interface

Public Interface IMediaPosition
    ReadOnly Property Duration As Double
    ReadOnly Property CurrentPosition As Double
End Interface

Public Interface IMediaEvent
End Interface
