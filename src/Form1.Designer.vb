<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.tvwDados = New System.Windows.Forms.TreeView()
        Me.imgl = New System.Windows.Forms.ImageList(Me.components)
        Me.btnExibir = New System.Windows.Forms.Button()
        Me.btnExpandir = New System.Windows.Forms.Button()
        Me.btnSair = New System.Windows.Forms.Button()
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnRetrair = New System.Windows.Forms.Button()
        Me.lblTabelas = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tvwDados
        '
        Me.tvwDados.BackColor = System.Drawing.Color.White
        Me.tvwDados.ForeColor = System.Drawing.Color.Black
        Me.tvwDados.ImageIndex = 0
        Me.tvwDados.ImageList = Me.imgl
        Me.tvwDados.Location = New System.Drawing.Point(13, 26)
        Me.tvwDados.Name = "tvwDados"
        Me.tvwDados.SelectedImageIndex = 0
        Me.tvwDados.Size = New System.Drawing.Size(385, 399)
        Me.tvwDados.TabIndex = 0
        '
        'imgl
        '
        Me.imgl.ImageStream = CType(resources.GetObject("imgl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgl.TransparentColor = System.Drawing.Color.Transparent
        Me.imgl.Images.SetKeyName(0, "oUsers.ico")
        Me.imgl.Images.SetKeyName(1, "notes.ico")
        Me.imgl.Images.SetKeyName(2, "edit.ico")
        '
        'btnExibir
        '
        Me.btnExibir.Location = New System.Drawing.Point(12, 431)
        Me.btnExibir.Name = "btnExibir"
        Me.btnExibir.Size = New System.Drawing.Size(77, 23)
        Me.btnExibir.TabIndex = 1
        Me.btnExibir.Text = "Exibir"
        Me.btnExibir.UseVisualStyleBackColor = True
        '
        'btnExpandir
        '
        Me.btnExpandir.Enabled = False
        Me.btnExpandir.Location = New System.Drawing.Point(95, 431)
        Me.btnExpandir.Name = "btnExpandir"
        Me.btnExpandir.Size = New System.Drawing.Size(69, 23)
        Me.btnExpandir.TabIndex = 2
        Me.btnExpandir.Text = "Expandir"
        Me.btnExpandir.UseVisualStyleBackColor = True
        '
        'btnSair
        '
        Me.btnSair.Location = New System.Drawing.Point(323, 431)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(75, 23)
        Me.btnSair.TabIndex = 3
        Me.btnSair.Text = "SAIR"
        Me.btnSair.UseVisualStyleBackColor = True
        '
        'ofd1
        '
        Me.ofd1.FileName = "OpenFileDialog1"
        '
        'btnRetrair
        '
        Me.btnRetrair.Enabled = False
        Me.btnRetrair.Location = New System.Drawing.Point(170, 431)
        Me.btnRetrair.Name = "btnRetrair"
        Me.btnRetrair.Size = New System.Drawing.Size(69, 23)
        Me.btnRetrair.TabIndex = 2
        Me.btnRetrair.Text = "Retrair"
        Me.btnRetrair.UseVisualStyleBackColor = True
        '
        'lblTabelas
        '
        Me.lblTabelas.AutoSize = True
        Me.lblTabelas.ForeColor = System.Drawing.Color.Black
        Me.lblTabelas.Location = New System.Drawing.Point(12, 7)
        Me.lblTabelas.Name = "lblTabelas"
        Me.lblTabelas.Size = New System.Drawing.Size(55, 13)
        Me.lblTabelas.TabIndex = 4
        Me.lblTabelas.Text = "lblTabelas"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(410, 466)
        Me.Controls.Add(Me.lblTabelas)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnRetrair)
        Me.Controls.Add(Me.btnExpandir)
        Me.Controls.Add(Me.btnExibir)
        Me.Controls.Add(Me.tvwDados)
        Me.Name = "Form1"
        Me.Text = "Tabelas e Colunas - MSAccess"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvwDados As System.Windows.Forms.TreeView
    Friend WithEvents imgl As System.Windows.Forms.ImageList
    Friend WithEvents btnExibir As System.Windows.Forms.Button
    Friend WithEvents btnExpandir As System.Windows.Forms.Button
    Friend WithEvents btnSair As System.Windows.Forms.Button
    Friend WithEvents ofd1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnRetrair As System.Windows.Forms.Button
    Friend WithEvents lblTabelas As System.Windows.Forms.Label

End Class
