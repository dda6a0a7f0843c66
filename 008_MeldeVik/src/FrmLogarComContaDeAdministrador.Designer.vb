<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogarComContaDeAdministrador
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLogarComContaDeAdministrador))
        Me.LblAtivarPlugin = New System.Windows.Forms.Label()
        Me.LblDetalhes = New System.Windows.Forms.Label()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        Me.BtnAtivarPlugin = New System.Windows.Forms.Button()
        Me.TxtUsuario = New System.Windows.Forms.TextBox()
        Me.TxtSenha = New System.Windows.Forms.TextBox()
        Me.LblUsuario = New System.Windows.Forms.Label()
        Me.LblSenha = New System.Windows.Forms.Label()
        Me.LblDominioUsuario = New System.Windows.Forms.Label()
        Me.TmrShow = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblAtivarPlugin
        '
        Me.LblAtivarPlugin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAtivarPlugin.AutoSize = True
        Me.LblAtivarPlugin.Font = New System.Drawing.Font("Inter", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAtivarPlugin.ForeColor = System.Drawing.Color.Black
        Me.LblAtivarPlugin.Location = New System.Drawing.Point(178, 101)
        Me.LblAtivarPlugin.Name = "LblAtivarPlugin"
        Me.LblAtivarPlugin.Size = New System.Drawing.Size(187, 35)
        Me.LblAtivarPlugin.TabIndex = 0
        Me.LblAtivarPlugin.Text = "Ativar Plugin"
        '
        'LblDetalhes
        '
        Me.LblDetalhes.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDetalhes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LblDetalhes.Location = New System.Drawing.Point(0, 136)
        Me.LblDetalhes.Name = "LblDetalhes"
        Me.LblDetalhes.Size = New System.Drawing.Size(511, 60)
        Me.LblDetalhes.TabIndex = 1
        Me.LblDetalhes.Text = "Para ativar o plugin, use uma conta de administrador local do Windows." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Informe abaixo o" & _
            " usuário e a senha."
        Me.LblDetalhes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicIcone
        '
        Me.PicIcone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicIcone.Image = My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(230, 23)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(64, 64)
        Me.PicIcone.TabIndex = 3
        Me.PicIcone.TabStop = False
        '
        'BtnAtivarPlugin
        '
        Me.BtnAtivarPlugin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnAtivarPlugin.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnAtivarPlugin.Location = New System.Drawing.Point(147, 322)
        Me.BtnAtivarPlugin.Name = "BtnAtivarPlugin"
        Me.BtnAtivarPlugin.Size = New System.Drawing.Size(227, 38)
        Me.BtnAtivarPlugin.TabIndex = 2
        Me.BtnAtivarPlugin.Text = "Ativar Plugin"
        Me.BtnAtivarPlugin.UseVisualStyleBackColor = True
        '
        'TxtUsuario
        '
        Me.TxtUsuario.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtUsuario.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.TxtUsuario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TxtUsuario.Location = New System.Drawing.Point(78, 225)
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.Size = New System.Drawing.Size(366, 29)
        Me.TxtUsuario.TabIndex = 0
        '
        'TxtSenha
        '
        Me.TxtSenha.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtSenha.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.TxtSenha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TxtSenha.Location = New System.Drawing.Point(78, 277)
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSenha.Size = New System.Drawing.Size(366, 29)
        Me.TxtSenha.TabIndex = 1
        '
        'LblUsuario
        '
        Me.LblUsuario.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblUsuario.AutoSize = True
        Me.LblUsuario.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblUsuario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblUsuario.Location = New System.Drawing.Point(76, 209)
        Me.LblUsuario.Name = "LblUsuario"
        Me.LblUsuario.Size = New System.Drawing.Size(162, 14)
        Me.LblUsuario.TabIndex = 7
        Me.LblUsuario.Text = "Usuário (administrador local):"
        Me.LblUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSenha
        '
        Me.LblSenha.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblSenha.AutoSize = True
        Me.LblSenha.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblSenha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblSenha.Location = New System.Drawing.Point(75, 261)
        Me.LblSenha.Name = "LblSenha"
        Me.LblSenha.Size = New System.Drawing.Size(42, 14)
        Me.LblSenha.TabIndex = 8
        Me.LblSenha.Text = "Senha:"
        Me.LblSenha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDominioUsuario
        '
        Me.LblDominioUsuario.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblDominioUsuario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblDominioUsuario.Location = New System.Drawing.Point(221, 257)
        Me.LblDominioUsuario.Name = "LblDominioUsuario"
        Me.LblDominioUsuario.Size = New System.Drawing.Size(223, 13)
        Me.LblDominioUsuario.TabIndex = 9
        Me.LblDominioUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TmrShow
        '
        Me.TmrShow.Enabled = True
        Me.TmrShow.Interval = 1000
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Inter", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label1.Location = New System.Drawing.Point(204, 373)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Powered By Qualedor"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmLogarComContaDeAdministrador
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(514, 406)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblDominioUsuario)
        Me.Controls.Add(Me.LblSenha)
        Me.Controls.Add(Me.LblUsuario)
        Me.Controls.Add(Me.TxtSenha)
        Me.Controls.Add(Me.TxtUsuario)
        Me.Controls.Add(Me.BtnAtivarPlugin)
        Me.Controls.Add(Me.PicIcone)
        Me.Controls.Add(Me.LblDetalhes)
        Me.Controls.Add(Me.LblAtivarPlugin)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogarComContaDeAdministrador"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblAtivarPlugin As System.Windows.Forms.Label
    Friend WithEvents LblDetalhes As System.Windows.Forms.Label
    Friend WithEvents PicIcone As System.Windows.Forms.PictureBox
    Friend WithEvents BtnAtivarPlugin As System.Windows.Forms.Button
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents TxtSenha As System.Windows.Forms.TextBox
    Friend WithEvents LblUsuario As System.Windows.Forms.Label
    Friend WithEvents LblSenha As System.Windows.Forms.Label
    Friend WithEvents LblDominioUsuario As System.Windows.Forms.Label
    Friend WithEvents TmrShow As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
