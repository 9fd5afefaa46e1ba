Imports System.IO
Imports System.Reflection

''' <summary>
''' The program's folder as FrmPrinc sees it (My.Application.Info.DirectoryPath): album folders of
''' silent WAV files and other files made for one test, FrmPrinc opened on it, and all of it removed
''' again, with the playlist, the log and ReadMe.txt; the settings go back to their defaults.
''' </summary>
Friend Class Prog
    Implements IDisposable

    Friend Shared ReadOnly Dir As String = LectMp3.My.Application.Info.DirectoryPath
    Friend Form As FrmPrinc
    Private mMade As New List(Of String) From {"playlist.xml", "LectMP3.log", "ReadMe.txt"}

    Friend Shared Function InDir(ParamArray pParts() As String) As String
        Return Path.Combine(Dir, Path.Combine(pParts))
    End Function

    ''' <summary>
    ''' Writes a silent 8 kHz, 8-bit mono WAV file of pSeconds, and the folders above it.
    ''' </summary>
    Friend Function Wav(pSeconds As Double, ParamArray pParts() As String) As String
        Dim vLength As Integer = CInt(8000 * pSeconds)
        Using vWriter As New BinaryWriter(File.Create(Made(pParts)))
            vWriter.Write("RIFF".ToCharArray) : vWriter.Write(36 + vLength) : vWriter.Write("WAVEfmt ".ToCharArray)
            vWriter.Write(16) : vWriter.Write(CShort(1)) : vWriter.Write(CShort(1)) : vWriter.Write(8000) : vWriter.Write(8000)
            vWriter.Write(CShort(1)) : vWriter.Write(CShort(8)) : vWriter.Write("data".ToCharArray) : vWriter.Write(vLength)
            vWriter.Write(New Byte(vLength - 1) {})
        End Using
        Return InDir(pParts)
    End Function

    Friend Function Text(pText As String, ParamArray pParts() As String) As String
        File.WriteAllText(Made(pParts), pText)
        Return InDir(pParts)
    End Function

    Private Function Made(pParts() As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(InDir(pParts)))
        mMade.Add(pParts(0))
        Return InDir(pParts)
    End Function

    Friend Function Open() As FrmPrinc
        Form = New FrmPrinc
        Form.Show()
        Pump()
        Return Form
    End Function

    Friend ReadOnly Property Audio As ClsAudio
        Get
            Return CType(Field(Form, "_mAudio"), ClsAudio)
        End Get
    End Property

    Friend ReadOnly Property Doc As ClsDocument
        Get
            Return CType(Field(Form, "DocXml"), ClsDocument)
        End Get
    End Property

    ''' <summary>
    ''' Checks or unchecks the tree node at pPath ("Racine/Rock/Live"), as a click on its box does.
    ''' </summary>
    Friend Function Check(pPath As String, pValue As Boolean) As TreeNode
        Dim vNode As TreeNode = Nothing
        For Each vName In pPath.Split("/"c)
            vNode = If(vNode Is Nothing, Form.TVAlbum.Nodes, vNode.Nodes).Cast(Of TreeNode).First(Function(n) n.Text = vName)
        Next
        vNode.Checked = pValue
        Pump()
        Return vNode
    End Function

    ''' <summary>
    ''' Waits until a file plays and the form and CtlInfoFichier, whose NewFile handler runs last,
    ''' have shown it, and returns the file. Until then the audio thread holds the queue's lock,
    ''' and a UI action that takes it would wait for ever.
    ''' </summary>
    Friend Function Playing() As ClsFichier
        Dim vFile As ClsFichier = Nothing
        WaitFor(Function()
                    vFile = Audio.Reading
                    Return Audio.TimeTotal > 0 AndAlso vFile IsNot Nothing AndAlso Form.LblFile.Text = vFile.FileTitle AndAlso
                        Field(Form.CtlInfoFichier, "mActRead") Is vFile
                End Function)
        Return vFile
    End Function

    Friend Function Log() As String
        Using vReader As New StreamReader(New FileStream(InDir("LectMP3.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return vReader.ReadToEnd
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
        Pump()
        For Each vName In mMade.Distinct
            If Directory.Exists(InDir(vName)) Then Directory.Delete(InDir(vName), True) Else File.Delete(InDir(vName))
        Next
        LectMp3.My.MySettings.Default.Reset()
    End Sub

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Friend Shared Function Field(pObject As Object, pName As String) As Object
        Return pObject.GetType.GetField(pName, Flags).GetValue(pObject)
    End Function

    ''' <summary>
    ''' Calls a private or protected method, such as an event handler or Control.OnKeyDown.
    ''' </summary>
    Friend Shared Function Invoke(pObject As Object, pName As String, ParamArray pArgs() As Object) As Object
        Return pObject.GetType.GetMethods(Flags).First(Function(m) m.Name = pName AndAlso m.GetParameters.Length = pArgs.Length).Invoke(pObject, pArgs)
    End Function

    Friend Shared Sub DoubleClick(pList As ListBox, pItem As Object)
        pList.SelectedItem = pItem
        Invoke(pList, "OnDoubleClick", EventArgs.Empty)
    End Sub

    Friend Shared Sub Key(pControl As Control, pKeys As Keys)
        Invoke(pControl, "OnKeyDown", New KeyEventArgs(pKeys))
        Pump()
    End Sub

    ''' <summary>
    ''' Lets this thread handle its messages (timers, Invoke from the audio thread) for a while.
    ''' </summary>
    Friend Shared Sub Pump(Optional pMilliseconds As Integer = 50)
        Application.DoEvents()
        Threading.Thread.Sleep(pMilliseconds)
        Application.DoEvents()
    End Sub

    Friend Shared Sub WaitFor(pCondition As Func(Of Boolean), Optional pSeconds As Double = 10)
        Dim vEnd As Date = Now.AddSeconds(pSeconds)
        Do Until pCondition()
            Assert.True(Now < vEnd, "Not reached in " & pSeconds & " s")
            Pump()
        Loop
    End Sub

    ''' <summary>
    ''' Runs pAction while a timer on this thread answers each message box with pAnswer; returns
    ''' the caption of the last one.
    ''' </summary>
    Friend Shared Function Answer(pAnswer As DialogResult, pAction As Action) As String
        Dim vCaption As String = Nothing
        Using vTimer As New Timer With {.Interval = 100}
            AddHandler vTimer.Tick, Sub()
                                        For Each vForm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToArray
                                            vCaption = vForm.Text
                                            vForm.DialogResult = pAnswer
                                        Next
                                    End Sub
            vTimer.Start()
            pAction()
        End Using
        Return vCaption
    End Function
End Class
