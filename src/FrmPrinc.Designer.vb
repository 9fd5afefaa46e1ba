<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPrinc
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'Windows Form Designer nécessite la méthode suivante
    'Peut être modifié en utilisant Windows Form Designer. 
    'Ne la modifier en utilisant l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ImageList1 As System.Windows.Forms.ImageList
        Dim ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
        Dim ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Dim GroupBox2 As System.Windows.Forms.GroupBox
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim GroupBox4 As System.Windows.Forms.GroupBox
        Dim GroupBox6 As System.Windows.Forms.GroupBox
        Dim GroupBox5 As System.Windows.Forms.GroupBox
        Dim Panel1 As System.Windows.Forms.Panel
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrinc))
        Me.MnuSuivant = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdPrevious = New System.Windows.Forms.Button()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdPlay = New System.Windows.Forms.Button()
        Me.CmdHelp = New System.Windows.Forms.Button()
        Me.TBVolume = New System.Windows.Forms.TrackBar()
        Me.CtlText = New LectMp3.CtlText()
        Me.CtlInfoFichier = New LectMp3.CtlInfoFichier()
        Me.GPLstFic = New System.Windows.Forms.GroupBox()
        Me.LstFic = New System.Windows.Forms.ListBox()
        Me.LstFicHeard = New System.Windows.Forms.ListBox()
        Me.ChkShowSeparate = New System.Windows.Forms.CheckBox()
        Me.TRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.NI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TVAlbum = New System.Windows.Forms.TreeView()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        GroupBox4 = New System.Windows.Forms.GroupBox()
        GroupBox6 = New System.Windows.Forms.GroupBox()
        GroupBox5 = New System.Windows.Forms.GroupBox()
        Panel1 = New System.Windows.Forms.Panel()
        ContextMenuStrip1.SuspendLayout()
        GroupBox2.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        CType(Me.TBVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox4.SuspendLayout()
        GroupBox6.SuspendLayout()
        GroupBox5.SuspendLayout()
        Panel1.SuspendLayout()
        Me.GPLstFic.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ImageList1.Images.SetKeyName(0, "Root.png")
        ImageList1.Images.SetKeyName(1, "Dir.png")
        '
        'ContextMenuStrip1
        '
        ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSuivant, Me.MnuPause, ToolStripSeparator1, Me.MnuShow, Me.MnuClose})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New System.Drawing.Size(160, 98)
        '
        'MnuSuivant
        '
        Me.MnuSuivant.Name = "MnuSuivant"
        Me.MnuSuivant.Size = New System.Drawing.Size(159, 22)
        Me.MnuSuivant.Text = "&Suivant"
        '
        'MnuPause
        '
        Me.MnuPause.Name = "MnuPause"
        Me.MnuPause.Size = New System.Drawing.Size(159, 22)
        Me.MnuPause.Text = "Play/Pause"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(156, 6)
        '
        'MnuShow
        '
        Me.MnuShow.Name = "MnuShow"
        Me.MnuShow.Size = New System.Drawing.Size(159, 22)
        Me.MnuShow.Text = "Afficher/Masquer"
        '
        'MnuClose
        '
        Me.MnuClose.Name = "MnuClose"
        Me.MnuClose.Size = New System.Drawing.Size(159, 22)
        Me.MnuClose.Text = "Fermer"
        '
        'GroupBox2
        '
        GroupBox2.Controls.Add(TableLayoutPanel1)
        GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        GroupBox2.Location = New System.Drawing.Point(0, 0)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New System.Drawing.Size(238, 122)
        GroupBox2.TabIndex = 1
        GroupBox2.TabStop = False
        GroupBox2.Text = "Commandes"
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 9
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.Controls.Add(Me.CmdPrevious, 1, 0)
        TableLayoutPanel1.Controls.Add(Me.PB, 0, 1)
        TableLayoutPanel1.Controls.Add(Me.LblFile, 0, 2)
        TableLayoutPanel1.Controls.Add(Me.CmdNext, 5, 0)
        TableLayoutPanel1.Controls.Add(Me.CmdPlay, 3, 0)
        TableLayoutPanel1.Controls.Add(Me.CmdHelp, 7, 0)
        TableLayoutPanel1.Controls.Add(Me.TBVolume, 0, 3)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 4
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(232, 103)
        TableLayoutPanel1.TabIndex = 3
        '
        'CmdPrevious
        '
        Me.CmdPrevious.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdPrevious.Enabled = False
        Me.CmdPrevious.Image = My.Resources.Resources.PreviousEn
        Me.CmdPrevious.Location = New System.Drawing.Point(17, 3)
        Me.CmdPrevious.Name = "CmdPrevious"
        Me.CmdPrevious.Size = New System.Drawing.Size(34, 34)
        Me.CmdPrevious.TabIndex = 0
        Me.CmdPrevious.UseVisualStyleBackColor = True
        '
        'PB
        '
        TableLayoutPanel1.SetColumnSpan(Me.PB, 9)
        Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB.Location = New System.Drawing.Point(3, 43)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(226, 10)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB.TabIndex = 3
        Me.PB.Value = 50
        '
        'LblFile
        '
        Me.LblFile.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.LblFile, 9)
        Me.LblFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFile.Location = New System.Drawing.Point(3, 56)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(226, 16)
        Me.LblFile.TabIndex = 4
        Me.LblFile.Text = "Label1"
        Me.LblFile.UseMnemonic = False
        '
        'CmdNext
        '
        Me.CmdNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdNext.Image = My.Resources.Resources._Next
        Me.CmdNext.Location = New System.Drawing.Point(125, 3)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(34, 34)
        Me.CmdNext.TabIndex = 2
        Me.CmdNext.UseVisualStyleBackColor = True
        '
        'CmdPlay
        '
        Me.CmdPlay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdPlay.Image = My.Resources.Resources.Pause
        Me.CmdPlay.Location = New System.Drawing.Point(71, 3)
        Me.CmdPlay.Name = "CmdPlay"
        Me.CmdPlay.Size = New System.Drawing.Size(34, 34)
        Me.CmdPlay.TabIndex = 1
        Me.CmdPlay.UseVisualStyleBackColor = True
        '
        'CmdHelp
        '
        Me.CmdHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdHelp.Image = My.Resources.Resources.Aide
        Me.CmdHelp.Location = New System.Drawing.Point(179, 3)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.Size = New System.Drawing.Size(34, 34)
        Me.CmdHelp.TabIndex = 5
        Me.CmdHelp.UseVisualStyleBackColor = True
        '
        'TBVolume
        '
        TableLayoutPanel1.SetColumnSpan(Me.TBVolume, 9)
        Me.TBVolume.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "Volume", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TBVolume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBVolume.LargeChange = 2
        Me.TBVolume.Location = New System.Drawing.Point(3, 75)
        Me.TBVolume.Minimum = -10
        Me.TBVolume.Name = "TBVolume"
        Me.TBVolume.Size = New System.Drawing.Size(226, 26)
        Me.TBVolume.TabIndex = 6
        Me.TT.SetToolTip(Me.TBVolume, "Volume")
        Me.TBVolume.Value = My.MySettings.Default.Volume
        '
        'GroupBox4
        '
        GroupBox4.Controls.Add(GroupBox6)
        GroupBox4.Controls.Add(GroupBox5)
        GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox4.Location = New System.Drawing.Point(491, 3)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New System.Drawing.Size(218, 483)
        GroupBox4.TabIndex = 3
        GroupBox4.TabStop = False
        GroupBox4.Text = "Renseignement sur le fichier"
        '
        'GroupBox6
        '
        GroupBox6.Controls.Add(Me.CtlText)
        GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox6.Location = New System.Drawing.Point(3, 96)
        GroupBox6.Name = "GroupBox6"
        GroupBox6.Size = New System.Drawing.Size(212, 384)
        GroupBox6.TabIndex = 1
        GroupBox6.TabStop = False
        GroupBox6.Text = "Texte"
        '
        'CtlText
        '
        Me.CtlText.Audio = Nothing
        Me.CtlText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlText.Location = New System.Drawing.Point(3, 16)
        Me.CtlText.Name = "CtlText"
        Me.CtlText.Size = New System.Drawing.Size(206, 365)
        Me.CtlText.TabIndex = 0
        '
        'GroupBox5
        '
        GroupBox5.Controls.Add(Me.CtlInfoFichier)
        GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        GroupBox5.Location = New System.Drawing.Point(3, 16)
        GroupBox5.Name = "GroupBox5"
        GroupBox5.Size = New System.Drawing.Size(212, 80)
        GroupBox5.TabIndex = 0
        GroupBox5.TabStop = False
        GroupBox5.Text = "Info Fichier"
        '
        'CtlInfoFichier
        '
        Me.CtlInfoFichier.Audio = Nothing
        Me.CtlInfoFichier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlInfoFichier.Location = New System.Drawing.Point(3, 16)
        Me.CtlInfoFichier.Name = "CtlInfoFichier"
        Me.CtlInfoFichier.Size = New System.Drawing.Size(206, 61)
        Me.CtlInfoFichier.TabIndex = 0
        '
        'Panel1
        '
        Panel1.Controls.Add(Me.GPLstFic)
        Panel1.Controls.Add(GroupBox2)
        Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Location = New System.Drawing.Point(247, 3)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(238, 483)
        Panel1.TabIndex = 5
        '
        'GPLstFic
        '
        Me.GPLstFic.Controls.Add(Me.LstFic)
        Me.GPLstFic.Controls.Add(Me.LstFicHeard)
        Me.GPLstFic.Controls.Add(Me.ChkShowSeparate)
        Me.GPLstFic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GPLstFic.Location = New System.Drawing.Point(0, 122)
        Me.GPLstFic.Name = "GPLstFic"
        Me.GPLstFic.Size = New System.Drawing.Size(238, 361)
        Me.GPLstFic.TabIndex = 2
        Me.GPLstFic.TabStop = False
        Me.GPLstFic.Text = "Liste des fichier"
        '
        'LstFic
        '
        Me.LstFic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstFic.FormattingEnabled = True
        Me.LstFic.Location = New System.Drawing.Point(3, 16)
        Me.LstFic.Name = "LstFic"
        Me.LstFic.Size = New System.Drawing.Size(232, 225)
        Me.LstFic.Sorted = True
        Me.LstFic.TabIndex = 0
        '
        'LstFicHeard
        '
        Me.LstFicHeard.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LstFicHeard.FormattingEnabled = True
        Me.LstFicHeard.Location = New System.Drawing.Point(3, 250)
        Me.LstFicHeard.Name = "LstFicHeard"
        Me.LstFicHeard.Size = New System.Drawing.Size(232, 108)
        Me.LstFicHeard.Sorted = True
        Me.LstFicHeard.TabIndex = 2
        Me.LstFicHeard.Visible = False
        '
        'ChkShowSeparate
        '
        Me.ChkShowSeparate.AutoSize = True
        Me.ChkShowSeparate.Checked = My.MySettings.Default.ShowSeparate
        Me.ChkShowSeparate.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ShowSeparate", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.ChkShowSeparate.Location = New System.Drawing.Point(96, 0)
        Me.ChkShowSeparate.Name = "ChkShowSeparate"
        Me.ChkShowSeparate.Size = New System.Drawing.Size(103, 17)
        Me.ChkShowSeparate.TabIndex = 1
        Me.ChkShowSeparate.Text = "Afficher écoutés"
        Me.ChkShowSeparate.UseVisualStyleBackColor = True
        '
        'TRefresh
        '
        Me.TRefresh.Enabled = True
        Me.TRefresh.Interval = 250
        '
        'TT
        '
        Me.TT.UseAnimation = False
        Me.TT.UseFading = False
        '
        'NI
        '
        Me.NI.ContextMenuStrip = ContextMenuStrip1
        Me.NI.Icon = CType(resources.GetObject("NI.Icon"), System.Drawing.Icon)
        Me.NI.Tag = "Lecteur MP3 : %1"
        Me.NI.Text = "Lecteur MP3"
        Me.NI.Visible = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TVAlbum)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 483)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Albums sélectionnables"
        '
        'TVAlbum
        '
        Me.TVAlbum.CheckBoxes = True
        Me.TVAlbum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVAlbum.ImageIndex = 0
        Me.TVAlbum.ImageList = ImageList1
        Me.TVAlbum.Location = New System.Drawing.Point(3, 16)
        Me.TVAlbum.Name = "TVAlbum"
        Me.TVAlbum.SelectedImageIndex = 0
        Me.TVAlbum.Size = New System.Drawing.Size(232, 464)
        Me.TVAlbum.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.375!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.375!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.25!))
        Me.TableLayoutPanel2.Controls.Add(Panel1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(GroupBox4, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(712, 489)
        Me.TableLayoutPanel2.TabIndex = 4
        '
        'FrmPrinc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 489)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(75, 100)
        Me.Name = "FrmPrinc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lecteur audio by Jean Dupont (jdupont@mail.example Fr/En)"
        ContextMenuStrip1.ResumeLayout(False)
        GroupBox2.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(Me.TBVolume, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox4.ResumeLayout(False)
        GroupBox6.ResumeLayout(False)
        GroupBox5.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        Me.GPLstFic.ResumeLayout(False)
        Me.GPLstFic.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TVAlbum As System.Windows.Forms.TreeView
    Friend WithEvents CmdPrevious As System.Windows.Forms.Button
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents CmdPlay As System.Windows.Forms.Button
    Friend WithEvents TRefresh As System.Windows.Forms.Timer
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents LstFic As System.Windows.Forms.ListBox
    Friend WithEvents GPLstFic As System.Windows.Forms.GroupBox
    Friend WithEvents CtlText As LectMp3.CtlText
    Friend WithEvents NI As System.Windows.Forms.NotifyIcon
    Friend WithEvents MnuSuivant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtlInfoFichier As LectMp3.CtlInfoFichier
    Private WithEvents CmdHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TBVolume As System.Windows.Forms.TrackBar
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ChkShowSeparate As System.Windows.Forms.CheckBox
    Friend WithEvents LstFicHeard As System.Windows.Forms.ListBox

End Class
