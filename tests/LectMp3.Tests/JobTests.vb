Imports System.IO
Imports System.Xml

''' <summary>
''' One test for each job of the player, through FrmPrinc as the program opens it.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' A folder without audio makes no album, albums are listed in name order, and the saved
    ''' settings reach the form as it opens.
    ''' </summary>
    <Fact>
    Public Sub Job01_StartShowsAlbumsAndSettings()
        Using p As New Prog
            ' Wav and Text create the folders above each file and record the top folder, so
            ' disposing Prog deletes it along with the playlist, log and ReadMe.txt.
            p.Wav(1, "Rock", "a.wav")
            p.Wav(1, "Jazz", "Live", "b.wav")
            ' x/Vide holds only a text file, and the root below is expected to list only Jazz and
            ' Rock, so a folder with no audio file makes no album.
            p.Text("x", "Vide", "notes.txt")
            ' The settings are saved before Open so that the form reads these values as it loads;
            ' disposing Prog resets them for the next test.
            With LectMp3.My.MySettings.Default
                .FormPos = New Point(40, 30) : .FormSize = New Size(640, 480) : .Volume = 3 : .ShowSeparate = True
                .Save()
            End With
            Dim f = p.Open()

            Dim vRoot = f.TVAlbum.Nodes(0)
            Assert.Equal("Racine", vRoot.Text)
            ' Jazz comes before Rock although Rock was written first, so sibling albums are sorted
            ' by name.
            Assert.Equal({"Jazz", "Rock"}, vRoot.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Nodes(0) is Jazz after sorting, and its sub-folder Live becomes a child node.
            Assert.Equal("Live", vRoot.Nodes(0).Nodes(0).Text)
            Assert.True(f.TVAlbum.CheckBoxes)
            Assert.Equal(New Point(40, 30), f.Location)
            Assert.Equal(New Size(640, 480), f.Size)
            Assert.Equal(3, f.TBVolume.Value)
            Assert.True(f.ChkShowSeparate.Checked)
            ' Log opens the file with FileShare.ReadWrite because the program keeps its writer
            ' open while it runs.
            Assert.Contains("Démarrage de LectMP3", p.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Job02_PlaylistFollowsTheDisk()
        Using p As New Prog
            ' Parti has no folder on disk and perdu.wav has no file, while a.wav carries read="1",
            ' which must survive the reload.
            p.Text("<playlist><album name=""Parti"" selected=""0""><file url=""x.wav"" /></album>" &
                   "<album name=""Rock"" selected=""0""><file url=""a.wav"" read=""1"" /><file url=""perdu.wav"" /></album></playlist>", "playlist.xml")
            p.Wav(1, "Rock", "a.wav")
            p.Wav(1, "Rock", "nouveau.wav")
            p.Wav(1, "Neuf", "c.wav")
            ' Opening matches the playlist against the disk and closing writes it back, so the XML
            ' below shows both steps.
            p.Open().Close()

            Dim vXml As New XmlDocument
            vXml.Load(Prog.InDir("playlist.xml"))
            ' Entries with nothing on disk are dropped, flags on kept entries stay, and files and
            ' folders found on disk are added.
            Assert.Null(vXml.SelectSingleNode("//album[@name='Parti']"))
            Assert.Null(vXml.SelectSingleNode("//file[@url='perdu.wav']"))
            Assert.Equal("1", vXml.SelectSingleNode("/playlist/album[@name='Rock']/file[@url='a.wav']/@read").Value)
            Assert.NotNull(vXml.SelectSingleNode("/playlist/album[@name='Rock']/file[@url='nouveau.wav']"))
            Assert.NotNull(vXml.SelectSingleNode("/playlist/album[@name='Neuf']/file[@url='c.wav']"))
        End Using
    End Sub

    <Fact>
    Public Sub Job03_CheckingAlbumsQueuesTheirFiles()
        Using p As New Prog
            ' Thirty-second files keep a track playing while the test checks and unchecks albums.
            p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Rock", "Live", "b.wav")
            p.Wav(30, "Rock", "Studio", "d.wav")
            p.Wav(30, "Jazz", "c.wav")
            Dim f = p.Open()
            ' The items' text is compared as a sorted list without duplicates, so the list box's
            ' order plays no part.
            Dim vListed = Function() String.Join(",", f.LstFic.Items.Cast(Of Object).Select(Function(o) o.ToString).Distinct.OrderBy(Function(s) s))

            ' Checking Rock also checks its sub-albums, so Rock's own a and the b and d below it
            ' are all queued.
            Dim vRock = p.Check("Racine/Rock", True)
            ' Each file is queued once, Rock's own as well as its two sub-albums'.
            Dim vQueued = p.Audio.ToRead.ToArray
            Assert.Equal(vQueued.Distinct, vQueued)
            Prog.WaitFor(Function() vListed() = "a,b,d")
            Assert.True(vRock.Nodes(0).Checked)
            ' Playing waits until the first file is shown, because until then the audio thread
            ' holds the queue's lock and the next check would block on it.
            p.Playing()

            ' Unchecking one sub-album also unchecks the parent, so Rock's a and Live's b leave
            ' and only Studio's d stays queued.
            p.Check("Racine/Rock/Live", False)
            Prog.WaitFor(Function() vListed() = "d")
            Assert.False(vRock.Checked)

            ' Checking the root checks every album below it, Jazz included.
            p.Check("Racine", True)
            Prog.WaitFor(Function() vListed() = "a,b,c,d")
            Assert.True(vRock.Checked AndAlso vRock.Nodes(0).Checked)
            p.Playing()

            p.Check("Racine", False)
            p.Check("Racine/Jazz", True)
            Prog.WaitFor(Function() vListed() = "c")
            ' Closing writes each album's selected flag: Jazz 1, Rock 0 because it is unchecked,
            ' and Live 0 along with it.
            f.Close()
            Dim vXml As New XmlDocument
            vXml.Load(Prog.InDir("playlist.xml"))
            Assert.Equal("1", vXml.SelectSingleNode("//album[@name='Jazz']/@selected").Value)
            Assert.Equal("0", vXml.SelectSingleNode("//album[@name='Rock']/@selected").Value)
            Assert.Equal("0", vXml.SelectSingleNode("//album[@name='Live']/@selected").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Job04_RandomPlaybackGoesOnAndStartsOver()
        Using p As New Prog
            ' Two-second files let several tracks end within the waits below.
            p.Wav(2, "Rock", "un.wav")
            p.Wav(2, "Rock", "deux.wav")
            Dim f = p.Open()
            ' A concurrent queue is used because NewFile may be raised away from the test's
            ' thread.
            Dim vTitles As New Concurrent.ConcurrentQueue(Of String)
            AddHandler p.Audio.NewFile, Sub(pFile) vTitles.Enqueue(pFile.FileTitle)
            p.Check("Racine/Rock", True)

            Dim vFirst = p.Playing()
            Assert.Equal(vFirst.FileTitle, f.NI.Text)
            ' Playing a file marks it read both on the object and in its playlist node.
            Assert.True(vFirst.Readed)
            Assert.Equal("1", vFirst.Node.Attributes("read").Value)
            ' Two files are queued and one has started, which leaves 1 to read.
            Assert.Equal("Liste des fichiers (2), reste 1 à lire", f.GPLstFic.Text)
            ' ## matches any two digits, so the tooltip shows elapsed over total time, with the 2
            ' s total written as 02.
            Prog.WaitFor(Function() f.TT.GetToolTip(f.PB) Like "## / 02")

            ' Three starts within 15 s require both files to end and a new round to begin.
            Prog.WaitFor(Function() vTitles.Count >= 3, 15)
            Dim vOrder = vTitles.ToArray
            ' Two successive starts differ, so no file repeats before the other one has played.
            Assert.NotEqual(vOrder(0), vOrder(1))
        End Using
    End Sub

    <Fact>
    Public Sub Job05_TrackInfoComesFromTheFileName()
        Using p As New Prog
            ' The name is split on " - " into artist, album and title.
            p.Wav(30, "Rock", "Artiste - Disque - Titre.wav")
            Dim f = p.Open()
            ' Before any file plays, the title box reads Non accessible.
            Assert.Equal("Non accessible", f.CtlInfoFichier.TxtTitle.Text)
            p.Check("Racine/Rock", True)
            Prog.WaitFor(Function() f.CtlInfoFichier.TxtTitle.Text = "Titre")
            Assert.Equal("Artiste", f.CtlInfoFichier.TxtInter.Text)
            Assert.Equal("Disque", f.CtlInfoFichier.TxtAlbum.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job06_PlayPauseHoldsAndResumes()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()

            Dim vImage = f.CmdPlay.Image
            ' The first click pauses playback and swaps the button's image.
            f.CmdPlay.PerformClick()
            Assert.True(p.Audio.IsPaused)
            Assert.NotSame(vImage, f.CmdPlay.Image)
            ' Elapsed time must stay the same across 400 ms of pumping while paused.
            Dim vHeld = p.Audio.TimeElapsed
            Prog.Pump(400)
            Assert.Equal(vHeld, p.Audio.TimeElapsed)

            ' MnuPause, the tray menu's Play/Pause item, resumes the same player.
            f.MnuPause.PerformClick()
            Assert.False(p.Audio.IsPaused)
            Prog.WaitFor(Function() p.Audio.TimeElapsed > vHeld)
        End Using
    End Sub

    <Fact>
    Public Sub Job07_NextPlaysAnotherFile()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Rock", "b.wav")
            p.Wav(30, "Rock", "c.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            Dim vFirst = p.Playing()
            ' CmdNext and the tray menu's MnuSuivant each start another file, and each wait
            ' returns once the new file is shown.
            f.CmdNext.PerformClick()
            Prog.WaitFor(Function() p.Playing() IsNot vFirst)
            Dim vSecond = p.Audio.Reading
            f.MnuSuivant.PerformClick()
            Prog.WaitFor(Function() p.Playing() IsNot vSecond)
            ' With three files, the third file of a round also differs from the first.
            Assert.NotSame(vFirst, p.Audio.Reading)
            ' Next on the last unplayed file starts a new round.
            f.CmdNext.PerformClick()
            Assert.NotNull(p.Playing())
        End Using
    End Sub

    <Fact>
    Public Sub Job08_DoubleClickPlaysTheChosenFile()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Rock", "b.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            Dim vFirst = p.Playing()

            ' DoubleClick selects the item and calls the list's protected OnDoubleClick, which
            ' raises the same event as a real double-click.
            Prog.DoubleClick(f.LstFic, f.LstFic.Items.Cast(Of ClsFichier).First(Function(x) x IsNot vFirst))
            Assert.NotSame(vFirst, p.Playing())

            ' Once the heard list is shown, the file already played moves there, and
            ' double-clicking it plays it again.
            f.ChkShowSeparate.Checked = True
            Prog.WaitFor(Function() f.LstFicHeard.Items.Contains(vFirst))
            Prog.DoubleClick(f.LstFicHeard, vFirst)
            Assert.Same(vFirst, p.Playing())
        End Using
    End Sub

    <Fact>
    Public Sub Job09_SavedVolumeAndSliderSetThePlayer()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            Dim f = p.Open()
            ' Setting Value raises no Scroll event, so OnScroll is called by reflection to run the
            ' form's handler.
            f.TBVolume.Value = 2
            Prog.Invoke(f.TBVolume, "OnScroll", EventArgs.Empty)
            p.Check("Racine/Rock", True)
            p.Playing()
            ' The volume is read from ClsAudio's private MediaControl field. Slider 2 gives -800,
            ' 7 gives -300 and 4 gives -600, which all fit (value - 10) × 100.
            Assert.Equal(-800, CType(Prog.Field(p.Audio, "MediaControl"), QuartzTypeLib.IBasicAudio).Volume)
        End Using

        ' The first Prog has reset the settings, so saving 7 here makes the next form start at 7.
        LectMp3.My.MySettings.Default.Volume = 7
        LectMp3.My.MySettings.Default.Save()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()
            Assert.Equal(-300, CType(Prog.Field(p.Audio, "MediaControl"), QuartzTypeLib.IBasicAudio).Volume)

            f.TBVolume.Value = 4
            Prog.Invoke(f.TBVolume, "OnScroll", EventArgs.Empty)
            Assert.Equal(-600, p.Audio.Volume)
            Assert.Equal(-600, CType(Prog.Field(p.Audio, "MediaControl"), QuartzTypeLib.IBasicAudio).Volume)
            ' The slider's new value is also kept in the settings.
            Assert.Equal(4, LectMp3.My.MySettings.Default.Volume)
        End Using
    End Sub

    <Fact>
    Public Sub Job10_HeardListShowsThePlayedFiles()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Rock", "b.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            Dim vPlayed = p.Playing()
            f.CmdNext.PerformClick()
            p.Playing()
            ' The heard list starts hidden because ShowSeparate was reset to false.
            Assert.False(f.LstFicHeard.Visible)

            f.ChkShowSeparate.Checked = True
            ' In separate mode the heard list holds only the first file, and the file now playing
            ' is in neither list. With both files played, none is left to read.
            Prog.WaitFor(Function() f.LstFicHeard.Visible AndAlso f.LstFicHeard.Items.Count = 1)
            Assert.Same(vPlayed, f.LstFicHeard.Items(0))
            Assert.Empty(f.LstFic.Items)
            Assert.Equal("Liste des fichiers (2), reste 0 à lire", f.GPLstFic.Text)
            ' Toggling the check box saves ShowSeparate at once.
            Assert.True(LectMp3.My.MySettings.Default.ShowSeparate)

            f.ChkShowSeparate.Checked = False
            Prog.WaitFor(Function() Not f.LstFicHeard.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Job11_LyricsShowHighlightAndSave()
        Using p As New Prog
            p.Wav(3, "Rock", "Chanson.wav")
            ' Each %00E8 or %00e8 stands for one character, è, and the file's lines end with LF
            ' alone.
            Dim vLyrics = p.Text("Premi%00E8re ligne" & vbLf & "Deuxi%00e8me ligne", "Rock", "Chanson.txt")
            Dim f = p.Open()
            Dim t = f.CtlText
            p.Check("Racine/Rock", True)
            p.Playing()

            ' The box shows the decoded text with CRLF line ends.
            Prog.WaitFor(Function() t.TxtText.Text = "Première ligne" & vbCrLf & "Deuxième ligne")
            Assert.Equal("Chanson", t.LblAct.Text)
            ' As the three-second track plays, the selection moves away from the start of the
            ' text.
            Prog.WaitFor(Function() t.TxtText.SelectionStart > 0)
            ' An edit left unchanged ends, though the file's line ends differ from the box's.
            t.CmdModif.PerformClick()
            Prog.Key(t.TxtText, Keys.Escape)
            Assert.True(t.TxtText.ReadOnly)

            t.CmdModif.PerformClick()
            Assert.False(t.TxtText.ReadOnly)
            t.TxtText.Text = "Nouveau texte"
            ' Ctrl+S writes the box's text to the lyrics file exactly as typed.
            Prog.Key(t.TxtText, Keys.Control Or Keys.S)
            Assert.Equal("Nouveau texte", File.ReadAllText(vLyrics))

            ' Escape after saving ends the edit and restores the button's caption.
            Prog.Key(t.TxtText, Keys.Escape)
            Assert.True(t.TxtText.ReadOnly)
            Assert.Equal("&Modifier", t.CmdModif.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job12_HelpWritesReadMeAndOpensNotepad()
        ' A private folder is put first on PATH. It holds a shell script named notepad.exe that
        ' writes its first argument to a file called args.
        Dim vBin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
        Dim vPath = Environment.GetEnvironmentVariable("PATH")
        Try
            File.WriteAllText(Path.Combine(vBin, "notepad.exe"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & vBin & "/args""" & vbLf)
            ' The script must be executable, and chmod and the ":" separator in PATH tie this test
            ' to a Unix-like system.
            Process.Start("chmod", "+x " & Path.Combine(vBin, "notepad.exe")).WaitForExit()
            Environment.SetEnvironmentVariable("PATH", vBin & ":" & vPath)
            Using p As New Prog
                Dim f = p.Open()
                CType(f.Controls.Find("CmdHelp", True)(0), Button).PerformClick()
                ' Help writes the Help resource to ReadMe.txt in the program's folder, then starts
                ' notepad with that path.
                Assert.Equal(LectMp3.My.Resources.Help, File.ReadAllText(Prog.InDir("ReadMe.txt")))
                Prog.WaitFor(Function() File.Exists(Path.Combine(vBin, "args")))
                Assert.Equal(Prog.InDir("ReadMe.txt"), File.ReadAllText(Path.Combine(vBin, "args")).Trim)
            End Using
        Finally
            ' PATH is restored and the folder removed even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", vPath)
            Directory.Delete(vBin, True)
        End Try
    End Sub

    <Fact>
    Public Sub Job13_TrayIconShowsHidesAndHoldsTheMenu()
        Using p As New Prog
            Dim f = p.Open()
            Assert.True(f.NI.Visible)
            ' The empty text is the menu's separator.
            Assert.Equal({"&Suivant", "Play/Pause", "", "Afficher/Masquer", "Fermer"}, f.NI.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))

            ' NI_MouseClick is called through reflection. A left click hides a shown form and
            ' shows a hidden one, while a right click leaves visibility alone.
            Prog.Invoke(f, "NI_MouseClick", f.NI, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.False(f.Visible)
            Prog.Invoke(f, "NI_MouseClick", f.NI, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Assert.False(f.Visible)
            Prog.Invoke(f, "NI_MouseClick", f.NI, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(f.Visible)

            ' The Afficher/Masquer item toggles the form in the same way.
            f.MnuShow.PerformClick()
            Assert.False(f.Visible)
            f.MnuShow.PerformClick()
            Assert.True(f.Visible)

            f.MnuClose.PerformClick()
            ' Fermer closes the program, and the wait lets the message loop carry the close
            ' through until the form is disposed.
            Prog.WaitFor(Function() f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Job14_CloseStopsAndSavesEverything()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            p.Text("paroles", "Rock", "a.txt")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()
            ' The audio thread is read from ClsAudio's private mThread field so the test can see
            ' that closing ends it.
            Dim vThread = CType(Prog.Field(p.Audio, "mThread"), Threading.Thread)
            ' A size set just before closing must still reach the settings.
            f.Size = New Size(650, 470)

            f.Close()
            Prog.WaitFor(Function() Not vThread.IsAlive)
            Dim vXml As New XmlDocument
            vXml.Load(Prog.InDir("playlist.xml"))
            ' The XPath finds a.wav only under a Rock album saved as selected. Its read flag and
            ' its texte attribute, which names a.txt, are checked next.
            Dim vFile = vXml.SelectSingleNode("/playlist/album[@name='Rock' and @selected='1']/file[@url='a.wav']")
            Assert.Equal("1", vFile.Attributes("read").Value)
            Assert.Equal("a.txt", vFile.Attributes("texte").Value)
            Assert.Equal(New Size(650, 470), LectMp3.My.MySettings.Default.FormSize)
            Assert.Equal(f.Location, LectMp3.My.MySettings.Default.FormPos)
            Assert.Equal(FormWindowState.Normal, LectMp3.My.MySettings.Default.WindowState)
            ' Closing hides the tray icon.
            Assert.False(f.NI.Visible)
            ' The log ends with the closing entry that CloseLog writes when pWriteEnd is true.
            Assert.EndsWith("Fermeture du journal" & Environment.NewLine, p.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Job15_DamagedPlaylistIsResetOrEndsTheProgram()
        Using p As New Prog
            p.Wav(1, "Rock", "a.wav")
            ' The file is valid XML, but its root is not playlist.
            p.Text("<liste />", "playlist.xml")
            ' When built directly, ClsDocument asks whether to reset. Answering No makes it throw
            ' and leaves the file as it was.
            Dim vError = Assert.ThrowsAny(Of Exception)(Sub() Prog.Answer(DialogResult.No, Sub() Call New ClsDocument(Prog.InDir("playlist.xml")).Dispose()))
            Assert.Contains("le fichier à charger est incorrecte", vError.Message)
            Assert.Contains("<liste />", File.ReadAllText(Prog.InDir("playlist.xml")))

            Dim f As FrmPrinc = Nothing
            ' Through the form, answering Yes resets the playlist, and Answer returns the caption
            ' of the dialog that was shown.
            Assert.Equal("Erreur de chargement", Prog.Answer(DialogResult.Yes, Sub() f = p.Open()))
            ' After the reset, the root's first child reads Rien à afficher.
            Assert.Equal("Rien à afficher", f.TVAlbum.Nodes(0).Nodes(0).Text)
            f.Close()
            Dim vXml As New XmlDocument
            vXml.Load(Prog.InDir("playlist.xml"))
            ' Closing writes a new document whose root is playlist.
            Assert.Equal("playlist", vXml.DocumentElement.Name)
        End Using
    End Sub

    <Fact>
    Public Sub Job16_UnhandledErrorIsLoggedShownAndEndsTheProgram()
        Using p As New Prog
            Dim f = p.Open()
            ' ExitApplication starts true, and the handler must leave it that way.
            Dim vArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, New InvalidOperationException("Panne simulée"))
            ' My.Application's protected OnUnhandledException is called by reflection, while the
            ' message box it shows is answered with OK.
            Dim vCaption = Prog.Answer(DialogResult.OK, Sub() Prog.Invoke(LectMp3.My.Application, "OnUnhandledException", vArgs))
            Assert.Equal("Exception non gérée", vCaption)
            Assert.True(vArgs.ExitApplication)
            Prog.WaitFor(Function() f.IsDisposed)
            ' The entry has priority Critique and source Application, and the exception's text
            ' follows on the next log line.
            Assert.Matches("Critique\tApplication\tUne exception non gérée[^\n]*\nSystem.InvalidOperationException: Panne simulée", p.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Job17_LogHoldsStartPlaysAndHandledErrors()
        Using p As New Prog
            Dim vGood = p.Wav(30, "Rock", "bon.wav")
            ' abime.wav holds plain text, so it cannot be opened as audio.
            p.Text("pas du son", "Rock", "abime.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()
            ' Log entries are tab-separated in the order time, priority, source, message.
            Assert.Contains("Info" & vbTab & "ClsAudio" & vbTab & "Lecture du fichier """ & vGood & """", p.Log)
            ' Choosing the damaged file makes its start fail, and the test waits for that failure
            ' to be logged as an error from ClsAudio.Start.
            Prog.DoubleClick(f.LstFic, f.LstFic.Items.Cast(Of ClsFichier).First(Function(x) x.FileTitle = "abime"))

            Prog.WaitFor(Function() p.Log.Contains("Erreur" & vbTab & "ClsAudio.Start" & vbTab & "Exception non gérée"))
            Assert.Contains("Info" & vbTab & "LectMP3" & vbTab & "Démarrage", p.Log)
        End Using
    End Sub
End Class
