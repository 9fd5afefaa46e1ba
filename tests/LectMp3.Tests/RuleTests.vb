Imports System.IO
Imports System.Xml

' The rules, branches and error paths that the jobs rest on, grouped by class.

Public Class ClsFichierTests

    <Fact>
    Public Sub ArtistAlbumTitleComeFromOneToThreeParts()
        Using p As New Prog
            ' The four names have one part, two parts, two parts with an empty first part, and
            ' four parts.
            For Each vName In {"Seul titre", "Artiste - Titre", " - Sans artiste", "Un - Deux - Trois - Quatre"}
                p.Wav(1, "Rock", vName & ".wav")
            Next
            ' The first load makes the entries from the disk, the second from playlist.xml.
            For vLoad = 1 To 2
                Dim vDoc As New ClsDocument(Prog.InDir("playlist.xml"))
                ' Files are keyed by their name without the extension.
                Dim vFiles = vDoc.Albums("Rock").Fichiers
                ' vInfo joins artist, album and title with "|", so an empty field shows as nothing
                ' between two bars.
                Dim vInfo = Function(pKey As String) String.Join("|", vFiles(pKey).Auteur, vFiles(pKey).Album, vFiles(pKey).Title)
                ' One part is the title. Two parts are artist and title, with no album. An empty
                ' first part leaves the artist empty. More than three parts put Non récupérable in
                ' all three fields.
                Assert.Equal("||Seul titre", vInfo("Seul titre"))
                Assert.Equal("Artiste||Titre", vInfo("Artiste - Titre"))
                Assert.Equal("||Sans artiste", vInfo(" - Sans artiste"))
                Assert.Equal("Non récupérable|Non récupérable|Non récupérable", vInfo("Un - Deux - Trois - Quatre"))
                ' Dispose writes playlist.xml, which the second pass then reads.
                vDoc.Dispose()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LyricsDecodeEscapesAndEmptyTextDeletesTheFile()
        Using p As New Prog
            p.Wav(1, "Rock", "a.wav")
            ' %XXXX with four hex digits is one character: %0041 gives A, %00e9 gives é and %263A
            ' gives U+263A. %00G1 has a non-hex digit, "100% " has no digits and the final %00 has
            ' only two, so all three stay as written.
            Dim vLyrics = p.Text("%0041%00e9%00G1 100% %263A%00", "Rock", "a.txt")
            Dim vDoc As New ClsDocument(Prog.InDir("playlist.xml"))
            Dim vFile = vDoc.Albums("Rock").Fichiers("a")
            Assert.Equal("Aé%00G1 100% " & ChrW(&H263A) & "%00", vFile.Texte)

            ' Setting empty text deletes the lyrics file, and the texte attribute written on
            ' Dispose is empty.
            vFile.Texte = ""
            Assert.False(File.Exists(vLyrics))
            Assert.Equal("", vFile.Texte)
            vDoc.Dispose()
            Assert.Contains("texte=""""", File.ReadAllText(Prog.InDir("playlist.xml")))
        End Using
    End Sub
End Class

Public Class ClsAlbumTests

    <Fact>
    Public Sub TwoFilesOrAlbumsOfOneNameLoadAgain()
        Using p As New Prog
            ' a.mp3 and a.wav share the key a, and the XML check below shows that only a.wav is
            ' kept.
            p.Wav(1, "Rock", "a.mp3")
            p.Wav(1, "Rock", "a.wav")
            p.Wav(1, "Rock", "b.mp3")
            ' Opening and closing writes the playlist that the next line extends with a second
            ' Rock album.
            p.Open().Close()
            ' A second album node of the same name is skipped, with the entries it makes.
            File.WriteAllText(Prog.InDir("playlist.xml"), File.ReadAllText(Prog.InDir("playlist.xml")).Replace("</playlist>", "<album name=""Rock"" /></playlist>"))

            Dim vDoc As ClsDocument = Nothing
            ' The load runs on a background thread joined for 10 s, so a load that never ends
            ' fails the NotNull check instead of blocking the test run.
            Dim vLoad As New Threading.Thread(Sub() vDoc = New ClsDocument(Prog.InDir("playlist.xml"))) With {.IsBackground = True}
            vLoad.Start()
            If Not vLoad.Join(10000) Then vLoad.Abort()
            Assert.NotNull(vDoc)
            ' The root's first child is Rock, and the second Rock album adds no node of its own.
            Dim vRock = vDoc.GetTreeNode.Nodes(0)
            Assert.Equal("Rock", vRock.Text)
            Assert.Equal({"a", "b"}, CType(vRock.Tag, ClsAlbum).Fichiers.Keys)
            vDoc.Dispose()
            ' The refused a.mp3 leaves no entry, and no entry, the skipped album's too, names its
            ' audio file as its lyrics.
            Dim vXml As New XmlDocument
            vXml.Load(Prog.InDir("playlist.xml"))
            ' album[1] is the first Rock; the appended album is checked only through //file below.
            Dim vFiles = vXml.SelectNodes("/playlist/album[1]/file").Cast(Of XmlElement)
            Assert.Equal({"a.wav", "b.mp3"}, vFiles.Select(Function(x) x.GetAttribute("url")))
            ' Every file element, including those of the skipped album, has an empty texte
            ' attribute.
            Assert.All(vXml.SelectNodes("//file").Cast(Of XmlElement), Sub(x) Assert.Equal("", x.GetAttribute("texte")))
        End Using
    End Sub

    <Fact>
    Public Sub ParentSelectionFollowsItsSubAlbums()
        Using p As New Prog
            p.Wav(1, "Rock", "Live", "a.wav")
            p.Wav(1, "Rock", "Studio", "b.wav")
            ' The XML marks Rock as selected although Studio is not.
            p.Text("<playlist><album name=""Rock"" selected=""1""><album name=""Live"" selected=""1"" />" &
                   "<album name=""Studio"" selected=""0"" /></album></playlist>", "playlist.xml")
            Dim vDoc As New ClsDocument(Prog.InDir("playlist.xml"))
            Dim vRock = vDoc.Albums("Rock")
            ' Right after loading, Selected is the value stored in the XML.
            Assert.True(vRock.Selected)
            ' Building the tree recomputes Rock from its sub-albums: with one of the two
            ' unselected, Rock is unselected and its node unchecked.
            Dim vNode = vDoc.GetTreeNode.Nodes(0)
            Assert.False(vRock.Selected)
            Assert.False(vNode.Checked)

            ' Selecting the last unselected sub-album selects the parent and checks its node, and
            ' deselecting any sub-album clears the parent again.
            vRock.Albums("Studio").Selected = True
            Assert.True(vRock.Selected)
            Assert.True(vNode.Checked)
            vRock.Albums("Live").Selected = False
            Assert.False(vRock.Selected)
            vDoc.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub UncheckingThePlayingAlbumStopsIt()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Jazz", "b.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()

            ' Unchecking the playing file's album stops playback: the total time is 0, there is no
            ' current file, and the read list is emptied.
            p.Check("Racine/Rock", False)
            Prog.WaitFor(Function() f.LstFic.Items.Count = 0)
            Assert.Equal(0.0, p.Audio.TimeTotal)
            Assert.Null(p.Audio.Reading)
            Assert.Empty(p.Audio.Readed)
        End Using
    End Sub
End Class

Public Class ClsAudioTests

    <Fact>
    Public Sub FilesReadBeforeWaitForTheOthers()
        Using p As New Prog
            ' Only a.wav is unread, so it must play first whatever the random order.
            p.Text("<playlist><album name=""Rock"" selected=""1""><file url=""a.wav"" read=""0"" />" &
                   "<file url=""b.wav"" read=""1"" /><file url=""c.wav"" read=""1"" /></album></playlist>", "playlist.xml")
            For Each vName In {"a", "b", "c"}
                p.Wav(30, "Rock", vName & ".wav")
            Next
            ' Rock is already selected in the XML, so playback starts without a check.
            p.Open()
            Assert.Equal("a", p.Playing().FileTitle)
        End Using
    End Sub

    <Fact>
    Public Sub AFileGoneFromDiskLeavesTheQueue()
        Using p As New Prog
            Dim vGone = p.Wav(30, "Rock", "a.wav")
            p.Wav(30, "Rock", "b.wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            Assert.Equal("b", p.Playing().FileTitle)
            Dim vStarts As Integer = 0
            ' Starts are counted from this point, on whichever thread raises NewFile.
            AddHandler p.Audio.NewFile, Sub(pFile) Threading.Interlocked.Increment(vStarts)
            ' a.wav is deleted while b plays, so its file is missing when it comes up next.
            File.Delete(vGone)

            ' Next finds only a left in the queue. With a gone from disk it leaves the queue, and
            ' b starts again as the one new start.
            f.CmdNext.PerformClick()
            Prog.WaitFor(Function() vStarts = 1)
            Assert.Equal("b", p.Playing().FileTitle)
            Assert.Empty(p.Audio.ToRead)
        End Using
    End Sub
End Class

Public Class FrmPrincTests

    <Fact>
    Public Sub TimesShowAsHoursMinutesSeconds()
        Using p As New Prog
            Dim f = p.Open()
            ' 45 shows as seconds only. 125 is 2 min 5 s and shows as 02:05. 3725 is 1 h 2 min 5 s
            ' and shows as 1:02:05, with minutes and seconds padded to two digits.
            Assert.Equal("45", Prog.Invoke(f, "GetHMS", 45))
            Assert.Equal("02:05", Prog.Invoke(f, "GetHMS", 125))
            Assert.Equal("1:02:05", Prog.Invoke(f, "GetHMS", 3725))
        End Using
    End Sub

    <Fact>
    Public Sub TrayTextIsCutTo63Characters()
        Using p As New Prog
            Dim vName = "Un titre bien trop long pour tenir dans le texte de la zone de notification"
            p.Wav(30, "Rock", vName & ".wav")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            p.Playing()
            ' The 75-character title is cut to its first 60 characters plus "...", 63 characters
            ' in all.
            Assert.Equal(vName.Substring(0, 60) & "...", f.NI.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LettersNeedControlInTheListAndTheTree()
        Using p As New Prog
            For Each vName In {"a", "b", "c", "d"}
                p.Wav(30, "Rock", vName & ".wav")
            Next
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            Dim vFile = p.Playing()

            ' Plain P in the list and plain N in the tree neither pause nor skip.
            Prog.Key(f.LstFic, Keys.P)
            Prog.Key(f.TVAlbum, Keys.N)
            Assert.False(p.Audio.IsPaused)
            Assert.Same(vFile, p.Audio.Reading)

            ' With Control held, P in the list pauses, and the Pause key in the tree resumes.
            Prog.Key(f.LstFic, Keys.Control Or Keys.P)
            Assert.True(p.Audio.IsPaused)
            Prog.Key(f.TVAlbum, Keys.Pause)
            Assert.False(p.Audio.IsPaused)
            ' A button takes plain P, while the text box needs Ctrl+P.
            Prog.Key(f.CmdNext, Keys.P)
            Assert.True(p.Audio.IsPaused)
            Prog.Key(f.CtlText.TxtText, Keys.Control Or Keys.P)
            Assert.False(p.Audio.IsPaused)

            ' Next follows the same rule: Ctrl+N in the tree, plain N on a button, and Ctrl+N in
            ' the title box.
            Prog.Key(f.TVAlbum, Keys.Control Or Keys.N)
            vFile = p.Playing()
            Prog.Key(f.CmdPlay, Keys.N)
            Prog.WaitFor(Function() p.Playing() IsNot vFile)
            vFile = p.Audio.Reading
            Prog.Key(f.CtlInfoFichier.TxtTitle, Keys.Control Or Keys.N)
            Prog.WaitFor(Function() p.Playing() IsNot vFile)
        End Using
    End Sub
End Class

Public Class CtlTextTests

    <Fact>
    Public Sub EditRevertsEndsAndFollowsTheTrack()
        Using p As New Prog
            Dim vLyrics = p.Text("Original", "Rock", "a.txt")
            For Each vName In {"a", "b", "c"}
                p.Wav(30, "Rock", vName & ".wav")
            Next
            Dim f = p.Open()
            Dim t = f.CtlText
            p.Check("Racine/Rock", True)
            Dim vFirst = p.Playing()
            ' The first file is picked at random, so a, whose lyrics are a.txt, is chosen by
            ' double-click when needed.
            If vFirst.FileTitle <> "a" Then
                Prog.DoubleClick(f.LstFic, f.LstFic.Items.Cast(Of ClsFichier).First(Function(x) x.FileTitle = "a"))
            End If
            Prog.WaitFor(Function() t.TxtText.Text = "Original")

            ' Starting an edit makes the button offer to cancel it, and once the text changes the
            ' button offers to reload.
            t.CmdModif.PerformClick()
            Assert.Equal("&Annuler l'édition", t.CmdModif.Text)
            t.TxtText.Text = "Changé"
            Assert.Equal("&Recharger", t.CmdModif.Text)
            ' Reloading restores the file's text and keeps the edit open, and the next click ends
            ' the edit.
            t.CmdModif.PerformClick()
            Assert.Equal("Original", t.TxtText.Text)
            Assert.False(t.TxtText.ReadOnly)
            t.CmdModif.PerformClick()
            Assert.True(t.TxtText.ReadOnly)

            t.CmdModif.PerformClick()
            ' Saving empty text deletes the lyrics file.
            t.TxtText.Text = ""
            t.CmdSave.PerformClick()
            Assert.False(File.Exists(vLyrics))

            ' A track change during an edit keeps the box editable and offers to load the current
            ' title. Clicking then shows that title and ends the edit.
            f.CmdNext.PerformClick()
            Prog.WaitFor(Function() t.CmdModif.Text = "&Charger le titre actuel")
            Assert.False(t.TxtText.ReadOnly)
            t.CmdModif.PerformClick()
            Assert.Equal(p.Audio.Reading.FileTitle, t.LblAct.Text)
            Assert.True(t.TxtText.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyALoneLineEndBecomesCrLf()
        Using p As New Prog
            p.Wav(30, "Rock", "a.wav")
            ' The file separates its lines with a lone CR.
            Dim vLyrics = p.Text("un" & vbCr & "deux", "Rock", "a.txt")
            Dim f = p.Open()
            p.Check("Racine/Rock", True)
            ' On loading, the lone CR becomes CRLF.
            Prog.WaitFor(Function() f.CtlText.TxtText.Text = "un" & vbCrLf & "deux")

            f.CtlText.CmdModif.PerformClick()
            ' Saving writes the mixed line ends exactly as typed, including the lone LF.
            f.CtlText.TxtText.Text = "un" & vbCrLf & "deux" & vbLf & "trois"
            f.CtlText.CmdSave.PerformClick()
            Assert.Equal("un" & vbCrLf & "deux" & vbLf & "trois", File.ReadAllText(vLyrics))
        End Using
    End Sub
End Class
