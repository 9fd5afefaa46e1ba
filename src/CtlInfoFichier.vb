' Shows the title, performer and album of the file the attached ClsAudio is playing, and turns
' shortcut keys into events for the host. Assigning Audio subscribes to that object's NewFile
' event. Each notification is routed onto the UI thread and stored through ActRead, whose setter
' redraws the three boxes through RefreshValues.
Imports System.Threading
Imports System.Windows.Forms
Imports LanvoZo.NHLog
Imports System.Timers

Friend Class CtlInfoFichier

#Region "Declaration"
    Private WithEvents mAudio As ClsAudio = Nothing


    Private mActRead As ClsFichier = Nothing
    Private mModifFic As ClsFichier = Nothing

    'Pause, etc... evenement levé par ce controle, intercepté event key-down
    Public Event PauseMusic()
    Public Event NextTitle()

    '-- Delegates pour la prise en charge du multi thread
    Delegate Sub SetTextCallback(ByVal pNewFile As ClsFichier)
#End Region

#Region " Properties "
    Public Property Audio() As ClsAudio
        Get
            Return Me.mAudio
        End Get
        Set(ByVal Value As ClsAudio)
            ' Assigning the WithEvents field also moves the NewFile handler from the previous
            ' object to the new one. The redraw that follows uses the stored file, not Value.
            Me.mAudio = Value

            Me.RefreshValues()
        End Set
    End Property


    Private Property ActRead() As ClsFichier
        Get
            Return Me.mActRead
        End Get
        Set(ByVal Value As ClsFichier)
            Me.mActRead = Value
            Me.RefreshValues()
        End Set
    End Property

#End Region

    Private Sub RefreshValues()

        ' The boxes are filled only while mModifFic is Nothing. With no current file, each box
        ' shows "Non accessible".
        If Me.mModifFic Is Nothing Then
            'On affiche le titre actuel 
            If Not Me.mActRead Is Nothing Then
                Me.TxtTitle.Text = Me.mActRead.Title
                Me.TxtInter.Text = Me.mActRead.Auteur
                Me.TxtAlbum.Text = Me.mActRead.Album
            Else
                Me.TxtTitle.Text = "Non accessible"
                Me.TxtInter.Text = "Non accessible"
                Me.TxtAlbum.Text = "Non accessible"
            End If
        Else
            'On vérifie si le titre actuel est  celui qui est modifié ou pas ...
            If Me.mModifFic Is Me.mActRead Then
            Else
            End If
        End If

    End Sub


    Private Sub mAudio_NewFile(ByVal pNewFile As ClsFichier) Handles mAudio.NewFile

        'On  verifie si l'appel est en multi thread
        If Me.TxtTitle.InvokeRequired = True Then
            Dim d As New SetTextCallback(AddressOf mAudio_NewFile)
            Me.Invoke(d, New Object() {pNewFile})
        Else
            Me.ActRead = pNewFile
        End If
    End Sub

    Private Sub Ctl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtInter.KeyDown, TxtTitle.KeyDown, TxtAlbum.KeyDown
        ' Pause or Ctrl+P asks the host to pause, and Ctrl+N asks for the next title; other keys
        ' are ignored.
        If Keys.Pause = e.KeyCode Or (e.Control And e.KeyCode = Keys.P) Then
            RaiseEvent PauseMusic()
        ElseIf e.Control And e.KeyCode = Keys.N Then
            RaiseEvent NextTitle()
        End If
    End Sub

End Class
