Imports System.Xml

''' <summary>
''' Album for one folder: its XML node, its sub-albums and audio files keyed by name, and a
''' selection flag kept in step with the tree checkbox, the "selected" attribute and the playback
''' queue.
''' </summary>
Friend Class ClsAlbum
    Inherits ClsBaseXml
    Implements IPath

    Private mAlbums As New SortedList(Of String, ClsAlbum)
    Private mFichiers As New SortedList(Of String, ClsFichier)
    Private mName As String

    Private mPath As String

    Private mSelected As Boolean
    Private mTreeNode As TreeNode = Nothing
    Private mAudio As ClsAudio = Nothing
    ''' <summary>
    ''' True while the Selected setter runs. A nested set returns at once, and SetSel neither
    ''' notifies the parent nor changes the queue during the update.
    ''' </summary>
    Private mInPropertySet As Boolean = False 'accesseur de propriété

    ''' <summary>
    ''' Loads an existing album node and drops children whose file or folder is gone. It then adds
    ''' folders and audio files that are on disk but not yet in the playlist.
    ''' </summary>
    Friend Sub New(ByVal pParent As ClsBaseXml, ByVal pNode As XmlNode)
        MyBase.New(pParent, pNode)
        Application.DoEvents()

        mName = Me.GetAttribut("name")
        ' The parent must implement IPath. This album's folder is the parent's path plus the name
        ' attribute.
        mPath = IO.Path.Combine(CType(Me.Parent, IPath).Path, mName)
        If Not IO.Directory.Exists(mPath) Then
            ' DelNode removes this node from the XML and disposes this object before the throw, so
            ' the caller only has to skip it.
            Me.DelNode()
            Throw New Exception("Le dossier """ & mPath & """ n'existe pas")
        End If

        Try
            ' A missing attribute gives "" and CBool throws, so it counts as unselected. "1" reads
            ' as True and "0" as False.
            mSelected = CBool(Me.GetAttribut("selected"))
        Catch ex As Exception
            mSelected = False
        End Try

        EvtSelChange()

        ' A child whose folder is gone removes its own XML node and throws. That discards
        ' everything loaded and repeats the pass over the shorter child list. The loop ends only
        ' after a pass where no child removed its node.
        Dim vReload As Boolean = True
        While vReload
            vReload = False
            'Chargement des fichiers et dossiers
            Try
                For Each vNode As XmlNode In Me.Node.ChildNodes
                    Try 'Si le fichier / dossier n'existe plus, on ne le charge pas
                        If vNode.Name = "album" Then
                            Dim vAlbum As New ClsAlbum(Me, vNode)
                            mAlbums.Add(vAlbum.Name, vAlbum)
                        ElseIf vNode.Name = "file" Then
                            Dim vFile As New ClsFichier(Me, vNode)
                            mFichiers.Add(vFile.ToString, vFile)
                        End If
                    Catch ex As Exception
                        ' A child that throws and keeps its node, such as a duplicate key in Add
                        ' or a folder that cannot be read, is skipped and the children are not
                        ' reloaded.
                        If vNode.ParentNode Is Nothing Then
                            vReload = True
                        End If
                    End Try
                Next
            Finally

            End Try

            'Si erreur relancer tout
            If vReload Then
                If mAlbums IsNot Nothing Then
                    For Each vAlbum In mAlbums.Values
                        vAlbum.Dispose()
                    Next
                    mAlbums.Clear()
                End If
                If mFichiers IsNot Nothing Then
                    For Each vFichier In mFichiers.Values
                        vFichier.Dispose()
                    Next
                    mFichiers.Clear()
                End If
            End If
        End While

        'On verifie que des dossiers n'aient pas été rajouter en dehors du programme
        Dim vDir As New IO.DirectoryInfo(Me.Path)
        ' Equal counts skip the scan, so new folders are found only when the count differs. Paths
        ' are compared ignoring case, as Windows does.
        If vDir.GetDirectories.Length <> mAlbums.Count Then 'Vérification du nombre pour gain de vitesse
            For Each vDirInfo As IO.DirectoryInfo In vDir.GetDirectories
                Dim vExiste As Boolean = False
                For Each vAlbum As ClsAlbum In mAlbums.Values
                    If vAlbum.Path.ToLower = vDirInfo.FullName.ToLower Then
                        vExiste = True
                        Exit For
                    End If
                Next
                If Not vExiste Then
                    ' Creates the XML node for the folder and scans its own subfolders and files.
                    ' A folder that cannot be read is logged and its new node, the last one, taken
                    ' out of the playlist.
                    Try
                        Dim vNewAlbum As New ClsAlbum(Me, vDirInfo)
                        mAlbums.Add(vNewAlbum.Name, vNewAlbum)
                    Catch ex As Exception
                        Me.Node.RemoveChild(Me.Node.LastChild)
                        LanvoZo.NHLog.NHLog.AddLog("ClsAlbum.New", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)
                    End Try
                End If
            Next
        End If
        Application.DoEvents()

        'On récupères les fichiers dans le dossier actuel
        Dim vListFileInfo As New List(Of IO.FileInfo)
        ' Each extension is queried separately, so the list is grouped by extension, not by name.
        Dim vFiltre() As String = "wav;mp3;wma;mid".Split(";"c)
        For Each vExt As String In vFiltre
            vListFileInfo.AddRange(vDir.GetFiles("*." & vExt))
        Next

        'On verifie que des fichiers n'aient pas été rajouter en dehors du programme
        If vListFileInfo.Count <> mFichiers.Count Then
            For Each vFileInfo As IO.FileInfo In vListFileInfo
                Dim vExiste As Boolean = False
                For Each vFichier As ClsFichier In mFichiers.Values
                    If vFileInfo.FullName.ToLower = vFichier.FileName.ToLower Then
                        vExiste = True
                        Exit For
                    End If
                Next

                If Not vExiste Then
                    Dim vNewFichier As New ClsFichier(Me, vFileInfo)
                    ' Two files of one name with other extensions share a key: the second is
                    ' logged and its node taken out of the playlist, as in the folder constructor.
                    Try
                        mFichiers.Add(vNewFichier.ToString, vNewFichier)
                    Catch ex As Exception
                        Me.Node.RemoveChild(vNewFichier.Node)
                        LanvoZo.NHLog.NHLog.AddLog("ClsAlbum.New", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds an album for a folder not yet in the playlist. It appends a new unselected node under
    ''' the parent, or under the document root when the parent has no node, and scans the folder
    ''' recursively.
    ''' </summary>
    Friend Sub New(ByVal pParent As ClsBaseXml, ByVal pDir As IO.DirectoryInfo)
        MyBase.New(pParent, pParent.Document.CreateElement("album"))
        If pParent.Node Is Nothing Then
            pParent.Document.DocumentElement.AppendChild(Me.Node)
        Else
            pParent.Node.AppendChild(Me.Node)
        End If

        mName = pDir.Name
        Me.SetAttribut("name", mName)
        mPath = pDir.FullName

        Me.SetAttribut("selected", "0")
        mSelected = False

        'On verifie que des dossiers n'aient pas été rajouter en dehors du programme
        If pDir.GetDirectories.Length <> mAlbums.Count Then 'Vérification du nombre pour gain de vitesse
            For Each vDirInfo As IO.DirectoryInfo In pDir.GetDirectories
                Dim vExiste As Boolean = False
                For Each vAlbum As ClsAlbum In mAlbums.Values
                    If vAlbum.Path.ToLower = vDirInfo.FullName.ToLower Then
                        vExiste = True
                        Exit For
                    End If
                Next
                If Not vExiste Then
                    Try
                        Dim vNewAlbum As New ClsAlbum(Me, vDirInfo)
                        mAlbums.Add(vNewAlbum.Name, vNewAlbum)
                    Catch ex As Exception
                        Me.Node.RemoveChild(Me.Node.LastChild)
                        LanvoZo.NHLog.NHLog.AddLog("ClsAlbum.New", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)
                    End Try
                End If
            Next
        End If

        'On récupères les fichiers dans le dossier actuel
        Dim vListFileInfo As New List(Of IO.FileInfo)
        Dim vFiltre() As String = "wav;mp3;wma;mid".Split(";"c)
        For Each vExt As String In vFiltre
            vListFileInfo.AddRange(pDir.GetFiles("*." & vExt))
        Next
        Application.DoEvents()

        'On verifie que des fichiers n'aient pas été rajouter en dehors du programme
        If vListFileInfo.Count <> mFichiers.Count Then
            For Each vFileInfo As IO.FileInfo In vListFileInfo
                Dim vExiste As Boolean = False
                For Each vFichier As ClsFichier In mFichiers.Values
                    If vFileInfo.FullName.ToLower = vFichier.FileName.ToLower Then
                        vExiste = True
                        Exit For
                    End If
                Next

                If Not vExiste Then
                    Dim vNewFichier As New ClsFichier(Me, vFileInfo)
                    Try
                        mFichiers.Add(vNewFichier.ToString, vNewFichier)
                    Catch ex As Exception
                        'On peut avoir deux fois le même fichier dans le même dossier lors du chargement de la playlist
                        '  Ex : Fichier.mp3 et Fichier.MP3, le système de fichier windows s'en fou mais pas le dictionnaire qui ne différencie pas Majuscule et Minuscule
                        Me.Node.RemoveChild(vNewFichier.Node)
                        LanvoZo.NHLog.NHLog.AddLog("ClsAlbum.New", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)
                    End Try
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Children are disposed before the base clears Parent, Node and Document. Afterwards Albums
    ''' and Fichiers return Nothing.
    ''' </summary>
    Friend Overrides Sub Dispose()
        'On désalloue mémoire
        If mAlbums IsNot Nothing Then
            For Each vAlbum In mAlbums.Values
                vAlbum.Dispose()
            Next

            mAlbums.Clear()
        End If
        mAlbums = Nothing

        If mFichiers IsNot Nothing Then
            For Each vFichier In mFichiers.Values
                vFichier.Dispose()
            Next
            mFichiers.Clear()
        End If
        mFichiers = Nothing

        MyBase.Dispose() 'L'appel se fait toujours à la fin de la routine, pour être assuré qu'il n'y aura pas malloc()
    End Sub

    ''' <summary>
    ''' Returns Nothing for an album with no files and no visible sub-album, so empty folders stay
    ''' out of the tree. With visible children, the album's selection is reset to "all sub-albums
    ''' selected": one of two sub-albums unchecked makes the album unchecked.
    ''' </summary>
    Friend Function GetTreeNode() As TreeNode
        ThrowDispose()
        Dim vNodeChild As New List(Of TreeNode)
        Dim vNode As TreeNode
        Dim vAllSelected As Boolean = True
        For Each vAlbum In mAlbums.Values
            Dim vNodeN As TreeNode = vAlbum.GetTreeNode
            If vNodeN IsNot Nothing Then vNodeChild.Add(vNodeN)
            If vAlbum.Selected = False Then
                vAllSelected = False
            End If
        Next

        If vNodeChild.Count = 0 Then
            If mFichiers.Count = 0 Then
                Return Nothing
            Else
                vNode = New TreeNode(mName, 1, 1)
            End If
        Else
            vNode = New TreeNode(mName, 1, 1, vNodeChild.ToArray)
        End If


        If mSelected <> vAllSelected And vNodeChild.Count > 0 Then
            Me.SetSel(vAllSelected)
        End If

        vNode.Checked = mSelected
        ' Tag links the tree node back to this album. mTreeNode lets later selection changes
        ' update the checkbox.
        vNode.Tag = Me
        mTreeNode = vNode
        Return vNode
    End Function

    Public ReadOnly Property Path As String Implements IPath.Path
        Get
            Return mPath
        End Get
    End Property

    Public Sub Save(Optional ByVal pShowMessage As Boolean = True) Implements IPath.Save
        ThrowDispose()
        CType(Me.Parent, IPath).Save(pShowMessage)
    End Sub

    Public ReadOnly Property Albums As SortedList(Of String, ClsAlbum)
        Get
            Return mAlbums
        End Get
    End Property

    Public ReadOnly Property Fichiers As SortedList(Of String, ClsFichier)
        Get
            Return mFichiers
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    ''' <summary>
    ''' Setting the value cascades to every sub-album, then asks the parent album to recheck its
    ''' state once.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return mSelected
        End Get

        Set(ByVal pValue As Boolean)
            If mSelected = pValue Then Return
            If mInPropertySet Then Return Else mInPropertySet = True

            mSelected = pValue
            For Each vAlbum In mAlbums.Values
                vAlbum.Selected = pValue 'ajout pour le controle de la méthode propriété de Selected de ClsFichier
            Next
            If mTreeNode IsNot Nothing Then mTreeNode.Checked = pValue
            If TypeOf (Me.Parent) Is ClsAlbum Then
                CType(Me.Parent, ClsAlbum).CtrlSel()
            End If
            ' Each child's setter calls CtrlSel on this album. While only some children are
            ' updated, that can change mSelected through SetSel, so the requested value is
            ' restored here.
            mSelected = pValue
            If mSelected Then
                SetAttribut("selected", "1")
            Else
                SetAttribut("selected", "0")
            End If

            mInPropertySet = False
            EvtSelChange()
        End Set
    End Property

    ''' <summary>
    ''' Changes only this album, leaving sub-albums untouched. It is used when the selection follows
    ''' the children.
    ''' </summary>
    Private Sub SetSel(ByVal pValue As Boolean)
        If mSelected = pValue Then Return
        mSelected = pValue
        If Not mInPropertySet AndAlso TypeOf (Me.Parent) Is ClsAlbum Then
            CType(Me.Parent, ClsAlbum).CtrlSel()
        End If
        If mTreeNode IsNot Nothing Then mTreeNode.Checked = mSelected
        If mSelected Then
            SetAttribut("selected", "1")
        Else
            SetAttribut("selected", "0")
        End If
        ' During the Selected setter, its own EvtSelChange queues or removes the files once.
        If Not mInPropertySet Then EvtSelChange()
    End Sub

    ''' <summary>
    ''' An album with at least one sub-album is selected only when all of them are. With none, its
    ''' own value stands. The attribute is rewritten either way.
    ''' </summary>
    Private Sub CtrlSel()
        Dim vAllSelected As Boolean = True
        For Each vAlbum As ClsAlbum In mAlbums.Values
            If vAlbum.Selected = False Then
                vAllSelected = False
            End If
        Next

        If mSelected <> vAllSelected And mAlbums.Count > 0 Then
            Me.SetSel(vAllSelected)
        End If

        If mSelected Then
            SetAttribut("selected", "1")
        Else
            SetAttribut("selected", "0")
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while no audio is attached. Selecting appends this album's files to ToRead.
    ''' Deselecting stops playback if the current file belongs here, then removes the files from
    ''' ToRead and Readed. Sub-albums handle their own files through their own setters.
    ''' </summary>
    Private Sub EvtSelChange()
        If mAudio Is Nothing Then Exit Sub

        If mSelected Then
            'On eset mené à selectionner
            mAudio.ToRead.AddRange(mFichiers.Values)
        Else
            'On eset mené à deselectionner
            If mFichiers.Values.IndexOf(mAudio.Reading) > -1 Then mAudio.MusicStop()
            SyncLock mAudio.ToRead
                For Each vFichier As ClsFichier In mFichiers.Values
                    mAudio.ToRead.Remove(vFichier)
                Next
            End SyncLock
            SyncLock mAudio.Readed
                For Each vFichier As ClsFichier In mFichiers.Values
                    mAudio.Readed.Remove(vFichier)
                Next
            End SyncLock
        End If

    End Sub
    ''' <summary>
    ''' Propagates to all sub-albums first. A selected album then queues its files, because the
    ''' constructor's EvtSelChange ran before any audio was attached.
    ''' </summary>
    Public Property Audio As ClsAudio
        Get
            Return mAudio
        End Get
        Set(value As ClsAudio)
            mAudio = value
            For Each vAlbum As ClsAlbum In mAlbums.Values
                vAlbum.Audio = value
            Next
            'Si Audio<>nothing et si l'album est selectionner, alors mettre dans toRead l'ensemble des fichiers
            If mAudio IsNot Nothing AndAlso mSelected Then
                mAudio.ToRead.AddRange(mFichiers.Values)
            End If
        End Set
    End Property
End Class
