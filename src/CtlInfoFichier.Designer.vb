<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlInfoFichier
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
        Me.TxtInter = New System.Windows.Forms.TextBox
        Me.TxtAlbum = New System.Windows.Forms.TextBox
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
        TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        TableLayoutPanel2.ColumnCount = 2
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel2.Controls.Add(Label2, 0, 0)
        TableLayoutPanel2.Controls.Add(Label3, 0, 1)
        TableLayoutPanel2.Controls.Add(Label4, 0, 2)
        TableLayoutPanel2.Controls.Add(Me.TxtInter, 1, 0)
        TableLayoutPanel2.Controls.Add(Me.TxtAlbum, 1, 1)
        TableLayoutPanel2.Controls.Add(Me.TxtTitle, 1, 2)
        TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 3
        TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        TableLayoutPanel2.Size = New System.Drawing.Size(190, 74)
        TableLayoutPanel2.TabIndex = 1
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Label2.Location = New System.Drawing.Point(3, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(64, 24)
        Label2.TabIndex = 0
        Label2.Text = "Interprète"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Label3.Location = New System.Drawing.Point(3, 24)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(64, 24)
        Label3.TabIndex = 1
        Label3.Text = "Album"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Label4.Location = New System.Drawing.Point(3, 48)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(64, 26)
        Label4.TabIndex = 2
        Label4.Text = "Titre"
        Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtInter
        '
        Me.TxtInter.BackColor = System.Drawing.SystemColors.Window
        Me.TxtInter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtInter.Location = New System.Drawing.Point(73, 3)
        Me.TxtInter.Name = "TxtInter"
        Me.TxtInter.ReadOnly = True
        Me.TxtInter.Size = New System.Drawing.Size(114, 20)
        Me.TxtInter.TabIndex = 3
        '
        'TxtAlbum
        '
        Me.TxtAlbum.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAlbum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtAlbum.Location = New System.Drawing.Point(73, 27)
        Me.TxtAlbum.Name = "TxtAlbum"
        Me.TxtAlbum.ReadOnly = True
        Me.TxtAlbum.Size = New System.Drawing.Size(114, 20)
        Me.TxtAlbum.TabIndex = 4
        '
        'TxtTitle
        '
        Me.TxtTitle.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtTitle.Location = New System.Drawing.Point(73, 51)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.ReadOnly = True
        Me.TxtTitle.Size = New System.Drawing.Size(114, 20)
        Me.TxtTitle.TabIndex = 5
        '
        'CtlInfoFichier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(TableLayoutPanel2)
        Me.Name = "CtlInfoFichier"
        Me.Size = New System.Drawing.Size(190, 74)
        TableLayoutPanel2.ResumeLayout(False)
        TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TxtInter As System.Windows.Forms.TextBox
    Friend WithEvents TxtAlbum As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox

End Class
