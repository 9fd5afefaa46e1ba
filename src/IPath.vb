''' <summary>
''' Contract for objects exposing a Path and a Save that can show a message.
''' </summary>
Public Interface IPath
        ReadOnly Property Path As String
        Sub Save(Optional pShowMessage As Boolean = True)
    End Interface
