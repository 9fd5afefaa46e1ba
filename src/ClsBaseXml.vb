Imports System.Xml

''' <summary>
''' Base for objects backed by a node of a shared XmlDocument. The root form has no node and no
''' parent; the child form takes its parent's document.
''' </summary>
Friend MustInherit Class ClsBaseXml
    Private mNode As XmlNode = Nothing
    Private mDocument As XmlDocument
    Private mParent As ClsBaseXml = Nothing


    Protected Sub New(ByVal pDocument As System.Xml.XmlDocument)
        mDocument = pDocument
        mParent = Nothing
    End Sub
    Protected Sub New(ByVal pParent As ClsBaseXml, ByVal pNode As XmlNode)
        mParent = pParent
        mDocument = pParent.mDocument
        mNode = pNode
    End Sub

    Friend Overridable Sub Dispose() 'L'appel se fait toujours à la fin de la routine, pour être assuré qu'il n'y aura pas de malloc()
        mParent = Nothing
        mNode = Nothing
        mDocument = Nothing
    End Sub

    Friend ReadOnly Property Node As XmlNode
        Get
            Return mNode
        End Get
    End Property

    Friend ReadOnly Property Document As XmlDocument
        Get
            Return mDocument
        End Get
    End Property

    Public ReadOnly Property Parent As ClsBaseXml
        Get
            Return mParent
        End Get
    End Property

    ''' <summary>
    ''' Dispose clears the document, so after it every member calling this throws
    ''' ObjectDisposedException.
    ''' </summary>
    Protected Sub ThrowDispose()
        If mDocument Is Nothing Then Throw New ObjectDisposedException("ClsBaseXml")
    End Sub

    ''' <summary>
    ''' Returns "" for a missing attribute. It needs a node, so the root object cannot use it.
    ''' </summary>
    Protected Function GetAttribut(ByVal pName As String) As String
        Dim vAttribut As XmlNode = mNode.Attributes.GetNamedItem(pName)
        If vAttribut Is Nothing Then Return ""
        Return vAttribut.InnerText
    End Function

    ''' <summary>
    ''' Creates the attribute when it is missing.
    ''' </summary>
    Protected Sub SetAttribut(ByVal pName As String, ByVal pValue As String)
        Dim vAttribut As XmlNode = mNode.Attributes.GetNamedItem(pName)
        If vAttribut Is Nothing Then vAttribut = mNode.Attributes.Append(Me.Document.CreateAttribute(pName))
        vAttribut.InnerText = pValue
    End Sub

    ''' <summary>
    ''' Removes this object's node from its parent album's node, or from the document root, and
    ''' disposes this object. If the node is not a direct child there, nothing changes.
    ''' </summary>
    Protected Sub DelNode()
        If mParent IsNot Nothing AndAlso TypeOf (mParent) Is ClsAlbum Then
            DelNode(mParent.Node)
        Else
            DelNode(Me.Document.DocumentElement)
            'Le cas de la suppresion dans la racine sera toujours vérifier car le noeud est détruit dès que document est détruit
        End If
    End Sub

    Private Sub DelNode(ByVal pNode As XmlNode)
        For i As Integer = 0 To pNode.ChildNodes.Count - 1
            If mNode IsNot Nothing AndAlso pNode.ChildNodes(i) Is mNode Then
                pNode.RemoveChild(mNode)
                Me.Dispose() 'Plus utile à rien de vérifier qu'il est détruit du tableau
                Return 'Pour arreter la boucle
            End If
        Next
    End Sub
End Class
