' The main window of a music player. On load it reads the playlist document, restores the saved
' window placement and volume, and passes one ClsAudio instance to the document and to two child
' controls. It then fills the album tree from the document. A timer polls the player's ToRead,
' Readed and Reading collections and rebuilds the lists and the progress bar when the counts
' disagree. Player and child-control events that may come from another thread are marshalled with
' Invoke. Closing disposes the document, stops the player thread and saves the window state.
Imports System.IO
Imports LanvoZo

Friend Class FrmPrinc
    ''' <summary>
    ''' Lets PauseMusic and NextTitle re-enter themselves on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub MethodAction()

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set to Nothing on closing; the timer and the handlers that test for Nothing then stop using
    ''' the player.
    ''' </summary>
    Private WithEvents mAudio As ClsAudio = New ClsAudio
    ''' <summary>
    ''' The file last reported by NewFile; while it is Nothing the timer shows the idle progress
    ''' bar.
    ''' </summary>
    Private mActRead As ClsFichier = Nothing
    ''' <summary>
    ''' Re-entrancy guard: changing a node's Checked inside AfterCheck raises AfterCheck again.
    ''' </summary>
    Private mInSelectTV As Boolean = False
    ''' <summary>
    ''' The playlist, created by Analyse.
    ''' </summary>
    Private DocXml As ClsDocument = Nothing

