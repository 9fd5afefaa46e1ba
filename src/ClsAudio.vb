' Plays a queue of files one at a time through a DirectShow FilgraphManager, loops the queue once
' every file has played, and picks the next file in a background thread. Start chooses a file,
' drops entries already flagged as played or no longer existing, builds a new graph, applies the
' stored volume and raises NewFile. MusicStop records the current file in mReaded and releases the
' graph. The thread begins in the constructor, polls every 100 ms, and calls MusicStop then Start
' when the current file is near its end or nothing is loaded while songs remain. Changes to
' mToRead and mReaded are wrapped in SyncLock on the list concerned.
Option Explicit On

Imports LanvoZo.NHLog

''' <summary>
''' Plays one file at a time through a DirectShow filter graph. mToRead holds songs not yet
''' played this round and mReaded holds played ones; a background thread moves to the next song.
''' </summary>
Class ClsAudio
    ''' <summary>
    ''' Graph for the current file; Nothing means nothing is loaded, which Pause, MusicResume,
    ''' Volume, the time properties and SubThread all test before using it.
    ''' </summary>
    Private MediaControl As QuartzTypeLib.FilgraphManager
    Private mIsPaused As Boolean = False
    Private mVolume As Integer = 0
    Private mReaded As New List(Of ClsFichier)
    Private mToRead As New List(Of ClsFichier)
    Private mReading As ClsFichier = Nothing
    Private mThread As Threading.Thread = Nothing
    ''' <summary>
    ''' Loop condition of SubThread; only StopThread clears it.
    ''' </summary>
    Private mCanRun As Boolean = True

    ''' <summary>
    ''' Raised at the end of Start, so when SubThread advances to the next song, handlers run on
    ''' that background thread, not the UI thread.
    ''' </summary>
    Public Event NewFile(ByVal pNewFile As ClsFichier)
    Public Sub New()
        ' Seeds Rnd from the tick count so the random order differs between runs.
        Randomize(Environment.TickCount)
        ' The thread starts before any song is added; while both lists are empty it only sleeps.
        mThread = New Threading.Thread(AddressOf Me.SubThread)
        mThread.Name = "Repetition de musique"
        mThread.Start()
    End Sub
    Public ReadOnly Property ToRead() As List(Of ClsFichier)
        Get
            Return mToRead
        End Get
    End Property
    Public ReadOnly Property Readed() As List(Of ClsFichier)
        Get
            Return mReaded
        End Get
    End Property
    Public ReadOnly Property Reading() As ClsFichier
        Get
            Return mReading
        End Get
    End Property
    Public ReadOnly Property IsPaused() As Boolean
        Get
            Return mIsPaused
        End Get
    End Property
    Private ReadOnly Property BasicAudio() As QuartzTypeLib.IBasicAudio
        Get
            Return CType(MediaControl, QuartzTypeLib.IBasicAudio)
        End Get
    End Property
    Private ReadOnly Property MediaEvent() As QuartzTypeLib.IMediaEvent
        Get
            Return CType(MediaControl, QuartzTypeLib.IMediaEvent)
        End Get
    End Property
    Private ReadOnly Property MediaPosition() As QuartzTypeLib.IMediaPosition
        Get
            Return CType(MediaControl, QuartzTypeLib.IMediaPosition)
        End Get
    End Property
    Public Function Paused() As Boolean
        Return Me.IsPaused
    End Function
    ''' <summary>
    ''' With pFile, plays that file; without it, picks from mToRead. If no playable file is found,
    ''' Start returns after the previous graph has already been stopped, leaving nothing loaded.
    ''' </summary>
    Public Sub Start(Optional ByVal pFile As ClsFichier = Nothing)
        Try
            ' Stopping first moves the current song into mReaded before the next one is chosen.
            If MediaControl IsNot Nothing Then
                MusicStop()
            End If

            SyncLock mToRead
                If pFile Is Nothing Then
                    Do
                        ' A random pick is used only when more than two songs are queued; with one
                        ' or two, the last item is taken instead.
                        If mToRead.Count > 2 Then
                            Dim lv As Integer
                            Do
                                ' CInt rounds, so the index can reach Count: with Count 5, a draw
                                ' of 0.95 gives 4.75, rounded to 5, and the loop draws again; a
                                ' draw of 0.73 gives 3.65, index 4.
                                lv = CInt(Rnd() * mToRead.Count)
                            Loop Until lv < mToRead.Count Or mToRead.Count = 0

                            mReading = mToRead.Item(lv)
                            ' Songs already flagged as played move to mReaded; files that no
                            ' longer exist leave the queue.
                            If mReading.Readed Then
                                mToRead.Remove(mReading)
                                SyncLock mReaded
                                    mReaded.Add(mReading)
                                End SyncLock
                                mReading = Nothing
                                Continue Do
                            ElseIf mReading.Exist Then
                                Exit Do
                            Else
                                mToRead.Remove(mReading)
                                mReading = Nothing
                                Continue Do
                            End If
                        ElseIf mToRead.Count = 0 Then
                            'pas de nouvelle chanson
                            'déplacage des anciennes chansons lues
                            If mReaded.Count > 0 Then
                                SyncLock mReaded
                                    ' Recycles every played song into the queue and clears their
                                    ' played flags, then the loop picks again from the refilled
                                    ' queue.
                                    mToRead.AddRange(mReaded)
                                    mReaded.Clear()
                                End SyncLock
                                For Each fichier As ClsFichier In mToRead
                                    fichier.Readed = False
                                Next
                                If mToRead.Count > 0 Then
                                    Continue Do
                                Else
                                    Exit Sub
                                End If
                            Else
                                'Rien ? 0 chanson ?
                                Exit Sub
                            End If
                        Else
                            mReading = mToRead.Item(mToRead.Count - 1)
                            If mReading.Readed Then
                                mToRead.Remove(mReading)
                                SyncLock mReaded
                                    mReaded.Add(mReading)
                                End SyncLock
                                mReading = Nothing
                                Continue Do
                            ElseIf mReading.Exist Then
                                Exit Do
                            Else
                                mToRead.Remove(mReading)
                                mReading = Nothing
                                Continue Do
                            End If
                        End If
                    Loop
                Else
                    mReading = pFile
                End If

                ' Needed for the pFile path, which skips the existence checks of the selection
                ' loop.
                If mReading.Exist Then
                Else
                    Exit Sub
                End If
                ' Removes every copy from both lists: the playing song is in neither, as Reading,
                ' until MusicStop counts it as played.
                While mToRead.IndexOf(mReading) <> -1
                    mToRead.Remove(mReading)
                End While
                While mReaded.IndexOf(mReading) <> -1
                    mReaded.Remove(mReading)
                End While

                NHLog.AddLog("ClsAudio", "Lecture du fichier """ & mReading.FileName & """", NHLog.EPrio.Info)
                ' The flag lets the pruning loops in SubThread and Start treat this file as
                ' played.
                mReading.Readed = True

                ' Each file gets a new graph; RenderFile builds the filter chain for the file's
                ' format.
                MediaControl = New QuartzTypeLib.FilgraphManager
                MediaControl.RenderFile(mReading.FileName)
                ' The new graph does not carry the previous graph's volume, so mVolume is applied
                ' again here.
                BasicAudio.Volume = mVolume
                mIsPaused = False
                MediaControl.Run()
                RaiseEvent NewFile(mReading)
                System.GC.Collect()
            End SyncLock

        Catch ex As Exception
            ' Errors are logged and not rethrown, so SubThread keeps polling after a file fails to
            ' render.
            NHLog.AddLog("ClsAudio.Start", "Exception non gérée : " & ex.ToString, NHLog.EPrio.Erreur)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no graph is loaded or playback is already paused; mIsPaused is the flag
    ''' MusicResume checks.
    ''' </summary>
    Public Sub Pause()
        If Not MediaControl Is Nothing And Not IsPaused Then
            mIsPaused = True
            MediaControl.Pause()
        End If
    End Sub
    Public Sub MusicResume()
        If Not MediaControl Is Nothing And IsPaused Then
            mIsPaused = False
            MediaControl.Run()
        End If
    End Sub
    ''' <summary>
    ''' The value is kept while nothing is loaded, and Start applies it to the next file. IBasicAudio
    ''' volume runs from -10000 (silence) to 0 (full) in hundredths of a decibel.
    ''' </summary>
    Public Property Volume() As Integer
        Get
            Return mVolume
        End Get
        Set(ByVal Value As Integer)
            mVolume = Value
            If Not MediaControl Is Nothing Then
                BasicAudio.Volume = mVolume
            End If
        End Set
    End Property
    ''' <summary>
    ''' Counts the current song as played, at most once, and releases the graph. While songs remain,
    ''' SubThread starts the next one about four polls later, so this alone does not keep playback
    ''' stopped.
    ''' </summary>
    Public Sub MusicStop()
        SyncLock Me
            If MediaControl IsNot Nothing Then
                SyncLock mReaded
                    ' mReading is cleared only when it is added here; if it was already in
                    ' mReaded, Reading keeps returning it.
                    If mReading IsNot Nothing AndAlso mReaded.IndexOf(mReading) = -1 Then
                        mReaded.Add(mReading)
                        mReading = Nothing
                    End If
                End SyncLock

                MediaControl.Stop()
                MediaControl = Nothing
                mIsPaused = False
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Position in seconds from IMediaPosition, or 0 when nothing is loaded; TimeTotal does the
    ''' same with the duration.
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As Double
        Get
            If Not MediaControl Is Nothing Then
                Return MediaPosition.CurrentPosition
            End If
            Return 0
        End Get
    End Property
    Public ReadOnly Property TimeTotal() As Double
        Get
            If Not MediaControl Is Nothing Then
                Return MediaPosition.Duration
            End If
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Clears the flag, then waits 200 ms, two poll periods, so the loop can exit by itself. Its
    ''' Finally sets mThread to Nothing, so Abort runs only if the thread is still alive.
    ''' </summary>
    Public Sub StopThread()
        If mThread IsNot Nothing Then
            mCanRun = False
            System.Threading.Thread.Sleep(200)
        End If
        If mThread IsNot Nothing Then
            mThread.Abort()
        End If
    End Sub
    ''' <summary>
    ''' First moves any entry already flagged as played from mToRead to mReaded, then polls until
    ''' mCanRun is cleared.
    ''' </summary>
    Private Sub SubThread()
        Try
            Dim lvIdlePolls As Integer = 0

            SyncLock mToRead
                For lv As Integer = 0 To mToRead.Count - 1
                    ' RemoveAt shrinks the list while the For bound stays fixed, so this guard
                    ' stops the loop early. lv -= 1 revisits the index that now holds the next
                    ' item: for [A played, B], A is removed, lv returns to -1, B is checked at 0,
                    ' and lv 1 exits.
                    If lv > mToRead.Count - 1 Then Exit For
                    If mToRead.Item(lv).Readed Then
                        SyncLock mReaded
                            mReaded.Add(mToRead.Item(lv))
                            mToRead.RemoveAt(lv)
                            lv -= 1
                        End SyncLock
                    End If
                Next
            End SyncLock
            While mCanRun
                Dim lvLect As QuartzTypeLib.FilgraphManager
                ' Reads the field once, so both position reads use the same graph even if
                ' MusicStop clears the field meanwhile.
                lvLect = MediaControl
                If Not lvLect Is Nothing Then
                    ' A file counts as finished once it is within 0.2 s of its duration.
                    If CType(lvLect, QuartzTypeLib.IMediaPosition).CurrentPosition >= CType(lvLect, QuartzTypeLib.IMediaPosition).Duration - 0.2 Then
                        ' The condition must hold on consecutive polls: the counter goes 1, 2, 3,
                        ' and the fourth poll advances, about 300 ms after the first.
                        If lvIdlePolls > 2 Then
                            MusicStop()
                            Me.Start()
                            lvIdlePolls = 0
                            SyncLock mToRead
                                For lv As Integer = 0 To mToRead.Count - 1
                                    If lv > mToRead.Count - 1 Then Exit For
                                    If mToRead.Item(lv).Readed Then
                                        SyncLock mReaded
                                            mReaded.Add(mToRead.Item(lv))
                                            mToRead.RemoveAt(lv)
                                            lv -= 1
                                        End SyncLock
                                    End If
                                Next
                            End SyncLock
                        Else
                            lvIdlePolls += 1
                        End If
                    Else
                        ' Resets the count when playback is outside the end window again, so only
                        ' consecutive polls count.
                        lvIdlePolls = 0
                    End If
                ElseIf mToRead.Count > 0 Or mReaded.Count > 0 Then
                    If lvIdlePolls > 2 Then
                        MusicStop()
                        Me.Start()
                        lvIdlePolls = 0
                        SyncLock mToRead
                            For lv As Integer = 0 To mToRead.Count - 1
                                If lv > mToRead.Count - 1 Then Exit For
                                If mToRead.Item(lv).Readed Then
                                    SyncLock mReaded
                                        mReaded.Add(mToRead.Item(lv))
                                        mToRead.RemoveAt(lv)
                                        lv -= 1
                                    End SyncLock
                                End If
                            Next
                        End SyncLock
                    Else
                        lvIdlePolls += 1
                    End If
                End If

                Threading.Thread.Sleep(100)
            End While
        Catch ex As System.Exception
            NHLog.AddLog("ClsAudio.SubThread", "Exception non gérée : " & ex.ToString, NHLog.EPrio.Erreur)
            ' The box is shown from the background thread; after it closes, the thread ends.
            Windows.Forms.MessageBox.Show(ex.ToString, "Erreur dans le thread", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' StopThread reads Nothing here as a sign that the thread has already ended.
            mThread = Nothing
        End Try
    End Sub
End Class
