<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDirectConnection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDirectConnection))
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblDescricao = New System.Windows.Forms.Label()
        Me.TxtEndereco = New System.Windows.Forms.TextBox()
        Me.LblEndereco = New System.Windows.Forms.Label()
        Me.TxtPorta = New System.Windows.Forms.TextBox()
        Me.LblPorta = New System.Windows.Forms.Label()
        Me.LblUsuario = New System.Windows.Forms.Label()
        Me.TxtUsuario = New System.Windows.Forms.TextBox()
        Me.LblSenha = New System.Windows.Forms.Label()
        Me.TxtSenha = New System.Windows.Forms.TextBox()
        Me.BtnConectar = New System.Windows.Forms.Button()
        Me.LblNovasAtualizacoes = New System.Windows.Forms.Label()
        Me.LblDetalhes = New System.Windows.Forms.Label()
        Me.LblVersao = New System.Windows.Forms.Label()
        Me.TmrFechamento = New System.Windows.Forms.Timer(Me.components)
        Me.TmrStatusAtualizacao = New System.Windows.Forms.Timer(Me.components)
        Me.ChkLembrarDadosConexaoAutenticacao = New System.Windows.Forms.CheckBox()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTitulo
        '
        Me.LblTitulo.Font = New System.Drawing.Font("Inter", 17.75!)
        Me.LblTitulo.Location = New System.Drawing.Point(12, 85)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(460, 39)
        Me.LblTitulo.TabIndex = 5
        Me.LblTitulo.Text = "Login Plataforma"
        Me.LblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDescricao
        '
        Me.LblDescricao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblDescricao.Location = New System.Drawing.Point(12, 115)
        Me.LblDescricao.Name = "LblDescricao"
        Me.LblDescricao.Size = New System.Drawing.Size(460, 25)
        Me.LblDescricao.TabIndex = 6
        Me.LblDescricao.Text = "Entre com os dados de conexão e autenticação do seu usuário"
        Me.LblDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtEndereco
        '
        Me.TxtEndereco.Font = New System.Drawing.Font("Inter", 10.25!)
        Me.TxtEndereco.Location = New System.Drawing.Point(72, 176)
        Me.TxtEndereco.Name = "TxtEndereco"
        Me.TxtEndereco.Size = New System.Drawing.Size(258, 24)
        Me.TxtEndereco.TabIndex = 7
        '
        'LblEndereco
        '
        Me.LblEndereco.AutoSize = True
        Me.LblEndereco.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblEndereco.Location = New System.Drawing.Point(69, 160)
        Me.LblEndereco.Name = "LblEndereco"
        Me.LblEndereco.Size = New System.Drawing.Size(59, 14)
        Me.LblEndereco.TabIndex = 8
        Me.LblEndereco.Text = "Endereço:"
        '
        'TxtPorta
        '
        Me.TxtPorta.Font = New System.Drawing.Font("Inter", 10.25!)
        Me.TxtPorta.Location = New System.Drawing.Point(336, 176)
        Me.TxtPorta.Name = "TxtPorta"
        Me.TxtPorta.Size = New System.Drawing.Size(68, 24)
        Me.TxtPorta.TabIndex = 9
        Me.TxtPorta.Text = "3389"
        Me.TxtPorta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblPorta
        '
        Me.LblPorta.AutoSize = True
        Me.LblPorta.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblPorta.Location = New System.Drawing.Point(333, 160)
        Me.LblPorta.Name = "LblPorta"
        Me.LblPorta.Size = New System.Drawing.Size(38, 14)
        Me.LblPorta.TabIndex = 10
        Me.LblPorta.Text = "Porta:"
        '
        'LblUsuario
        '
        Me.LblUsuario.AutoSize = True
        Me.LblUsuario.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblUsuario.Location = New System.Drawing.Point(69, 205)
        Me.LblUsuario.Name = "LblUsuario"
        Me.LblUsuario.Size = New System.Drawing.Size(50, 14)
        Me.LblUsuario.TabIndex = 12
        Me.LblUsuario.Text = "Usuário:"
        '
        'TxtUsuario
        '
        Me.TxtUsuario.Font = New System.Drawing.Font("Inter", 10.25!)
        Me.TxtUsuario.Location = New System.Drawing.Point(72, 221)
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.Size = New System.Drawing.Size(332, 24)
        Me.TxtUsuario.TabIndex = 11
        '
        'LblSenha
        '
        Me.LblSenha.AutoSize = True
        Me.LblSenha.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblSenha.Location = New System.Drawing.Point(69, 251)
        Me.LblSenha.Name = "LblSenha"
        Me.LblSenha.Size = New System.Drawing.Size(42, 14)
        Me.LblSenha.TabIndex = 14
        Me.LblSenha.Text = "Senha:"
        '
        'TxtSenha
        '
        Me.TxtSenha.Font = New System.Drawing.Font("Inter", 10.25!)
        Me.TxtSenha.Location = New System.Drawing.Point(72, 267)
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSenha.Size = New System.Drawing.Size(332, 24)
        Me.TxtSenha.TabIndex = 13
        '
        'BtnConectar
        '
        Me.BtnConectar.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnConectar.Location = New System.Drawing.Point(71, 329)
        Me.BtnConectar.Name = "BtnConectar"
        Me.BtnConectar.Size = New System.Drawing.Size(334, 33)
        Me.BtnConectar.TabIndex = 15
        Me.BtnConectar.Text = "Conectar >>"
        Me.BtnConectar.UseVisualStyleBackColor = True
        '
        'LblNovasAtualizacoes
        '
        Me.LblNovasAtualizacoes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblNovasAtualizacoes.AutoSize = True
        Me.LblNovasAtualizacoes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblNovasAtualizacoes.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNovasAtualizacoes.ForeColor = System.Drawing.Color.Gray
        Me.LblNovasAtualizacoes.Location = New System.Drawing.Point(166, 413)
        Me.LblNovasAtualizacoes.Name = "LblNovasAtualizacoes"
        Me.LblNovasAtualizacoes.Size = New System.Drawing.Size(154, 14)
        Me.LblNovasAtualizacoes.TabIndex = 19
        Me.LblNovasAtualizacoes.Text = "Verificar Novas Atualizações"
        '
        'LblDetalhes
        '
        Me.LblDetalhes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDetalhes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblDetalhes.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDetalhes.ForeColor = System.Drawing.Color.Gray
        Me.LblDetalhes.Location = New System.Drawing.Point(373, 414)
        Me.LblDetalhes.Name = "LblDetalhes"
        Me.LblDetalhes.Size = New System.Drawing.Size(99, 13)
        Me.LblDetalhes.TabIndex = 18
        Me.LblDetalhes.Text = "Mais Informações"
        Me.LblDetalhes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblVersao
        '
        Me.LblVersao.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblVersao.AutoSize = True
        Me.LblVersao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblVersao.ForeColor = System.Drawing.Color.Gray
        Me.LblVersao.Location = New System.Drawing.Point(12, 414)
        Me.LblVersao.Name = "LblVersao"
        Me.LblVersao.Size = New System.Drawing.Size(76, 12)
        Me.LblVersao.TabIndex = 17
        Me.LblVersao.Text = "Versão: 1.0.0.0"
        '
        'TmrFechamento
        '
        Me.TmrFechamento.Interval = 1000
        '
        'TmrStatusAtualizacao
        '
        Me.TmrStatusAtualizacao.Interval = 10000
        '
        'ChkLembrarDadosConexaoAutenticacao
        '
        Me.ChkLembrarDadosConexaoAutenticacao.AutoSize = True
        Me.ChkLembrarDadosConexaoAutenticacao.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkLembrarDadosConexaoAutenticacao.Location = New System.Drawing.Point(72, 300)
        Me.ChkLembrarDadosConexaoAutenticacao.Name = "ChkLembrarDadosConexaoAutenticacao"
        Me.ChkLembrarDadosConexaoAutenticacao.Size = New System.Drawing.Size(280, 18)
        Me.ChkLembrarDadosConexaoAutenticacao.TabIndex = 20
        Me.ChkLembrarDadosConexaoAutenticacao.Text = "Lembrar meus dados de conexão e autenticação."
        Me.ChkLembrarDadosConexaoAutenticacao.UseVisualStyleBackColor = True
        '
        'PicIcone
        '
        Me.PicIcone.Image = Global.MeldeVik.My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(208, 19)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(58, 58)
        Me.PicIcone.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicIcone.TabIndex = 4
        Me.PicIcone.TabStop = False
        '
        'FrmDirectConnection
        '
        Me.AcceptButton = Me.BtnConectar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(484, 435)
        Me.Controls.Add(Me.ChkLembrarDadosConexaoAutenticacao)
        Me.Controls.Add(Me.LblNovasAtualizacoes)
        Me.Controls.Add(Me.LblDetalhes)
        Me.Controls.Add(Me.LblVersao)
        Me.Controls.Add(Me.BtnConectar)
        Me.Controls.Add(Me.LblSenha)
        Me.Controls.Add(Me.TxtSenha)
        Me.Controls.Add(Me.LblUsuario)
        Me.Controls.Add(Me.TxtUsuario)
        Me.Controls.Add(Me.LblPorta)
        Me.Controls.Add(Me.TxtPorta)
        Me.Controls.Add(Me.LblEndereco)
        Me.Controls.Add(Me.TxtEndereco)
        Me.Controls.Add(Me.LblDescricao)
        Me.Controls.Add(Me.LblTitulo)
        Me.Controls.Add(Me.PicIcone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDirectConnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "-"
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicIcone As System.Windows.Forms.PictureBox
    Friend WithEvents LblTitulo As System.Windows.Forms.Label
    Friend WithEvents LblDescricao As System.Windows.Forms.Label
    Friend WithEvents TxtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents LblEndereco As System.Windows.Forms.Label
    Friend WithEvents TxtPorta As System.Windows.Forms.TextBox
    Friend WithEvents LblPorta As System.Windows.Forms.Label
    Friend WithEvents LblUsuario As System.Windows.Forms.Label
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents LblSenha As System.Windows.Forms.Label
    Friend WithEvents TxtSenha As System.Windows.Forms.TextBox
    Friend WithEvents BtnConectar As System.Windows.Forms.Button
    Friend WithEvents LblNovasAtualizacoes As System.Windows.Forms.Label
    Friend WithEvents LblDetalhes As System.Windows.Forms.Label
    Friend WithEvents LblVersao As System.Windows.Forms.Label
    Friend WithEvents TmrFechamento As System.Windows.Forms.Timer
    Friend WithEvents TmrStatusAtualizacao As System.Windows.Forms.Timer
    Friend WithEvents ChkLembrarDadosConexaoAutenticacao As System.Windows.Forms.CheckBox
End Class
