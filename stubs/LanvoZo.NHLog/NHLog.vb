''' <summary>
''' Stand-in for the maker's logging library LanvoZo.NHLog, which cannot be had: only the members
''' that LectMp3 calls. Each entry is written, with its time, source and priority, to a log file
''' named after the program in the program's folder.
''' </summary>
Public Class NHLog
    Public Enum EPrio
        Info
        Moyen
        Haute
        Erreur
        Critique
    End Enum

    Private Shared mWriter As IO.StreamWriter = Nothing
    Private Shared ReadOnly mLock As New Object

    ''' <summary>
    ''' Opens (appending to) pName.log in the program's folder and writes the start entry.
    ''' </summary>
    Public Shared Sub CreateLog(ByVal pName As String, ByVal pVersion As String, ByVal pDescription As String)
        SyncLock mLock
            CloseLog(False)
            mWriter = New IO.StreamWriter(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pName & ".log"), True, Text.Encoding.UTF8)
            mWriter.AutoFlush = True
        End SyncLock
        AddLog(pName, "Démarrage de " & pName & " " & pVersion & " (" & pDescription & ")", EPrio.Info)
    End Sub

    ''' <summary>
    ''' Writes nothing while no log is open.
    ''' </summary>
    Public Shared Sub AddLog(ByVal pSource As String, ByVal pMessage As String, ByVal pPrio As EPrio)
        SyncLock mLock
            If mWriter Is Nothing Then Return
            mWriter.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & pPrio.ToString & vbTab & pSource & vbTab & pMessage)
        End SyncLock
    End Sub

    ''' <summary>
    ''' pWriteEnd writes a closing entry before the file is closed.
    ''' </summary>
    Public Shared Sub CloseLog(ByVal pWriteEnd As Boolean)
        SyncLock mLock
            If mWriter Is Nothing Then Return
            If pWriteEnd Then AddLog("NHLog", "Fermeture du journal", EPrio.Info)
            mWriter.Dispose()
            mWriter = Nothing
        End SyncLock
    End Sub
End Class
