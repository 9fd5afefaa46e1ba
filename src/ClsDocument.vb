' Loads a playlist XML file, or a built-in template when the file is missing, and acts as the root
' of the album tree. It checks the root tag, builds an album for each "album" child, then adds
' albums for folders beside the file that the XML does not list yet. Albums take this object's
' Path to build their own paths, and their Save calls reach this Save. The Audio setter hands the
' player to every album. Dispose disposes the albums, saves, and only then clears the base, so
' Save still has the document.
Imports System.Xml

Class ClsDocument
    Inherits ClsBaseXml
    Implements IPath

    Private mAudio As ClsAudio = Nothing
    Private mFileName As String
    Private mAlbums As New SortedList(Of String, ClsAlbum)

    Sub New(ByVal pFilename As String)
        MyBase.New(New XmlDocument)

        mFileName = pFilename
        ' With no file on disk the template is used, and the file is first written by Save.
        If IO.File.Exists(mFileName) Then
            Document.Load(mFileName)
        Else
            Document.LoadXml(My.Resources.NewXml)
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        If Document.DocumentElement.Name <> "playlist" Then
            ' Accepting the reset returns right after loading the template, so no album is loaded
            ' and no folder is scanned: mAlbums stays empty.
            If MessageBox.Show("Le fichier de playlist est endomagé ou incorrecte, la balise d'entrée est différente de celle attendue, voulez-vous réinitailiser le fichier ?", "Erreur de chargement", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                Document.LoadXml(My.Resources.NewXml)
                Exit Sub
            Else
                ' Dispose saves the document to mFileName before the exception is thrown.
                Me.Dispose()
                Throw New Exception("Exception pour quitter le programme, le fichier à charger est incorrecte")
            End If
        End If

        ' As in ClsAlbum, an album whose folder is gone removes its node and throws, which discards
        ' all albums and repeats the pass. One that keeps its node, such as a duplicate name, is
        ' skipped.
        Dim vReload As Boolean = True
        While vReload
            vReload = False
            Application.DoEvents()
            'Chargement des albums
            Try
                For Each vNode As XmlNode In Document.DocumentElement.ChildNodes
                    If vNode.Name = "album" Then
                        Try
                            Dim vAlbum As New ClsAlbum(Me, vNode)
                            mAlbums.Add(vAlbum.Name, vAlbum)
                            Application.DoEvents()
                        Catch ex As Exception
                            ' A null ParentNode means the album found its folder gone and removed
                            ' its own node, so the child list changed during the loop and the
                            ' whole pass starts again.
                            If vNode.ParentNode Is Nothing Then vReload = True
                        End Try
                    End If
                Next
            Finally

            End Try

            'Si erreur relancer tout
            If vReload AndAlso mAlbums IsNot Nothing Then
                For Each vAlbum In mAlbums.Values
                    vAlbum.Dispose()
                Next
                mAlbums.Clear()
            End If
        End While

        'On verifie que des dossiers n'aient pas été rajouter en dehors du programme
        Dim vDir As IO.DirectoryInfo = New IO.FileInfo(mFileName).Directory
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
                    ' As in ClsAlbum, a folder that cannot be read is logged and left out.
                    Try
                        ' The root has no Node, so this constructor appends the new "album"
                        ' element to DocumentElement, which makes it the LastChild removed on
                        ' failure.
                        Dim vNewAlbum As New ClsAlbum(Me, vDirInfo)
                        mAlbums.Add(vNewAlbum.Name, vNewAlbum)
                    Catch ex As Exception
                        Document.DocumentElement.RemoveChild(Document.DocumentElement.LastChild)
                        LanvoZo.NHLog.NHLog.AddLog("ClsDocument.LoadData", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)
                    End Try
                End If
            Next
        End If

        GC.Collect()
    End Sub

    Friend Overrides Sub Dispose()
        If mAlbums IsNot Nothing Then
            For Each vAlbum In mAlbums.Values
                vAlbum.Dispose()
            Next
            mAlbums.Clear()
        End If
        mAlbums = Nothing

        ' Save must run before MyBase.Dispose, which sets Document to Nothing; after that, Save
        ' would write nothing.
        Me.Save()
        MyBase.Dispose() 'L'appel se fait toujours à la fin de la routine, pour être assuré qu'il n'y aura pas malloc()
    End Sub

    Public Function GetTreeNode() As TreeNode
        ThrowDispose()

        Dim vNodeChild As New List(Of TreeNode)
        For Each vAlbum In mAlbums.Values
            Dim vNodeN As TreeNode = vAlbum.GetTreeNode
            If vNodeN IsNot Nothing Then vNodeChild.Add(vNodeN)
        Next

        Dim vNode As TreeNode
        If vNodeChild.Count = 0 Then
            ' A placeholder child keeps the root expandable when no album has anything to show.
            vNode = New TreeNode("Racine", 0, 0, {New TreeNode("Rien à afficher")})
        Else
            vNode = New TreeNode("Racine", 0, 0, vNodeChild.ToArray)
        End If

        ' Tag lets tree handlers get back to this document from the root node.
        vNode.Tag = Me
        Return vNode
    End Function

    Public ReadOnly Property Path As String Implements IPath.Path
        Get
            ThrowDispose()
            ' Albums combine this folder with their own name to find their directory.
            Dim vFile As New IO.FileInfo(mFileName)
            Return vFile.DirectoryName
        End Get
    End Property

    Public ReadOnly Property Albums As SortedList(Of String, ClsAlbum)
        Get
            ThrowDispose()
            Return mAlbums
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            ThrowDispose()
            Return mFileName
        End Get
    End Property

    Public Sub Save(Optional ByVal pShowMessage As Boolean = True) Implements IPath.Save
        Try
            If Document IsNot Nothing Then Document.Save(mFileName)
        Catch ex As Exception
            ' The error is always logged; pShowMessage only decides whether a message box is also
            ' shown.
            LanvoZo.NHLog.NHLog.AddLog("ClsDocument.Save", "Exception non gérée : " & ex.ToString, LanvoZo.NHLog.NHLog.EPrio.Haute)

            If pShowMessage Then MessageBox.Show("Une erreur est survenue lors de l'enregistrement de la playlist : " & ex.Message, "Erreur enregistrement", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Property Audio As ClsAudio
        Get
            Return mAudio
        End Get
        Set(value As ClsAudio)
            mAudio = value
            For Each vAlbum As ClsAlbum In mAlbums.Values
                ' Each album passes the player on to its sub-albums and, if selected, adds its
                ' files to ToRead.
                vAlbum.Audio = value
            Next
        End Set
    End Property
End Class
