Imports System.IO
Imports System.Xml

''' <summary>
''' The rules, branches and error paths that the jobs rest on, grouped by class.
''' </summary>
Public Class ClsAlbumTests

    <Fact>
    Public Sub TwoFilesOfOneNameLoadAgain()
        Using p As New Prog
            p.Wav(1, "Rock", "a.mp3")
            p.Wav(1, "Rock", "a.wav")
            p.Wav(1, "Rock", "b.mp3")
            p.Open().Close()

            Dim vDoc As ClsDocument = Nothing
            Dim vLoad As New Threading.Thread(Sub() vDoc = New ClsDocument(Prog.InDir("playlist.xml"))) With {.IsBackground = True}
            vLoad.Start()
            If Not vLoad.Join(10000) Then vLoad.Abort()
            Assert.NotNull(vDoc)
            Dim vRock = vDoc.GetTreeNode.Nodes(0)
            Assert.Equal("Rock", vRock.Text)
            Assert.Equal({"a", "b"}, CType(vRock.Tag, ClsAlbum).Fichiers.Keys)
            vDoc.Dispose()
        End Using
    End Sub
End Class
