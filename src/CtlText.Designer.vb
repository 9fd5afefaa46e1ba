<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlText
    Inherits System.Windows.Forms.UserControl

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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Me.CmdModif = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.TxtText = New System.Windows.Forms.TextBox
        Me.LblAct = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Controls.Add(Me.CmdModif, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.CmdSave, 1, 0)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 350)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(297, 31)
        TableLayoutPanel1.TabIndex = 0
        '
        'CmdModif
        '
        Me.CmdModif.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdModif.Location = New System.Drawing.Point(3, 3)
        Me.CmdModif.Name = "CmdModif"
        Me.CmdModif.Size = New System.Drawing.Size(142, 25)
        Me.CmdModif.TabIndex = 0
        Me.CmdModif.Text = "&Modifier"
        Me.CmdModif.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdSave.Location = New System.Drawing.Point(151, 3)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(143, 25)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "&Enregistrer"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'TxtText
        '
        Me.TxtText.BackColor = System.Drawing.SystemColors.Window
        Me.TxtText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtText.HideSelection = False
        Me.TxtText.Location = New System.Drawing.Point(0, 13)
        Me.TxtText.Multiline = True
        Me.TxtText.Name = "TxtText"
        Me.TxtText.ReadOnly = True
        Me.TxtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtText.Size = New System.Drawing.Size(297, 337)
        Me.TxtText.TabIndex = 2
        '
        'LblAct
        '
        Me.LblAct.AutoSize = True
        Me.LblAct.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblAct.Location = New System.Drawing.Point(0, 0)
        Me.LblAct.Name = "LblAct"
        Me.LblAct.Size = New System.Drawing.Size(156, 13)
        Me.LblAct.TabIndex = 3
        Me.LblAct.Text = "Aucun titre actuellement affiché"
        Me.LblAct.UseMnemonic = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'CtlText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TxtText)
        Me.Controls.Add(TableLayoutPanel1)
        Me.Controls.Add(Me.LblAct)
        Me.Name = "CtlText"
        Me.Size = New System.Drawing.Size(297, 381)
        TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtText As System.Windows.Forms.TextBox
    Friend WithEvents CmdModif As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents LblAct As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