#Region " Form "
    Private Sub FrmPrinc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NHLog.NHLog.CreateLog("LectMP3", "1.02", "Lecteur de fichiers musicaux")

        ' Must run first, since the lines below use DocXml.
        Analyse()

        My.MySettings.Default.Reload()
        Me.Location = My.MySettings.Default.FormPos
        Me.Size = My.MySettings.Default.FormSize
        Me.WindowState = My.MySettings.Default.WindowState

        ' All three receive the same instance, so they act on one player.
        DocXml.Audio = Me.mAudio
        Me.CtlText.Audio = Me.mAudio
        Me.CtlInfoFichier.Audio = Me.mAudio
        ' The slider shows the saved volume; the player gets it as on a slider move.
        Me.TBVolume_Scroll(Me.TBVolume, System.EventArgs.Empty)

        Me.TVAlbum.Nodes.Clear()
        ' The document's node becomes root node 0, which AfterCheck treats as the "all albums"
        ' node.
        Me.TVAlbum.Nodes.Add(DocXml.GetTreeNode)
        Me.TVAlbum.ExpandAll()
    End Sub

    ''' <summary>
    ''' Loads playlist.xml in the program's folder, so that the albums are the folders beside it.
    ''' </summary>
    Private Sub Analyse()
        DocXml = New ClsDocument(Path.Combine(My.Application.Info.DirectoryPath, "playlist.xml"))
    End Sub

    ''' <summary>
    ''' Runs on FormClosing: Mono's Application.Exit, which ends the program after an unhandled
    ''' exception, raises no FormClosed.
    ''' </summary>
    Private Sub FrmPrinc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The Nothing checks let this handler run a second time without a null reference.
        If DocXml IsNot Nothing Then
            DocXml.Dispose()
            DocXml = Nothing
        End If
        If Me.mAudio IsNot Nothing Then Me.mAudio.StopThread()
        Me.mAudio = Nothing

        ' A minimized state is never saved, so a restart uses the last normal or maximized values.
        If Me.WindowState = FormWindowState.Maximized Then
            My.MySettings.Default.WindowState = FormWindowState.Maximized
        ElseIf Me.WindowState = FormWindowState.Normal Then
            My.MySettings.Default.FormSize = Me.Size
            My.MySettings.Default.WindowState = FormWindowState.Normal
            My.MySettings.Default.FormPos = Me.Location
        End If
        ' A tray icon still shown at exit makes Mono's finalizer hang the process for a while.
        Me.NI.Visible = False
        ' Closed last so that the steps above can still write to the log.
        NHLog.NHLog.CloseLog(True)
    End Sub

    Private Sub TRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRefresh.Tick
        Dim iMaxSizeSeparate As Integer

        ' When the separate list first appears, it gets half of LstFic's current height.
        If (Not Me.LstFicHeard.Visible And Me.ChkShowSeparate.Checked) Then
            iMaxSizeSeparate = Me.LstFic.Height \ 2
            Me.LstFicHeard.Visible = Me.ChkShowSeparate.Checked
            Me.LstFicHeard.Height = iMaxSizeSeparate
        ElseIf (Me.LstFicHeard.Visible And Not Me.ChkShowSeparate.Checked) Then
            Me.LstFicHeard.Visible = Me.ChkShowSeparate.Checked
        End If

        If Me.mAudio IsNot Nothing Then
            ' In combined mode, the list is rebuilt only when its count matches neither
            ' ToRead+Readed nor that sum plus one for the playing file. For example, with 5 to
            ' read, 3 heard and one playing, 8 or 9 items are accepted and any other count
            ' triggers a rebuild. The rebuilt order is to-read, then heard, then the current file
            ' last.
            If Not (Me.LstFic.Items.Count = Me.mAudio.ToRead.Count + Me.mAudio.Readed.Count OrElse (Me.mAudio.Reading IsNot Nothing AndAlso Me.LstFic.Items.Count = Me.mAudio.ToRead.Count + Me.mAudio.Readed.Count + 1)) And Not Me.ChkShowSeparate.Checked Then
                Me.LstFic.Items.Clear()
                Me.LstFic.Items.AddRange(Me.mAudio.ToRead.ToArray)
                Me.LstFic.Items.AddRange(Me.mAudio.Readed.ToArray)
                If Me.mAudio.Reading IsNot Nothing Then Me.LstFic.Items.Add(Me.mAudio.Reading)
                Me.GPLstFic.Text = "Liste des fichiers (" & Me.LstFic.Items.Count & "), reste " & Me.mAudio.ToRead.Count & " à lire"
            End If
            ' In separate mode LstFic holds only ToRead and LstFicHeard only Readed. The playing
            ' file is in neither list but is added to the caption's total.
            If (Me.LstFic.Items.Count <> Me.mAudio.ToRead.Count Or Me.LstFicHeard.Items.Count <> Me.mAudio.Readed.Count) AndAlso Me.ChkShowSeparate.Checked Then
                Me.LstFic.Items.Clear()
                Me.LstFic.Items.AddRange(Me.mAudio.ToRead.ToArray)

                Me.LstFicHeard.Items.Clear()
                Me.LstFicHeard.Items.AddRange(Me.mAudio.Readed.ToArray)
                Me.GPLstFic.Text = "Liste des fichiers (" & Me.LstFic.Items.Count + Me.LstFicHeard.Items.Count + IIF(Me.mAudio.Reading IsNot Nothing, 1, 0) & "), reste " & Me.mAudio.ToRead.Count & " à lire"
            End If
        End If

        ' Idle display: a range of 0 to 2 with a value of 1 shows a half-filled bar.
        If Me.mActRead Is Nothing OrElse Me.mAudio Is Nothing Then
            Me.LblFile.Text = "Aucun titre ne joue actuellement"
            Me.PB.Maximum = 2
            Me.PB.Minimum = 0
            Me.PB.Value = 1
            Me.TT.SetToolTip(Me.PB, "Aucune lecture en cours")
        Else
            ' Maximum is set before Value so that Value falls in range. If assigning either
            ' throws, the timer slows to 3 s until a tick succeeds and sets it back to 250 ms.
            Try
                Me.PB.Maximum = Me.mAudio.TimeTotal
                Me.PB.Minimum = 0
                Me.PB.Value = Me.mAudio.TimeElapsed
                Me.TT.SetToolTip(Me.PB, Me.GetHMS(Me.mAudio.TimeElapsed) & " / " & Me.GetHMS(Me.mAudio.TimeTotal))
                Me.TRefresh.Interval = 250
            Catch ExcP As Exception
                Me.TRefresh.Interval = 3000
                NHLog.NHLog.AddLog("FrmPrinc.TRefresh_Tick", "Exception gérée : " & ExcP.ToString, NHLog.NHLog.EPrio.Moyen)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a time string by peeling off seconds, then minutes, then hours mod 24; each part
    ''' appears only if the remaining count is above zero. For example, 3725 gives "05", then 62
    ''' minutes gives "02:05", then 1 hour gives "1:02:05". An input of 45 gives just "45".
    ''' </summary>
    Private Function GetHMS(ByVal pSec As Integer) As String
        Dim sRet As String = ""
        sRet &= Format(pSec Mod 60, "00")
        pSec = (pSec - pSec Mod 60) \ 60
        If pSec > 0 Then
            sRet = Format(pSec Mod 60, "00") & ":" & sRet
            pSec = (pSec - pSec Mod 60) \ 60
        End If
        If pSec > 0 Then
            sRet = pSec Mod 24 & ":" & sRet
            pSec = (pSec - pSec Mod 24) \ 24
        End If
        Return sRet
    End Function
