' Represents one media file of an album as an element in the album's XML document, paired with a
' UTF-8 side text file. One constructor loads an existing element: when the file it names is
' missing, it removes the element and throws. The other creates and appends a new element from a
' FileInfo. Both split the file name on " - " to get author, album and title. Dispose writes the
' side file's name back only if that file exists, then clears the fields, so the unguarded
' properties return empty strings afterwards.
Imports System.IO
Imports System.Xml
Friend Class ClsFichier
        Inherits ClsBaseXml

        Private mFileName As String
        Private mTextFile As String
        Private mReaded As Boolean

        Private mAuteur As String = ""
        Private mAlbum As String = ""
        Private mTitle As String = ""

        ''' <summary>
        ''' The url and texte attributes are relative to the parent album's Path. An empty texte
        ''' falls back to the media file's base name with .txt, so "A - B.mp3" gives "A - B.txt" in
        ''' the album folder.
        ''' </summary>
        Friend Sub New(pParent As ClsAlbum, pNode As XmlNode)
            MyBase.New(pParent, pNode)

            mFileName = Path.Combine(pParent.Path, GetAttribut("url"))
            If Not File.Exists(mFileName) Then
                ' DelNode disposes this object and clears mFileName, so the message comes first.
                Dim vMessage As String = "Le fichier """ & mFileName & """ n'existe pas"
                DelNode()
                Throw New Exception(vMessage)
            End If

            mTextFile = GetAttribut("texte")
            If mTextFile = "" Then
                mTextFile = Path.GetFileNameWithoutExtension(mFileName) & ".txt"
                mTextFile = Path.Combine(pParent.Path, mTextFile)
            Else
                mTextFile = Path.Combine(pParent.Path, mTextFile)
            End If

            Try
                ' Readed writes the read attribute as "1" or "0", which CBool accepts as numbers.
                ' Any value CBool rejects leaves the file marked unread.
                mReaded = CBool(GetAttribut("read"))
            Catch ex As Exception
                mReaded = False
            End Try

            Dim vFileTitle = Path.GetFileNameWithoutExtension(mFileName)
            ' "Artist - Album - Song" gives three parts, "Artist - Song" gives two and "Song"
            ' gives one. Four or more parts, or none at all, fall to Case Else. Empty pieces are
            ' dropped before the count.
            Dim vParts() = vFileTitle.Split(New String() {" - "}, StringSplitOptions.RemoveEmptyEntries)

            Select Case vParts.Length
                Case 1
                    mAuteur = ""
                    mAlbum = ""
                    mTitle = vParts(0)
                Case 2
                    mAuteur = vParts(0)
                    mAlbum = ""
                    mTitle = vParts(1)
                Case 3
                    mAuteur = vParts(0)
                    mAlbum = vParts(1)
                    mTitle = vParts(2)
                Case Else
                    mAuteur = "Non récupérable"
                    mAlbum = "Non récupérable"
                    mTitle = "Non récupérable"
            End Select
        End Sub

        Friend Sub New(pParent As ClsAlbum, pFichier As System.IO.FileInfo)
            ' The element is created in the album's document and appended under the album node
            ' before any attribute is set on it.
            MyBase.New(pParent, pParent.Document.CreateElement("file"))
            pParent.Node.AppendChild(Node)

            mFileName = pFichier.FullName
            SetAttribut("url", pFichier.Name)
            SetAttribut("texte", "")

            ' mTextFile has not been assigned yet, and VB treats Nothing as equal to "", so the
            ' side text path comes from the media file's base name.
            If mTextFile = "" Then
                mTextFile = Path.GetFileNameWithoutExtension(mFileName) & ".txt"
                mTextFile = Path.Combine(pParent.Path, mTextFile)
            Else
                mTextFile = Path.Combine(pParent.Path, mTextFile)
            End If

            mReaded = False
            SetAttribut("read", "0")

            Dim vFileTitle = Path.GetFileNameWithoutExtension(mFileName)
            Dim vParts() = vFileTitle.Split(New String() {" - "}, StringSplitOptions.RemoveEmptyEntries)

            Select Case vParts.Length
                Case 1
                    mAuteur = ""
                    mAlbum = ""
                    mTitle = vParts(0)
                Case 2
                    mAuteur = vParts(0)
                    mAlbum = ""
                    mTitle = vParts(1)
                Case 3
                    mAuteur = vParts(0)
                    mAlbum = vParts(1)
                    mTitle = vParts(2)
                Case Else
                    mAuteur = "Non récupérable"
                    mAlbum = "Non récupérable"
                    mTitle = "Non récupérable"
            End Select

        End Sub

        ''' <summary>
        ''' Stores the side file's name in the texte attribute only while that file exists, so
        ''' clearing the text through Texte also clears the reference. The fields are emptied before
        ''' the base disposal.
        ''' </summary>
        Friend Overrides Sub Dispose()
            If Not File.Exists(mTextFile) Then
                SetAttribut("texte", "")
            Else
                SetAttribut("texte", IO.Path.GetFileName(mTextFile))
            End If
            mFileName = ""
            mTextFile = ""

            mAuteur = ""
            mAlbum = ""
            mTitle = ""
            MyBase.Dispose()
        End Sub

        Public ReadOnly Property FileName As String
            Get
                ThrowDispose()
                Return mFileName
            End Get
        End Property

        Public ReadOnly Property FileTitle As String
            Get
                ThrowDispose()
                Return IO.Path.GetFileNameWithoutExtension(mFileName)
            End Get
        End Property

        Public Property Texte As String
            Get
                ThrowDispose()
                Try
                    ' Any read failure, such as a missing side file, returns an empty string.
                    Return FileToTxt(System.IO.File.ReadAllText(mTextFile, System.Text.Encoding.UTF8))
                Catch exc As Exception
                    Return ""
                End Try
            End Get
            Set(value As String)
                ThrowDispose()
                Try
                    ' An empty value deletes the side file instead of writing an empty one. IO
                    ' errors are silently ignored.
                    If value = "" Then
                        System.IO.File.Delete(mTextFile)
                    Else
                        System.IO.File.WriteAllText(mTextFile, TxtToFile(value), System.Text.Encoding.UTF8)
                    End If
                Catch exc As Exception
                End Try
            End Set
        End Property

        Public Property Readed As Boolean
            Get
                ThrowDispose()
                Return mReaded
            End Get
            Set(value As Boolean)
                ' Keeps the field and the read attribute in step, using the "1"/"0" form that the
                ' loading constructor parses.
                ThrowDispose()
                mReaded = value
                If value Then
                    SetAttribut("read", "1")
                Else
                    SetAttribut("read", "0")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Author, Album and Title are not checked with ThrowDispose, so after Dispose they return
        ''' empty strings.
        ''' </summary>
        Public ReadOnly Property Auteur As String
            Get
                Return mAuteur
            End Get
        End Property

        Public ReadOnly Property Album As String
            Get
                Return mAlbum
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                Return mTitle
            End Get
        End Property

        Public ReadOnly Property Exist As Boolean
            Get
                ' After Dispose, mFileName is "", for which File.Exists returns False.
                Return File.Exists(mFileName)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return IO.Path.GetFileNameWithoutExtension(mFileName)
        End Function

        Private Function TxtToFile(pSrc As String) As String
            Return pSrc
        End Function

        ''' <summary>
        ''' Decodes %XXXX escapes of four hex digits into the matching UTF-16 character, ignoring
        ''' case, so "caf%00e9" becomes "café". Other text, including a % not followed by four hex
        ''' digits, is copied unchanged.
        ''' </summary>
        Private Function FileToTxt(pSrc As String) As String
            Dim sb As New System.Text.StringBuilder
            Dim t As String
            For i As Integer = 0 To pSrc.Length - 1
                t = pSrc.Substring(i, 1)
                If pSrc.Length - i >= 5 AndAlso pSrc.Substring(i, 5).ToLower Like "%[0-9a-f][0-9a-f][0-9a-f][0-9a-f]" Then
                    t = ChrW(Val("&h" & pSrc.Substring(i + 1, 4)))
                    ' Together with the loop's own step, this skips all five characters of the
                    ' escape.
                    i = i + 4
                End If
                sb.Append(t)
            Next
            Return sb.ToString
        End Function

    End Class
