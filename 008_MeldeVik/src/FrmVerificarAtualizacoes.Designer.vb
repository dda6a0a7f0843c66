<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVerificarAtualizacoes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVerificarAtualizacoes))
        Me.PnlVersaoAtual = New System.Windows.Forms.Panel()
        Me.LblAtualizarPorToken = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.BtnVersaoAtualConcluir = New System.Windows.Forms.Button()
        Me.LblVersaoAtualDetalhes = New System.Windows.Forms.Label()
        Me.LblVersaoAtualTitulo = New System.Windows.Forms.Label()
        Me.PicVersaoAtual = New System.Windows.Forms.PictureBox()
        Me.PnlAtualizacao = New System.Windows.Forms.Panel()
        Me.PrgAtualizacao = New System.Windows.Forms.ProgressBar()
        Me.LblAtualizacaoStatus = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TmrInicio = New System.Windows.Forms.Timer(Me.components)
        Me.PnlErro = New System.Windows.Forms.Panel()
        Me.BtnErroConcluir = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PnlAtualizacaoPorToken = New System.Windows.Forms.Panel()
        Me.BtnTokenFechar = New System.Windows.Forms.Button()
        Me.TxtToken = New System.Windows.Forms.TextBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.BtnVerificarToken = New System.Windows.Forms.Button()
        Me.LblUtilizeTokenParaVerificar = New System.Windows.Forms.Label()
        Me.LblDescAtualizarPorToken = New System.Windows.Forms.Label()
        Me.PicAtualizarPorToken = New System.Windows.Forms.PictureBox()
        Me.PnlVersaoAtual.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicVersaoAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlAtualizacao.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlErro.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlAtualizacaoPorToken.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAtualizarPorToken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlVersaoAtual
        '
        Me.PnlVersaoAtual.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PnlVersaoAtual.Controls.Add(Me.LblAtualizarPorToken)
        Me.PnlVersaoAtual.Controls.Add(Me.PictureBox3)
        Me.PnlVersaoAtual.Controls.Add(Me.BtnVersaoAtualConcluir)
        Me.PnlVersaoAtual.Controls.Add(Me.LblVersaoAtualDetalhes)
        Me.PnlVersaoAtual.Controls.Add(Me.LblVersaoAtualTitulo)
        Me.PnlVersaoAtual.Controls.Add(Me.PicVersaoAtual)
        Me.PnlVersaoAtual.Location = New System.Drawing.Point(7, 7)
        Me.PnlVersaoAtual.Name = "PnlVersaoAtual"
        Me.PnlVersaoAtual.Size = New System.Drawing.Size(472, 311)
        Me.PnlVersaoAtual.TabIndex = 0
        '
        'LblAtualizarPorToken
        '
        Me.LblAtualizarPorToken.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblAtualizarPorToken.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblAtualizarPorToken.Font = New System.Drawing.Font("Inter", 7.25!, System.Drawing.FontStyle.Underline)
        Me.LblAtualizarPorToken.ForeColor = System.Drawing.Color.Gray
        Me.LblAtualizarPorToken.Location = New System.Drawing.Point(103, 271)
        Me.LblAtualizarPorToken.Name = "LblAtualizarPorToken"
        Me.LblAtualizarPorToken.Size = New System.Drawing.Size(271, 26)
        Me.LblAtualizarPorToken.TabIndex = 10
        Me.LblAtualizarPorToken.Text = "Utilizar Token de Atualização"
        Me.LblAtualizarPorToken.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(180, 247)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(116, 18)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 9
        Me.PictureBox3.TabStop = False
        '
        'BtnVersaoAtualConcluir
        '
        Me.BtnVersaoAtualConcluir.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnVersaoAtualConcluir.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.BtnVersaoAtualConcluir.Location = New System.Drawing.Point(163, 204)
        Me.BtnVersaoAtualConcluir.Name = "BtnVersaoAtualConcluir"
        Me.BtnVersaoAtualConcluir.Size = New System.Drawing.Size(149, 31)
        Me.BtnVersaoAtualConcluir.TabIndex = 5
        Me.BtnVersaoAtualConcluir.Text = "Concluir"
        Me.BtnVersaoAtualConcluir.UseVisualStyleBackColor = True
        '
        'LblVersaoAtualDetalhes
        '
        Me.LblVersaoAtualDetalhes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVersaoAtualDetalhes.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblVersaoAtualDetalhes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblVersaoAtualDetalhes.Location = New System.Drawing.Point(3, 162)
        Me.LblVersaoAtualDetalhes.Name = "LblVersaoAtualDetalhes"
        Me.LblVersaoAtualDetalhes.Size = New System.Drawing.Size(466, 33)
        Me.LblVersaoAtualDetalhes.TabIndex = 4
        Me.LblVersaoAtualDetalhes.Text = "A versão instalada no computador é a mais atual do sistema." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Clique no botão conc" & _
    "luir para encerrar a operação"
        Me.LblVersaoAtualDetalhes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblVersaoAtualTitulo
        '
        Me.LblVersaoAtualTitulo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVersaoAtualTitulo.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.LblVersaoAtualTitulo.ForeColor = System.Drawing.Color.Gray
        Me.LblVersaoAtualTitulo.Location = New System.Drawing.Point(3, 134)
        Me.LblVersaoAtualTitulo.Name = "LblVersaoAtualTitulo"
        Me.LblVersaoAtualTitulo.Size = New System.Drawing.Size(466, 27)
        Me.LblVersaoAtualTitulo.TabIndex = 3
        Me.LblVersaoAtualTitulo.Text = "O plugin já está na última versão disponível"
        Me.LblVersaoAtualTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicVersaoAtual
        '
        Me.PicVersaoAtual.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicVersaoAtual.BackgroundImage = CType(resources.GetObject("PicVersaoAtual.BackgroundImage"), System.Drawing.Image)
        Me.PicVersaoAtual.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicVersaoAtual.Image = CType(resources.GetObject("PicVersaoAtual.Image"), System.Drawing.Image)
        Me.PicVersaoAtual.Location = New System.Drawing.Point(206, 62)
        Me.PicVersaoAtual.Name = "PicVersaoAtual"
        Me.PicVersaoAtual.Size = New System.Drawing.Size(64, 64)
        Me.PicVersaoAtual.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicVersaoAtual.TabIndex = 0
        Me.PicVersaoAtual.TabStop = False
        '
        'PnlAtualizacao
        '
        Me.PnlAtualizacao.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PnlAtualizacao.Controls.Add(Me.PrgAtualizacao)
        Me.PnlAtualizacao.Controls.Add(Me.LblAtualizacaoStatus)
        Me.PnlAtualizacao.Controls.Add(Me.Label2)
        Me.PnlAtualizacao.Controls.Add(Me.PictureBox1)
        Me.PnlAtualizacao.Location = New System.Drawing.Point(7, 7)
        Me.PnlAtualizacao.Name = "PnlAtualizacao"
        Me.PnlAtualizacao.Size = New System.Drawing.Size(472, 311)
        Me.PnlAtualizacao.TabIndex = 6
        '
        'PrgAtualizacao
        '
        Me.PrgAtualizacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgAtualizacao.Location = New System.Drawing.Point(22, 200)
        Me.PrgAtualizacao.MarqueeAnimationSpeed = 30
        Me.PrgAtualizacao.Name = "PrgAtualizacao"
        Me.PrgAtualizacao.Size = New System.Drawing.Size(429, 23)
        Me.PrgAtualizacao.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.PrgAtualizacao.TabIndex = 5
        '
        'LblAtualizacaoStatus
        '
        Me.LblAtualizacaoStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAtualizacaoStatus.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblAtualizacaoStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblAtualizacaoStatus.Location = New System.Drawing.Point(4, 162)
        Me.LblAtualizacaoStatus.Name = "LblAtualizacaoStatus"
        Me.LblAtualizacaoStatus.Size = New System.Drawing.Size(465, 20)
        Me.LblAtualizacaoStatus.TabIndex = 4
        Me.LblAtualizacaoStatus.Text = "Pesquisando Atualizações"
        Me.LblAtualizacaoStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(4, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(465, 27)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Atualização de Sistema"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = Global.MeldeVik.My.Resources.Resources.imagem
        Me.PictureBox1.Location = New System.Drawing.Point(209, 63)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(58, 58)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TmrInicio
        '
        Me.TmrInicio.Interval = 1000
        '
        'PnlErro
        '
        Me.PnlErro.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PnlErro.Controls.Add(Me.BtnErroConcluir)
        Me.PnlErro.Controls.Add(Me.Label1)
        Me.PnlErro.Controls.Add(Me.Label3)
        Me.PnlErro.Controls.Add(Me.PictureBox2)
        Me.PnlErro.Location = New System.Drawing.Point(7, 7)
        Me.PnlErro.Name = "PnlErro"
        Me.PnlErro.Size = New System.Drawing.Size(472, 311)
        Me.PnlErro.TabIndex = 7
        '
        'BtnErroConcluir
        '
        Me.BtnErroConcluir.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnErroConcluir.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.BtnErroConcluir.Location = New System.Drawing.Point(163, 204)
        Me.BtnErroConcluir.Name = "BtnErroConcluir"
        Me.BtnErroConcluir.Size = New System.Drawing.Size(149, 31)
        Me.BtnErroConcluir.TabIndex = 5
        Me.BtnErroConcluir.Text = "Concluir"
        Me.BtnErroConcluir.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(3, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(466, 33)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Ocorreram problemas na tentativa de atualização do software. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Entre em contato" & _
    " com o suporte técnico"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(3, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(466, 27)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Falha no processo de atualização"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Location = New System.Drawing.Point(207, 62)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PnlAtualizacaoPorToken
        '
        Me.PnlAtualizacaoPorToken.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.BtnTokenFechar)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.TxtToken)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.PictureBox4)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.BtnVerificarToken)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.LblUtilizeTokenParaVerificar)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.LblDescAtualizarPorToken)
        Me.PnlAtualizacaoPorToken.Controls.Add(Me.PicAtualizarPorToken)
        Me.PnlAtualizacaoPorToken.Location = New System.Drawing.Point(7, 7)
        Me.PnlAtualizacaoPorToken.Name = "PnlAtualizacaoPorToken"
        Me.PnlAtualizacaoPorToken.Size = New System.Drawing.Size(472, 311)
        Me.PnlAtualizacaoPorToken.TabIndex = 11
        '
        'BtnTokenFechar
        '
        Me.BtnTokenFechar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnTokenFechar.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.BtnTokenFechar.Location = New System.Drawing.Point(239, 233)
        Me.BtnTokenFechar.Name = "BtnTokenFechar"
        Me.BtnTokenFechar.Size = New System.Drawing.Size(149, 31)
        Me.BtnTokenFechar.TabIndex = 11
        Me.BtnTokenFechar.Text = "Concluir"
        Me.BtnTokenFechar.UseVisualStyleBackColor = True
        '
        'TxtToken
        '
        Me.TxtToken.BackColor = System.Drawing.Color.White
        Me.TxtToken.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtToken.Font = New System.Drawing.Font("Inter", 12.25!)
        Me.TxtToken.Location = New System.Drawing.Point(136, 199)
        Me.TxtToken.MaxLength = 100
        Me.TxtToken.Name = "TxtToken"
        Me.TxtToken.Size = New System.Drawing.Size(207, 27)
        Me.TxtToken.TabIndex = 10
        Me.TxtToken.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(180, 273)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(116, 18)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 9
        Me.PictureBox4.TabStop = False
        '
        'BtnVerificarToken
        '
        Me.BtnVerificarToken.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnVerificarToken.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.BtnVerificarToken.Location = New System.Drawing.Point(84, 233)
        Me.BtnVerificarToken.Name = "BtnVerificarToken"
        Me.BtnVerificarToken.Size = New System.Drawing.Size(149, 31)
        Me.BtnVerificarToken.TabIndex = 5
        Me.BtnVerificarToken.Text = "Verificar Token"
        Me.BtnVerificarToken.UseVisualStyleBackColor = True
        '
        'LblUtilizeTokenParaVerificar
        '
        Me.LblUtilizeTokenParaVerificar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblUtilizeTokenParaVerificar.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblUtilizeTokenParaVerificar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblUtilizeTokenParaVerificar.Location = New System.Drawing.Point(3, 162)
        Me.LblUtilizeTokenParaVerificar.Name = "LblUtilizeTokenParaVerificar"
        Me.LblUtilizeTokenParaVerificar.Size = New System.Drawing.Size(466, 35)
        Me.LblUtilizeTokenParaVerificar.TabIndex = 4
        Me.LblUtilizeTokenParaVerificar.Text = "Utilize o Token de Atualização para verificar a disponibilidade de uma nova versã" & _
    "o:"
        Me.LblUtilizeTokenParaVerificar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDescAtualizarPorToken
        '
        Me.LblDescAtualizarPorToken.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblDescAtualizarPorToken.Font = New System.Drawing.Font("Inter", 13.25!)
        Me.LblDescAtualizarPorToken.ForeColor = System.Drawing.Color.Gray
        Me.LblDescAtualizarPorToken.Location = New System.Drawing.Point(3, 134)
        Me.LblDescAtualizarPorToken.Name = "LblDescAtualizarPorToken"
        Me.LblDescAtualizarPorToken.Size = New System.Drawing.Size(466, 27)
        Me.LblDescAtualizarPorToken.TabIndex = 3
        Me.LblDescAtualizarPorToken.Text = "Verifique com Token de Atualização"
        Me.LblDescAtualizarPorToken.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicAtualizarPorToken
        '
        Me.PicAtualizarPorToken.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicAtualizarPorToken.BackgroundImage = CType(resources.GetObject("PicAtualizarPorToken.BackgroundImage"), System.Drawing.Image)
        Me.PicAtualizarPorToken.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicAtualizarPorToken.Image = CType(resources.GetObject("PicAtualizarPorToken.Image"), System.Drawing.Image)
        Me.PicAtualizarPorToken.Location = New System.Drawing.Point(206, 62)
        Me.PicAtualizarPorToken.Name = "PicAtualizarPorToken"
        Me.PicAtualizarPorToken.Size = New System.Drawing.Size(64, 64)
        Me.PicAtualizarPorToken.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicAtualizarPorToken.TabIndex = 0
        Me.PicAtualizarPorToken.TabStop = False
        '
        'FrmVerificarAtualizacoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(484, 326)
        Me.Controls.Add(Me.PnlAtualizacaoPorToken)
        Me.Controls.Add(Me.PnlVersaoAtual)
        Me.Controls.Add(Me.PnlAtualizacao)
        Me.Controls.Add(Me.PnlErro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmVerificarAtualizacoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Talneno Plugin Update"
        Me.PnlVersaoAtual.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicVersaoAtual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlAtualizacao.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlErro.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlAtualizacaoPorToken.ResumeLayout(False)
        Me.PnlAtualizacaoPorToken.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAtualizarPorToken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlVersaoAtual As System.Windows.Forms.Panel
    Friend WithEvents PicVersaoAtual As System.Windows.Forms.PictureBox
    Friend WithEvents LblVersaoAtualTitulo As System.Windows.Forms.Label
    Friend WithEvents LblVersaoAtualDetalhes As System.Windows.Forms.Label
    Friend WithEvents BtnVersaoAtualConcluir As System.Windows.Forms.Button
    Friend WithEvents PnlAtualizacao As System.Windows.Forms.Panel
    Friend WithEvents LblAtualizacaoStatus As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PrgAtualizacao As ProgressBar
    Friend WithEvents TmrInicio As Timer
    Friend WithEvents PnlErro As Panel
    Friend WithEvents BtnErroConcluir As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PrintPreviewDialog1 As PrintPreviewDialog
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents LblAtualizarPorToken As Label
    Friend WithEvents PnlAtualizacaoPorToken As Panel
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents BtnVerificarToken As Button
    Friend WithEvents LblUtilizeTokenParaVerificar As Label
    Friend WithEvents LblDescAtualizarPorToken As Label
    Friend WithEvents PicAtualizarPorToken As PictureBox
    Friend WithEvents TxtToken As TextBox
    Friend WithEvents BtnTokenFechar As Button
End Class