#End Region

#Region " TV Album "
    Private Sub TVAlbum_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVAlbum.AfterCheck

        If Me.mInSelectTV Then Return
        Me.mInSelectTV = True

        ' An album node's check drives its Selected flag. Unchecking one album unchecks the root,
        ' and the guard then ignores the root's AfterCheck, so the other albums keep their
        ' selection.
        If e.Node.Tag IsNot Nothing AndAlso TypeOf (e.Node.Tag) Is ClsAlbum Then
            CType(e.Node.Tag, ClsAlbum).Selected = e.Node.Checked
            If Not e.Node.Checked Then
                Me.TVAlbum.Nodes.Item(0).Checked = False
            End If
        ElseIf e.Node Is Me.TVAlbum.Nodes.Item(0) Then
            For Each T As TreeNode In e.Node.Nodes
                CType(T.Tag, ClsAlbum).Selected = e.Node.Checked
            Next
        End If

        Me.mInSelectTV = False
    End Sub
#End Region

#Region " Lecteur "
    Private Sub CmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNext.Click, MnuSuivant.Click
        If Me.mAudio Is Nothing Then Exit Sub
        ' There is no separate skip call: moving on is requested by stopping the current file
        ' through MusicStop.
        Me.mAudio.MusicStop()
    End Sub

    Private Sub LstFic_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFic.DoubleClick
        If Me.LstFic.SelectedIndex <= -1 OrElse Me.mAudio Is Nothing Then Exit Sub
        Me.mAudio.Start(CType(Me.LstFic.SelectedItem, ClsFichier))
    End Sub

    Private Sub LstFicHeard_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFicHeard.DoubleClick
        If Me.LstFicHeard.SelectedIndex <= -1 OrElse Me.mAudio Is Nothing Then Exit Sub
        Me.mAudio.Start(CType(Me.LstFicHeard.SelectedItem, ClsFichier))
    End Sub

    Private Sub CmdPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPlay.Click, MnuPause.Click
        ' The button image shows the action a click will do next: Pause while playing, Play while
        ' paused.
        If Me.mAudio.IsPaused Then
            Me.mAudio.MusicResume()
            Me.CmdPlay.Image = My.Resources.Pause
        Else
            Me.CmdPlay.Image = My.Resources.Play
            Me.mAudio.Pause()
        End If
    End Sub

    Private Sub NI_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NI.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        MnuShow_Click(Nothing, Nothing)
    End Sub

    Private Sub MnuShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuShow.Click
        ' Toggles visibility. On show, the saved state is restored, because a minimize only hides
        ' the form (see Resize) and never saves Minimized.
        Me.Visible = Not Me.Visible
        If Me.Visible Then
            Me.WindowState = My.MySettings.Default.WindowState
        End If
        ' Processes pending messages so that the form is shown before Select gives it focus.
        System.Windows.Forms.Application.DoEvents()
        If Me.Visible Then Me.Select()
    End Sub

    Private Sub MnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuClose.Click
        Me.Close()
    End Sub

    Private Sub FrmPrinc_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' Only a normal-state position is kept, so a maximized window does not overwrite it.
        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then My.MySettings.Default.FormPos = Me.Location
    End Sub

    Private Sub FrmPrinc_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The form is visible at this point, so the toggle hides it to the tray.
        If Me.WindowState = Windows.Forms.FormWindowState.Minimized Then
            MnuShow_Click(Nothing, Nothing)
        ElseIf Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            My.MySettings.Default.FormSize = Me.Size
            My.MySettings.Default.WindowState = Windows.Forms.FormWindowState.Normal
            My.MySettings.Default.FormPos = Me.Location
        Else
            My.MySettings.Default.WindowState = Windows.Forms.FormWindowState.Maximized
        End If
    End Sub

    Private Sub PauseMusic() Handles CtlInfoFichier.PauseMusic, CtlText.PauseMusic
        ' Invoke blocks the calling thread until the UI thread has run the handler.
        If Me.InvokeRequired Then
            Dim d As New MethodAction(AddressOf PauseMusic)
            Me.Invoke(d)
        Else
            Me.CmdPlay_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub NextTitle() Handles CtlInfoFichier.NextTitle, CtlText.NextTitle
        If Me.InvokeRequired Then
            Dim d As New MethodAction(AddressOf NextTitle)
            Me.Invoke(d)
        Else
            Me.CmdNext_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Ctl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstFic.KeyDown, CmdPrevious.KeyDown, CmdPlay.KeyDown, CmdNext.KeyDown, TBVolume.KeyDown, TVAlbum.KeyDown, ChkShowSeparate.KeyDown, CmdHelp.KeyDown, LstFicHeard.KeyDown
        ' And binds tighter than Or, so Pause always pauses. P and N act from any listed control
        ' except LstFic and TVAlbum, where Ctrl is also needed. For example, P alone in the tree
        ' does nothing, while Ctrl+P pauses.
        If (Keys.Pause = e.KeyCode) Or ((Not sender Is LstFic And Not sender Is TVAlbum) Or e.Control) And (e.KeyCode = Keys.P) Then
            Me.PauseMusic()
        ElseIf ((Not sender Is LstFic And Not sender Is TVAlbum) Or e.Control) And (e.KeyCode = Keys.N) Then
            Me.NextTitle()
        End If
    End Sub
