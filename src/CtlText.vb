' Shows the lyrics of the file the attached ClsAudio is playing, lets the user edit and save them,
' and highlights the part matching playback progress. NewFile notifications reach ActRead on the
' UI thread, and its setter calls RefreshValues, which sets the box, buttons and label from
' mActRead and mModifFic. mModifFic holds the file under edit: CmdModif_Click opens and closes an
' edit, and CmdSave_Click writes the box back to it. Timer1, started on Load, moves the selection
' only outside an edit.
Imports System.Threading
Imports System.Windows.Forms
Imports LanvoZo.NHLog
Imports System.Timers

Friend Class CtlText : Inherits System.Windows.Forms.UserControl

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

        ' Outside an edit, the box is read-only and mirrors the current file. During an edit the
        ' box is left untouched, and after a track change the button only offers to load the
        ' current title, so unsaved text survives.
        If Me.mModifFic Is Nothing Then
            'On affiche le titre actuel 
            If Not Me.mActRead Is Nothing Then
                Me.TxtText.Text = Me.mActRead.Texte
                Me.ControleEndLine()
                Me.TxtText.ReadOnly = True
                Me.TxtText.BackColor = SystemColors.Window
                Me.CmdModif.Enabled = True
                Me.CmdModif.Text = "&Modifier"
                Me.CmdSave.Enabled = False

                Me.LblAct.Text = Me.ActRead.FileTitle
            Else
                Me.TxtText.Text = ""
                Me.TxtText.ReadOnly = True
                Me.TxtText.BackColor = SystemColors.Window
                Me.CmdModif.Enabled = False
                Me.CmdSave.Enabled = False
                Me.LblAct.Text = "Aucun fichier actuellement chargé"
            End If
        Else
            'On vérifie si le titre actuel est  celui qui est modifié ou pas ...
            If Me.mModifFic Is Me.mActRead Then
            Else
                Me.CmdModif.Text = "&Charger le titre actuel"
            End If
        End If

    End Sub


    Private Sub mAudio_NewFile(ByVal pNewFile As ClsFichier) Handles mAudio.NewFile

        'On  verifie si l'appel est en multi thread
        If Me.InvokeRequired = True Then
            Dim d As New SetTextCallback(AddressOf mAudio_NewFile)
            Me.Invoke(d, New Object() {pNewFile})
        Else
            Me.ActRead = pNewFile
        End If
    End Sub

    Private Sub CtlText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.RefreshValues()
        Me.Timer1.Enabled = True
    End Sub

    Private Sub CmdModif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdModif.Click

        If Me.mModifFic Is Nothing Then
            'On demarre l'edition du titre actif
            Me.mModifFic = Me.mActRead
            Me.TxtText.ReadOnly = False
            Me.CmdSave.Enabled = True
            Me.CmdModif.Text = "&Annuler l'édition"
        Else
            'On stoppe l'edition 
            If Me.mActRead Is Me.mModifFic Then
                ' The box is reverted to the saved lyrics, line ends normalised as shown. If that
                ' changed it, the edit goes on; unchanged text just ends the edit.
                Dim vText As String = Me.TxtText.Text
                ' Assigning Text raises TextChanged, which during an edit relabels the button
                ' "&Recharger". The branches below then set the label they need.
                Me.TxtText.Text = Me.mModifFic.Texte
                Me.ControleEndLine()
                If vText = Me.TxtText.Text Then
                    'Aucune modif, on annule juste 
                    Me.mModifFic = Nothing
                    Me.RefreshValues()
                Else
                    'Modif en cours, on recharge le texte d'origine
                    Me.CmdModif.Text = "&Annuler l'édition"
                End If

            Else
                ' The edit belonged to a title that is no longer playing, so it is dropped unsaved
                ' and the current title is shown.
                Me.mModifFic = Nothing
                Me.RefreshValues()
            End If
        End If

    End Sub
    Private Sub ControleEndLine()
        Dim txt As String = Me.TxtText.Text
        ' Because of Xor, only text holding exactly one of LF and CR is rewritten; text with both
        ' or neither is left alone. Example: "a" LF "b" splits into two lines and becomes "a" CR
        ' LF "b". With only CR, the LF split gives one piece, so the CR split is used.
        If txt.IndexOf(ControlChars.Lf) = -1 Xor txt.IndexOf(ControlChars.Cr) = -1 Then
            Dim vLines() As String = txt.Split(ControlChars.Lf)
            If vLines.Length = 1 Then vLines = txt.Split(ControlChars.Cr)
            txt = String.Join(vbCrLf, vLines)
            Me.TxtText.Text = txt
        End If
    End Sub
    Private Sub Ctl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmdSave.KeyDown, CmdModif.KeyDown, TxtText.KeyDown
        If Keys.Pause = e.KeyCode Or (e.Control And e.KeyCode = Keys.P) Then
            RaiseEvent PauseMusic()
        ElseIf e.Control And e.KeyCode = Keys.S Then
            ' Ctrl+S and Escape act only when the matching button is enabled, so the keyboard
            ' follows the same state as the mouse.
            If Me.CmdSave.Enabled Then Me.CmdSave_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            If Me.CmdModif.Enabled Then Me.CmdModif_Click(Nothing, Nothing)
        ElseIf e.Control And e.KeyCode = Keys.N Then
            RaiseEvent NextTitle()
        End If
    End Sub

    Private Sub TxtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtText.TextChanged
        If Not Me.mModifFic Is Nothing And Me.mModifFic Is Me.mActRead Then
            Me.CmdModif.Text = "&Recharger"
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.ControleEndLine()
        ' The text is normalised first so that the stored lyrics use CR LF. The edit stays open,
        ' and the label is reset because normalising can fire TextChanged.
        Me.mModifFic.Texte = Me.TxtText.Text
        Me.CmdModif.Text = "&Annuler l'édition"
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'Highlight de la partie de texte lue 

        Try
            ' Save is enabled only during an edit, so highlighting pauses while the user edits.
            If Me.CmdSave.Enabled = False And Me.TxtText.Text.Length > 0 Then
                ' The position scales the text length by the played fraction, running 1% ahead.
                ' Example: 1000 characters with 60 of 120 elapsed gives 505. A position past the
                ' end is clamped to the length.
                Dim Pos As Integer = 1.01 * Me.TxtText.Text.Length * Me.mAudio.TimeElapsed / Me.mAudio.TimeTotal
                If Pos <= Me.TxtText.Text.Length Then
                    Me.TxtText.SelectionStart = Pos
                Else
                    Me.TxtText.SelectionStart = Me.TxtText.Text.Length
                End If
                ' Example: 1000 characters over a total of 120 gives CInt(2.08) + 1 = 3 selected
                ' characters. Any exception, such as from a missing audio object, is swallowed,
                ' and the tick does nothing.
                Me.TxtText.SelectionLength = CInt((Me.TxtText.Text.Length * 0.25) / Me.mAudio.TimeTotal) + 1
                Me.TxtText.ScrollToCaret()
            End If
        Catch ex As Exception

        End Try


    End Sub

End Class