#End Region

#Region " Jump "
    Private Sub CmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        ' Rewrites ReadMe.txt beside the program from the help resource each time, overwriting it,
        ' and then opens it in Notepad.
        My.Computer.FileSystem.WriteAllText(IO.Path.Combine(My.Application.Info.DirectoryPath, "ReadMe.txt"), My.Resources.Help, False)
        System.Diagnostics.Process.Start("notepad.exe", Path.Combine(My.Application.Info.DirectoryPath, "ReadMe.txt"))
    End Sub

    Private Sub TBVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBVolume.Scroll
        ' Slider maximum maps to 0 and each step below it subtracts 100. For example, with a
        ' maximum of 10, a value of 7 gives -300.
        Me.mAudio.Volume = (Me.TBVolume.Value - Me.TBVolume.Maximum) * 100
        My.MySettings.Default.Volume = Me.TBVolume.Value
    End Sub

    Delegate Sub SetTextCallback(ByVal pNewFile As ClsFichier)

    Private Sub mAudio_NewFile(ByVal pNewFile As ClsFichier) Handles mAudio.NewFile
        If Me.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf mAudio_NewFile)
            Me.Invoke(d, New Object() {pNewFile})
        Else
            ' The caption is computed before mActRead changes. The heard count and the playing
            ' file are added only in separate mode.
            Me.GPLstFic.Text = "Liste des fichiers (" & Me.LstFic.Items.Count + IIF(Me.ChkShowSeparate.Checked, Me.LstFicHeard.Items.Count + IIF(Me.mAudio.Reading IsNot Nothing, 1, 0), 0) & "), reste " & Me.mAudio.ToRead.Count & " à lire"

            Me.mActRead = pNewFile
            ' When the file is Nothing, the label and tray text keep the previous file's text; the
            ' timer shows the idle message.
            If Me.mActRead Is Nothing Then Exit Sub
            Me.LblFile.Text = Me.mActRead.FileTitle

            If Me.mActRead IsNot Nothing Then
                ' NotifyIcon.Text accepts at most 63 characters, so longer names are cut to 60
                ' plus "...", which is exactly 63.
                If Me.mActRead.ToString.Length > 63 Then
                    Me.NI.Text = Strings.Left(Me.mActRead.ToString, 60) & "..."
                Else
                    Me.NI.Text = Me.mActRead.ToString
                End If
            End If
        End If
    End Sub

    Private Sub GPLstFic_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPLstFic.Resize
        ' Keeps the check box aligned to the group box's right edge.
        Me.ChkShowSeparate.Left = Me.GPLstFic.Width - Me.ChkShowSeparate.Width
    End Sub

#End Region
End Class
