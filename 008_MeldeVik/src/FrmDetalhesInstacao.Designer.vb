<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDetalhesInstacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDetalhesInstacao))
        Me.TxtDetalhesInstalacao = New System.Windows.Forms.TextBox()
        Me.BtnFechar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkUtilizarConnectionPasswordAposLogon = New System.Windows.Forms.CheckBox()
        Me.ChkMinimizarJanelaSplashConexao = New System.Windows.Forms.CheckBox()
        Me.ChkVerificarAtualizacoes = New System.Windows.Forms.CheckBox()
        Me.ChkExibirStatusConexaoBarraTarefas = New System.Windows.Forms.CheckBox()
        Me.ChkIniciarSystrayComWindows = New System.Windows.Forms.CheckBox()
        Me.ChkAbrirAutomaticamenteImpressaoPDF = New System.Windows.Forms.CheckBox()
        Me.ChkUtilizarCredencialGenerica = New System.Windows.Forms.CheckBox()
        Me.TcConfiguracoes = New System.Windows.Forms.TabControl()
        Me.TabConfiguracoesGerais = New System.Windows.Forms.TabPage()
        Me.LblExistemCertificadosExpirados = New System.Windows.Forms.Label()
        Me.PicVirtualPrinterNaoEncontrado = New System.Windows.Forms.PictureBox()
        Me.PicVirtualPrinterInstalada = New System.Windows.Forms.PictureBox()
        Me.LblVirtualPrinter = New System.Windows.Forms.Label()
        Me.BtnInstalarVirtualPrinter = New System.Windows.Forms.Button()
        Me.LblCertificadosA1 = New System.Windows.Forms.Label()
        Me.BtnGerenciarCertificadosA1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ChkRedirecionarDrivesLocais = New System.Windows.Forms.CheckBox()
        Me.ChkUtilizarTodosOsMonitores = New System.Windows.Forms.CheckBox()
        Me.PicCertificadosA1Alerta = New System.Windows.Forms.PictureBox()
        Me.PicCertificadosA1Ok = New System.Windows.Forms.PictureBox()
        Me.TabConfiguracoesPersonalizadas = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ChkUtilizarTecladoAlternativo = New System.Windows.Forms.CheckBox()
        Me.ChkConfirmarConfPersonalizada = New System.Windows.Forms.CheckBox()
        Me.TabDispositivosUSB = New System.Windows.Forms.TabPage()
        Me.GpbDispositivosUSB = New System.Windows.Forms.GroupBox()
        Me.PicExibirItensIgnorados = New System.Windows.Forms.PictureBox()
        Me.ChkUSBVirtualizarTudo = New System.Windows.Forms.CheckBox()
        Me.DgvDispositivosUSBAcoes = New System.Windows.Forms.DataGridView()
        Me.ColAcao = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColConectado = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChkExibirIgnorados = New System.Windows.Forms.CheckBox()
        Me.BtnDispositivosReset = New System.Windows.Forms.Button()
        Me.ChkUtilizarCamera = New System.Windows.Forms.CheckBox()
        Me.ChkUtilizarPerifericosUSB = New System.Windows.Forms.CheckBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.TabDetalhesInstacao = New System.Windows.Forms.TabPage()
        Me.LbkCopyToClipboard = New System.Windows.Forms.LinkLabel()
        Me.TtpFormDetalhesInstalacao = New System.Windows.Forms.ToolTip(Me.components)
        Me.TcConfiguracoes.SuspendLayout()
        Me.TabConfiguracoesGerais.SuspendLayout()
        CType(Me.PicVirtualPrinterNaoEncontrado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicVirtualPrinterInstalada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCertificadosA1Alerta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCertificadosA1Ok, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabConfiguracoesPersonalizadas.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDispositivosUSB.SuspendLayout()
        Me.GpbDispositivosUSB.SuspendLayout()
        CType(Me.PicExibirItensIgnorados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvDispositivosUSBAcoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDetalhesInstacao.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtDetalhesInstalacao
        '
        Me.TxtDetalhesInstalacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TxtDetalhesInstalacao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.TxtDetalhesInstalacao.Location = New System.Drawing.Point(6, 8)
        Me.TxtDetalhesInstalacao.Multiline = True
        Me.TxtDetalhesInstalacao.Name = "TxtDetalhesInstalacao"
        Me.TxtDetalhesInstalacao.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtDetalhesInstalacao.Size = New System.Drawing.Size(521, 441)
        Me.TxtDetalhesInstalacao.TabIndex = 5
        '
        'BtnFechar
        '
        Me.BtnFechar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnFechar.Font = New System.Drawing.Font("Inter", 8.0!)
        Me.BtnFechar.Location = New System.Drawing.Point(223, 507)
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(134, 33)
        Me.BtnFechar.TabIndex = 7
        Me.BtnFechar.Text = "Fechar"
        Me.BtnFechar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Inter", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label1.Location = New System.Drawing.Point(221, 528)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 14)
        Me.Label1.TabIndex = 9
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkUtilizarConnectionPasswordAposLogon
        '
        Me.ChkUtilizarConnectionPasswordAposLogon.AutoSize = True
        Me.ChkUtilizarConnectionPasswordAposLogon.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarConnectionPasswordAposLogon.Location = New System.Drawing.Point(18, 39)
        Me.ChkUtilizarConnectionPasswordAposLogon.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarConnectionPasswordAposLogon.Name = "ChkUtilizarConnectionPasswordAposLogon"
        Me.ChkUtilizarConnectionPasswordAposLogon.Size = New System.Drawing.Size(357, 20)
        Me.ChkUtilizarConnectionPasswordAposLogon.TabIndex = 10
        Me.ChkUtilizarConnectionPasswordAposLogon.Text = "Não utilizar autenticação via parâmetro (Procedimento Seguro)"
        Me.ChkUtilizarConnectionPasswordAposLogon.UseVisualStyleBackColor = True
        '
        'ChkMinimizarJanelaSplashConexao
        '
        Me.ChkMinimizarJanelaSplashConexao.AutoSize = True
        Me.ChkMinimizarJanelaSplashConexao.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkMinimizarJanelaSplashConexao.Location = New System.Drawing.Point(18, 62)
        Me.ChkMinimizarJanelaSplashConexao.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkMinimizarJanelaSplashConexao.Name = "ChkMinimizarJanelaSplashConexao"
        Me.ChkMinimizarJanelaSplashConexao.Size = New System.Drawing.Size(202, 20)
        Me.ChkMinimizarJanelaSplashConexao.TabIndex = 11
        Me.ChkMinimizarJanelaSplashConexao.Text = "Minimizar Janela Splash Conexão"
        Me.ChkMinimizarJanelaSplashConexao.UseVisualStyleBackColor = True
        '
        'ChkVerificarAtualizacoes
        '
        Me.ChkVerificarAtualizacoes.AutoSize = True
        Me.ChkVerificarAtualizacoes.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkVerificarAtualizacoes.Location = New System.Drawing.Point(18, 16)
        Me.ChkVerificarAtualizacoes.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkVerificarAtualizacoes.Name = "ChkVerificarAtualizacoes"
        Me.ChkVerificarAtualizacoes.Size = New System.Drawing.Size(312, 20)
        Me.ChkVerificarAtualizacoes.TabIndex = 12
        Me.ChkVerificarAtualizacoes.Text = "Verificar atualizações do sistema ao iniciar o Windows"
        Me.ChkVerificarAtualizacoes.UseVisualStyleBackColor = True
        '
        'ChkExibirStatusConexaoBarraTarefas
        '
        Me.ChkExibirStatusConexaoBarraTarefas.AutoSize = True
        Me.ChkExibirStatusConexaoBarraTarefas.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkExibirStatusConexaoBarraTarefas.Location = New System.Drawing.Point(18, 85)
        Me.ChkExibirStatusConexaoBarraTarefas.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkExibirStatusConexaoBarraTarefas.Name = "ChkExibirStatusConexaoBarraTarefas"
        Me.ChkExibirStatusConexaoBarraTarefas.Size = New System.Drawing.Size(256, 20)
        Me.ChkExibirStatusConexaoBarraTarefas.TabIndex = 13
        Me.ChkExibirStatusConexaoBarraTarefas.Text = "Exibir status da conexão na barra de tarefas"
        Me.ChkExibirStatusConexaoBarraTarefas.UseVisualStyleBackColor = True
        '
        'ChkIniciarSystrayComWindows
        '
        Me.ChkIniciarSystrayComWindows.AutoSize = True
        Me.ChkIniciarSystrayComWindows.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkIniciarSystrayComWindows.Location = New System.Drawing.Point(18, 108)
        Me.ChkIniciarSystrayComWindows.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkIniciarSystrayComWindows.Name = "ChkIniciarSystrayComWindows"
        Me.ChkIniciarSystrayComWindows.Size = New System.Drawing.Size(290, 20)
        Me.ChkIniciarSystrayComWindows.TabIndex = 26
        Me.ChkIniciarSystrayComWindows.Text = "Iniciar menu do plugin na bandeja com o Windows"
        Me.ChkIniciarSystrayComWindows.UseVisualStyleBackColor = True
        '
        'ChkAbrirAutomaticamenteImpressaoPDF
        '
        Me.ChkAbrirAutomaticamenteImpressaoPDF.AutoSize = True
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Location = New System.Drawing.Point(18, 131)
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Name = "ChkAbrirAutomaticamenteImpressaoPDF"
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Size = New System.Drawing.Size(343, 20)
        Me.ChkAbrirAutomaticamenteImpressaoPDF.TabIndex = 14
        Me.ChkAbrirAutomaticamenteImpressaoPDF.Text = "Realizar a impressão automática através do Universal Printer"
        Me.ChkAbrirAutomaticamenteImpressaoPDF.UseVisualStyleBackColor = True
        '
        'ChkUtilizarCredencialGenerica
        '
        Me.ChkUtilizarCredencialGenerica.AutoSize = True
        Me.ChkUtilizarCredencialGenerica.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarCredencialGenerica.Location = New System.Drawing.Point(18, 154)
        Me.ChkUtilizarCredencialGenerica.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarCredencialGenerica.Name = "ChkUtilizarCredencialGenerica"
        Me.ChkUtilizarCredencialGenerica.Size = New System.Drawing.Size(358, 20)
        Me.ChkUtilizarCredencialGenerica.TabIndex = 15
        Me.ChkUtilizarCredencialGenerica.Text = "Utilizar credencial alternativa em procedimento de autenticação"
        Me.ChkUtilizarCredencialGenerica.UseVisualStyleBackColor = True
        '
        'TcConfiguracoes
        '
        Me.TcConfiguracoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TcConfiguracoes.Controls.Add(Me.TabConfiguracoesGerais)
        Me.TcConfiguracoes.Controls.Add(Me.TabConfiguracoesPersonalizadas)
        Me.TcConfiguracoes.Controls.Add(Me.TabDispositivosUSB)
        Me.TcConfiguracoes.Controls.Add(Me.TabDetalhesInstacao)
        Me.TcConfiguracoes.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.TcConfiguracoes.Location = New System.Drawing.Point(12, 12)
        Me.TcConfiguracoes.Name = "TcConfiguracoes"
        Me.TcConfiguracoes.SelectedIndex = 0
        Me.TcConfiguracoes.Size = New System.Drawing.Size(541, 482)
        Me.TcConfiguracoes.TabIndex = 16
        '
        'TabConfiguracoesGerais
        '
        Me.TabConfiguracoesGerais.BackColor = System.Drawing.Color.White
        Me.TabConfiguracoesGerais.Controls.Add(Me.LblExistemCertificadosExpirados)
        Me.TabConfiguracoesGerais.Controls.Add(Me.PicVirtualPrinterNaoEncontrado)
        Me.TabConfiguracoesGerais.Controls.Add(Me.PicVirtualPrinterInstalada)
        Me.TabConfiguracoesGerais.Controls.Add(Me.LblVirtualPrinter)
        Me.TabConfiguracoesGerais.Controls.Add(Me.BtnInstalarVirtualPrinter)
        Me.TabConfiguracoesGerais.Controls.Add(Me.LblCertificadosA1)
        Me.TabConfiguracoesGerais.Controls.Add(Me.BtnGerenciarCertificadosA1)
        Me.TabConfiguracoesGerais.Controls.Add(Me.PictureBox1)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkUtilizarTodosOsMonitores)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkRedirecionarDrivesLocais)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkUtilizarConnectionPasswordAposLogon)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkUtilizarCredencialGenerica)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkAbrirAutomaticamenteImpressaoPDF)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkMinimizarJanelaSplashConexao)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkExibirStatusConexaoBarraTarefas)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkIniciarSystrayComWindows)
        Me.TabConfiguracoesGerais.Controls.Add(Me.ChkVerificarAtualizacoes)
        Me.TabConfiguracoesGerais.Controls.Add(Me.PicCertificadosA1Alerta)
        Me.TabConfiguracoesGerais.Controls.Add(Me.PicCertificadosA1Ok)
        Me.TabConfiguracoesGerais.Location = New System.Drawing.Point(4, 25)
        Me.TabConfiguracoesGerais.Name = "TabConfiguracoesGerais"
        Me.TabConfiguracoesGerais.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabConfiguracoesGerais.Size = New System.Drawing.Size(533, 453)
        Me.TabConfiguracoesGerais.TabIndex = 0
        Me.TabConfiguracoesGerais.Text = "Geral"
        '
        'LblExistemCertificadosExpirados
        '
        Me.LblExistemCertificadosExpirados.AutoSize = True
        Me.LblExistemCertificadosExpirados.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblExistemCertificadosExpirados.ForeColor = System.Drawing.Color.Maroon
        Me.LblExistemCertificadosExpirados.Location = New System.Drawing.Point(317, 326)
        Me.LblExistemCertificadosExpirados.MaximumSize = New System.Drawing.Size(500, 0)
        Me.LblExistemCertificadosExpirados.Name = "LblExistemCertificadosExpirados"
        Me.LblExistemCertificadosExpirados.Size = New System.Drawing.Size(198, 16)
        Me.LblExistemCertificadosExpirados.TabIndex = 29
        Me.LblExistemCertificadosExpirados.Text = "Certificados expirados encontrados."
        '
        'PicVirtualPrinterNaoEncontrado
        '
        Me.PicVirtualPrinterNaoEncontrado.BackgroundImage = CType(resources.GetObject("PicVirtualPrinterNaoEncontrado.BackgroundImage"), System.Drawing.Image)
        Me.PicVirtualPrinterNaoEncontrado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicVirtualPrinterNaoEncontrado.Image = CType(resources.GetObject("PicVirtualPrinterNaoEncontrado.Image"), System.Drawing.Image)
        Me.PicVirtualPrinterNaoEncontrado.Location = New System.Drawing.Point(279, 250)
        Me.PicVirtualPrinterNaoEncontrado.Name = "PicVirtualPrinterNaoEncontrado"
        Me.PicVirtualPrinterNaoEncontrado.Size = New System.Drawing.Size(32, 32)
        Me.PicVirtualPrinterNaoEncontrado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicVirtualPrinterNaoEncontrado.TabIndex = 24
        Me.PicVirtualPrinterNaoEncontrado.TabStop = False
        Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicVirtualPrinterNaoEncontrado, "Driver de Impressora Virtual não instalado.")
        '
        'PicVirtualPrinterInstalada
        '
        Me.PicVirtualPrinterInstalada.BackgroundImage = CType(resources.GetObject("PicVirtualPrinterInstalada.BackgroundImage"), System.Drawing.Image)
        Me.PicVirtualPrinterInstalada.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicVirtualPrinterInstalada.Image = CType(resources.GetObject("PicVirtualPrinterInstalada.Image"), System.Drawing.Image)
        Me.PicVirtualPrinterInstalada.Location = New System.Drawing.Point(279, 250)
        Me.PicVirtualPrinterInstalada.Name = "PicVirtualPrinterInstalada"
        Me.PicVirtualPrinterInstalada.Size = New System.Drawing.Size(32, 32)
        Me.PicVirtualPrinterInstalada.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicVirtualPrinterInstalada.TabIndex = 23
        Me.PicVirtualPrinterInstalada.TabStop = False
        Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicVirtualPrinterInstalada, "Driver de Impressora Virtual instalado.")
        '
        'LblVirtualPrinter
        '
        Me.LblVirtualPrinter.AutoSize = True
        Me.LblVirtualPrinter.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblVirtualPrinter.Location = New System.Drawing.Point(15, 225)
        Me.LblVirtualPrinter.Name = "LblVirtualPrinter"
        Me.LblVirtualPrinter.Size = New System.Drawing.Size(416, 16)
        Me.LblVirtualPrinter.TabIndex = 22
        Me.LblVirtualPrinter.Text = "Driver de Impressão Virtual (Requer permissão administrativa para instalação)"
        '
        'BtnInstalarVirtualPrinter
        '
        Me.BtnInstalarVirtualPrinter.Font = New System.Drawing.Font("Inter", 8.0!)
        Me.BtnInstalarVirtualPrinter.Location = New System.Drawing.Point(18, 250)
        Me.BtnInstalarVirtualPrinter.Name = "BtnInstalarVirtualPrinter"
        Me.BtnInstalarVirtualPrinter.Size = New System.Drawing.Size(256, 33)
        Me.BtnInstalarVirtualPrinter.TabIndex = 17
        Me.BtnInstalarVirtualPrinter.Text = "Instalar Driver de Impressora Virtual"
        Me.BtnInstalarVirtualPrinter.UseVisualStyleBackColor = True
        '
        'LblCertificadosA1
        '
        Me.LblCertificadosA1.AutoSize = True
        Me.LblCertificadosA1.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblCertificadosA1.Location = New System.Drawing.Point(15, 294)
        Me.LblCertificadosA1.MaximumSize = New System.Drawing.Size(500, 0)
        Me.LblCertificadosA1.Name = "LblCertificadosA1"
        Me.LblCertificadosA1.Size = New System.Drawing.Size(238, 16)
        Me.LblCertificadosA1.TabIndex = 26
        Me.LblCertificadosA1.Text = "Adicione ou remova certificados digitais A1."
        '
        'BtnGerenciarCertificadosA1
        '
        Me.BtnGerenciarCertificadosA1.Font = New System.Drawing.Font("Inter", 8.0!)
        Me.BtnGerenciarCertificadosA1.Location = New System.Drawing.Point(18, 318)
        Me.BtnGerenciarCertificadosA1.Name = "BtnGerenciarCertificadosA1"
        Me.BtnGerenciarCertificadosA1.Size = New System.Drawing.Size(256, 33)
        Me.BtnGerenciarCertificadosA1.TabIndex = 25
        Me.BtnGerenciarCertificadosA1.Text = "Gerenciar Certificados A1"
        Me.BtnGerenciarCertificadosA1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(384, 406)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(134, 33)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'ChkRedirecionarDrivesLocais
        '
        Me.ChkRedirecionarDrivesLocais.AutoSize = True
        Me.ChkRedirecionarDrivesLocais.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkRedirecionarDrivesLocais.Location = New System.Drawing.Point(18, 177)
        Me.ChkRedirecionarDrivesLocais.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkRedirecionarDrivesLocais.Name = "ChkRedirecionarDrivesLocais"
        Me.ChkRedirecionarDrivesLocais.Size = New System.Drawing.Size(385, 20)
        Me.ChkRedirecionarDrivesLocais.TabIndex = 31
        Me.ChkRedirecionarDrivesLocais.Text = "Redirecionar drives locais durante a virtualização"
        Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkRedirecionarDrivesLocais, resources.GetString("ChkRedirecionarDrivesLocais.ToolTip"))
        Me.ChkRedirecionarDrivesLocais.UseVisualStyleBackColor = True
        '
        'ChkUtilizarTodosOsMonitores
        '
        Me.ChkUtilizarTodosOsMonitores.AutoSize = True
        Me.ChkUtilizarTodosOsMonitores.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarTodosOsMonitores.Location = New System.Drawing.Point(18, 200)
        Me.ChkUtilizarTodosOsMonitores.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarTodosOsMonitores.Name = "ChkUtilizarTodosOsMonitores"
        Me.ChkUtilizarTodosOsMonitores.Size = New System.Drawing.Size(385, 20)
        Me.ChkUtilizarTodosOsMonitores.TabIndex = 32
        Me.ChkUtilizarTodosOsMonitores.Text = "Utilizar todos os monitores durante a virtualização"
        Me.ChkUtilizarTodosOsMonitores.UseVisualStyleBackColor = True
        '
        'PicCertificadosA1Alerta
        '
        Me.PicCertificadosA1Alerta.Image = CType(resources.GetObject("PicCertificadosA1Alerta.Image"), System.Drawing.Image)
        Me.PicCertificadosA1Alerta.Location = New System.Drawing.Point(279, 319)
        Me.PicCertificadosA1Alerta.Name = "PicCertificadosA1Alerta"
        Me.PicCertificadosA1Alerta.Size = New System.Drawing.Size(32, 32)
        Me.PicCertificadosA1Alerta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicCertificadosA1Alerta.TabIndex = 28
        Me.PicCertificadosA1Alerta.TabStop = False
        Me.PicCertificadosA1Alerta.Visible = False
        '
        'PicCertificadosA1Ok
        '
        Me.PicCertificadosA1Ok.Image = CType(resources.GetObject("PicCertificadosA1Ok.Image"), System.Drawing.Image)
        Me.PicCertificadosA1Ok.Location = New System.Drawing.Point(279, 319)
        Me.PicCertificadosA1Ok.Name = "PicCertificadosA1Ok"
        Me.PicCertificadosA1Ok.Size = New System.Drawing.Size(32, 32)
        Me.PicCertificadosA1Ok.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicCertificadosA1Ok.TabIndex = 27
        Me.PicCertificadosA1Ok.TabStop = False
        Me.PicCertificadosA1Ok.Visible = False
        '
        'TabConfiguracoesPersonalizadas
        '
        Me.TabConfiguracoesPersonalizadas.BackColor = System.Drawing.Color.White
        Me.TabConfiguracoesPersonalizadas.Controls.Add(Me.PictureBox2)
        Me.TabConfiguracoesPersonalizadas.Controls.Add(Me.ChkUtilizarTecladoAlternativo)
        Me.TabConfiguracoesPersonalizadas.Controls.Add(Me.ChkConfirmarConfPersonalizada)
        Me.TabConfiguracoesPersonalizadas.Location = New System.Drawing.Point(4, 25)
        Me.TabConfiguracoesPersonalizadas.Name = "TabConfiguracoesPersonalizadas"
        Me.TabConfiguracoesPersonalizadas.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabConfiguracoesPersonalizadas.Size = New System.Drawing.Size(533, 453)
        Me.TabConfiguracoesPersonalizadas.TabIndex = 1
        Me.TabConfiguracoesPersonalizadas.Text = "Personalizado"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(384, 406)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(134, 33)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'ChkUtilizarTecladoAlternativo
        '
        Me.ChkUtilizarTecladoAlternativo.AutoSize = True
        Me.ChkUtilizarTecladoAlternativo.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarTecladoAlternativo.Location = New System.Drawing.Point(18, 38)
        Me.ChkUtilizarTecladoAlternativo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarTecladoAlternativo.Name = "ChkUtilizarTecladoAlternativo"
        Me.ChkUtilizarTecladoAlternativo.Size = New System.Drawing.Size(337, 20)
        Me.ChkUtilizarTecladoAlternativo.TabIndex = 16
        Me.ChkUtilizarTecladoAlternativo.Text = "Alternativa de configuração de teclado quando virtualizado"
        Me.ChkUtilizarTecladoAlternativo.UseVisualStyleBackColor = True
        '
        'ChkConfirmarConfPersonalizada
        '
        Me.ChkConfirmarConfPersonalizada.AutoSize = True
        Me.ChkConfirmarConfPersonalizada.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkConfirmarConfPersonalizada.Location = New System.Drawing.Point(18, 16)
        Me.ChkConfirmarConfPersonalizada.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkConfirmarConfPersonalizada.Name = "ChkConfirmarConfPersonalizada"
        Me.ChkConfirmarConfPersonalizada.Size = New System.Drawing.Size(492, 20)
        Me.ChkConfirmarConfPersonalizada.TabIndex = 14
        Me.ChkConfirmarConfPersonalizada.Text = "Sempre confirmar as configurações personalizadas ao iniciar a virtualização do am" &
    "biente"
        Me.ChkConfirmarConfPersonalizada.UseVisualStyleBackColor = True
        '
        'TabDispositivosUSB
        '
        Me.TabDispositivosUSB.BackColor = System.Drawing.Color.White
        Me.TabDispositivosUSB.Controls.Add(Me.GpbDispositivosUSB)
        Me.TabDispositivosUSB.Controls.Add(Me.ChkUtilizarCamera)
        Me.TabDispositivosUSB.Controls.Add(Me.ChkUtilizarPerifericosUSB)
        Me.TabDispositivosUSB.Controls.Add(Me.PictureBox4)
        Me.TabDispositivosUSB.Location = New System.Drawing.Point(4, 25)
        Me.TabDispositivosUSB.Name = "TabDispositivosUSB"
        Me.TabDispositivosUSB.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabDispositivosUSB.Size = New System.Drawing.Size(533, 453)
        Me.TabDispositivosUSB.TabIndex = 3
        Me.TabDispositivosUSB.Text = "Dispositivos USB"
        '
        'GpbDispositivosUSB
        '
        Me.GpbDispositivosUSB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GpbDispositivosUSB.Controls.Add(Me.PicExibirItensIgnorados)
        Me.GpbDispositivosUSB.Controls.Add(Me.ChkUSBVirtualizarTudo)
        Me.GpbDispositivosUSB.Controls.Add(Me.DgvDispositivosUSBAcoes)
        Me.GpbDispositivosUSB.Controls.Add(Me.ChkExibirIgnorados)
        Me.GpbDispositivosUSB.Controls.Add(Me.BtnDispositivosReset)
        Me.GpbDispositivosUSB.Location = New System.Drawing.Point(12, 60)
        Me.GpbDispositivosUSB.Name = "GpbDispositivosUSB"
        Me.GpbDispositivosUSB.Size = New System.Drawing.Size(506, 336)
        Me.GpbDispositivosUSB.TabIndex = 32
        Me.GpbDispositivosUSB.TabStop = False
        Me.GpbDispositivosUSB.Text = "Dispositivos"
        '
        'PicExibirItensIgnorados
        '
        Me.PicExibirItensIgnorados.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicExibirItensIgnorados.BackgroundImage = CType(resources.GetObject("PicExibirItensIgnorados.BackgroundImage"), System.Drawing.Image)
        Me.PicExibirItensIgnorados.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicExibirItensIgnorados.Image = My.Resources.Resources.ImgInfo
        Me.PicExibirItensIgnorados.Location = New System.Drawing.Point(206, 269)
        Me.PicExibirItensIgnorados.Name = "PicExibirItensIgnorados"
        Me.PicExibirItensIgnorados.Size = New System.Drawing.Size(16, 16)
        Me.PicExibirItensIgnorados.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicExibirItensIgnorados.TabIndex = 26
        Me.PicExibirItensIgnorados.TabStop = False
        Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicExibirItensIgnorados, resources.GetString("PicExibirItensIgnorados.ToolTip"))
        '
        'ChkUSBVirtualizarTudo
        '
        Me.ChkUSBVirtualizarTudo.AutoSize = True
        Me.ChkUSBVirtualizarTudo.Checked = True
        Me.ChkUSBVirtualizarTudo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUSBVirtualizarTudo.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUSBVirtualizarTudo.Location = New System.Drawing.Point(11, 23)
        Me.ChkUSBVirtualizarTudo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUSBVirtualizarTudo.Name = "ChkUSBVirtualizarTudo"
        Me.ChkUSBVirtualizarTudo.Size = New System.Drawing.Size(224, 20)
        Me.ChkUSBVirtualizarTudo.TabIndex = 31
        Me.ChkUSBVirtualizarTudo.Text = "Virtualizar todos os dispositivos USB"
        Me.ChkUSBVirtualizarTudo.UseVisualStyleBackColor = True
        '
        'DgvDispositivosUSBAcoes
        '
        Me.DgvDispositivosUSBAcoes.AllowUserToAddRows = False
        Me.DgvDispositivosUSBAcoes.AllowUserToDeleteRows = False
        Me.DgvDispositivosUSBAcoes.AllowUserToOrderColumns = True
        Me.DgvDispositivosUSBAcoes.AllowUserToResizeRows = False
        Me.DgvDispositivosUSBAcoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvDispositivosUSBAcoes.BackgroundColor = System.Drawing.Color.White
        Me.DgvDispositivosUSBAcoes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DgvDispositivosUSBAcoes.ColumnHeadersHeight = 29
        Me.DgvDispositivosUSBAcoes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DgvDispositivosUSBAcoes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColAcao, Me.ColConectado, Me.ColNome, Me.ColTipo, Me.ColDescricao, Me.ColId})
        Me.DgvDispositivosUSBAcoes.GridColor = System.Drawing.Color.White
        Me.DgvDispositivosUSBAcoes.Location = New System.Drawing.Point(9, 48)
        Me.DgvDispositivosUSBAcoes.MultiSelect = False
        Me.DgvDispositivosUSBAcoes.Name = "DgvDispositivosUSBAcoes"
        Me.DgvDispositivosUSBAcoes.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DgvDispositivosUSBAcoes.RowHeadersVisible = False
        Me.DgvDispositivosUSBAcoes.RowHeadersWidth = 51
        Me.DgvDispositivosUSBAcoes.Size = New System.Drawing.Size(487, 214)
        Me.DgvDispositivosUSBAcoes.TabIndex = 24
        '
        'ColAcao
        '
        Me.ColAcao.DataPropertyName = "Acao"
        Me.ColAcao.FillWeight = 150.0!
        Me.ColAcao.HeaderText = "Ação"
        Me.ColAcao.MinimumWidth = 6
        Me.ColAcao.Name = "ColAcao"
        Me.ColAcao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColAcao.Width = 125
        '
        'ColConectado
        '
        Me.ColConectado.DataPropertyName = "Status"
        Me.ColConectado.HeaderText = "Conectado"
        Me.ColConectado.MinimumWidth = 6
        Me.ColConectado.Name = "ColConectado"
        Me.ColConectado.ReadOnly = True
        Me.ColConectado.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColConectado.Width = 70
        '
        'ColNome
        '
        Me.ColNome.DataPropertyName = "Nome"
        Me.ColNome.HeaderText = "Nome"
        Me.ColNome.MinimumWidth = 6
        Me.ColNome.Name = "ColNome"
        Me.ColNome.ReadOnly = True
        Me.ColNome.Width = 150
        '
        'ColTipo
        '
        Me.ColTipo.DataPropertyName = "Tipo"
        Me.ColTipo.HeaderText = "Tipo"
        Me.ColTipo.MinimumWidth = 6
        Me.ColTipo.Name = "ColTipo"
        Me.ColTipo.ReadOnly = True
        Me.ColTipo.Width = 80
        '
        'ColDescricao
        '
        Me.ColDescricao.DataPropertyName = "Descricao"
        Me.ColDescricao.HeaderText = "Descricao"
        Me.ColDescricao.MinimumWidth = 6
        Me.ColDescricao.Name = "ColDescricao"
        Me.ColDescricao.ReadOnly = True
        Me.ColDescricao.Width = 250
        '
        'ColId
        '
        Me.ColId.HeaderText = "Id"
        Me.ColId.MinimumWidth = 2
        Me.ColId.Name = "ColId"
        Me.ColId.ReadOnly = True
        Me.ColId.Visible = False
        Me.ColId.Width = 2
        '
        'ChkExibirIgnorados
        '
        Me.ChkExibirIgnorados.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkExibirIgnorados.AutoSize = True
        Me.ChkExibirIgnorados.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkExibirIgnorados.Location = New System.Drawing.Point(9, 267)
        Me.ChkExibirIgnorados.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkExibirIgnorados.Name = "ChkExibirIgnorados"
        Me.ChkExibirIgnorados.Size = New System.Drawing.Size(141, 20)
        Me.ChkExibirIgnorados.TabIndex = 25
        Me.ChkExibirIgnorados.Text = "Exibir itens ignorados"
        Me.ChkExibirIgnorados.UseVisualStyleBackColor = True
        '
        'BtnDispositivosReset
        '
        Me.BtnDispositivosReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDispositivosReset.Font = New System.Drawing.Font("Inter", 8.0!)
        Me.BtnDispositivosReset.Location = New System.Drawing.Point(9, 293)
        Me.BtnDispositivosReset.Name = "BtnDispositivosReset"
        Me.BtnDispositivosReset.Size = New System.Drawing.Size(304, 33)
        Me.BtnDispositivosReset.TabIndex = 27
        Me.BtnDispositivosReset.Text = "Redefinir Dispositivos Para Status Padrão"
        Me.BtnDispositivosReset.UseVisualStyleBackColor = True
        '
        'ChkUtilizarCamera
        '
        Me.ChkUtilizarCamera.AutoSize = True
        Me.ChkUtilizarCamera.Checked = True
        Me.ChkUtilizarCamera.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUtilizarCamera.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarCamera.Location = New System.Drawing.Point(18, 16)
        Me.ChkUtilizarCamera.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarCamera.Name = "ChkUtilizarCamera"
        Me.ChkUtilizarCamera.Size = New System.Drawing.Size(296, 20)
        Me.ChkUtilizarCamera.TabIndex = 30
        Me.ChkUtilizarCamera.Text = "Utilizar câmeras conectadas durante a virtualização"
        Me.ChkUtilizarCamera.UseVisualStyleBackColor = True
        '
        'ChkUtilizarPerifericosUSB
        '
        Me.ChkUtilizarPerifericosUSB.AutoSize = True
        Me.ChkUtilizarPerifericosUSB.Checked = True
        Me.ChkUtilizarPerifericosUSB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUtilizarPerifericosUSB.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarPerifericosUSB.Location = New System.Drawing.Point(18, 39)
        Me.ChkUtilizarPerifericosUSB.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChkUtilizarPerifericosUSB.Name = "ChkUtilizarPerifericosUSB"
        Me.ChkUtilizarPerifericosUSB.Size = New System.Drawing.Size(352, 20)
        Me.ChkUtilizarPerifericosUSB.TabIndex = 29
        Me.ChkUtilizarPerifericosUSB.Text = "Utilizar periféricos conectados via USB durante a virtualização"
        Me.ChkUtilizarPerifericosUSB.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(384, 406)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(134, 33)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 28
        Me.PictureBox4.TabStop = False
        '
        'TabDetalhesInstacao
        '
        Me.TabDetalhesInstacao.BackColor = System.Drawing.Color.White
        Me.TabDetalhesInstacao.Controls.Add(Me.LbkCopyToClipboard)
        Me.TabDetalhesInstacao.Controls.Add(Me.TxtDetalhesInstalacao)
        Me.TabDetalhesInstacao.Location = New System.Drawing.Point(4, 25)
        Me.TabDetalhesInstacao.Name = "TabDetalhesInstacao"
        Me.TabDetalhesInstacao.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabDetalhesInstacao.Size = New System.Drawing.Size(533, 453)
        Me.TabDetalhesInstacao.TabIndex = 2
        Me.TabDetalhesInstacao.Text = "Detalhes Instalação"
        '
        'LbkCopyToClipboard
        '
        Me.LbkCopyToClipboard.ActiveLinkColor = System.Drawing.Color.Black
        Me.LbkCopyToClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbkCopyToClipboard.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbkCopyToClipboard.Location = New System.Drawing.Point(382, 27)
        Me.LbkCopyToClipboard.Name = "LbkCopyToClipboard"
        Me.LbkCopyToClipboard.Size = New System.Drawing.Size(115, 18)
        Me.LbkCopyToClipboard.TabIndex = 9
        Me.LbkCopyToClipboard.TabStop = True
        Me.LbkCopyToClipboard.Text = "Copy to Clipboard"
        Me.LbkCopyToClipboard.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbkCopyToClipboard.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'TtpFormDetalhesInstalacao
        '
        Me.TtpFormDetalhesInstalacao.AutoPopDelay = 120000
        Me.TtpFormDetalhesInstalacao.InitialDelay = 200
        Me.TtpFormDetalhesInstalacao.ReshowDelay = 100
        Me.TtpFormDetalhesInstalacao.UseAnimation = False
        Me.TtpFormDetalhesInstalacao.UseFading = False
        '
        'FrmDetalhesInstacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(565, 557)
        Me.Controls.Add(Me.TcConfiguracoes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnFechar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDetalhesInstacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TcConfiguracoes.ResumeLayout(False)
        Me.TabConfiguracoesGerais.ResumeLayout(False)
        Me.TabConfiguracoesGerais.PerformLayout()
        CType(Me.PicVirtualPrinterNaoEncontrado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicVirtualPrinterInstalada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCertificadosA1Alerta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCertificadosA1Ok, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabConfiguracoesPersonalizadas.ResumeLayout(False)
        Me.TabConfiguracoesPersonalizadas.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDispositivosUSB.ResumeLayout(False)
        Me.TabDispositivosUSB.PerformLayout()
        Me.GpbDispositivosUSB.ResumeLayout(False)
        Me.GpbDispositivosUSB.PerformLayout()
        CType(Me.PicExibirItensIgnorados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvDispositivosUSBAcoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDetalhesInstacao.ResumeLayout(False)
        Me.TabDetalhesInstacao.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxtDetalhesInstalacao As TextBox
    Friend WithEvents BtnFechar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ChkUtilizarConnectionPasswordAposLogon As CheckBox
    Friend WithEvents ChkMinimizarJanelaSplashConexao As CheckBox
    Friend WithEvents ChkVerificarAtualizacoes As CheckBox
    Friend WithEvents ChkExibirStatusConexaoBarraTarefas As CheckBox
    Friend WithEvents ChkIniciarSystrayComWindows As CheckBox
    Friend WithEvents ChkAbrirAutomaticamenteImpressaoPDF As CheckBox
    Friend WithEvents ChkUtilizarCredencialGenerica As CheckBox
    Friend WithEvents TcConfiguracoes As TabControl
    Friend WithEvents TabConfiguracoesGerais As TabPage
    Friend WithEvents TabConfiguracoesPersonalizadas As TabPage
    Friend WithEvents ChkConfirmarConfPersonalizada As CheckBox
    Friend WithEvents ChkUtilizarTecladoAlternativo As CheckBox
    Friend WithEvents TabDetalhesInstacao As TabPage
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents LbkCopyToClipboard As LinkLabel
    Friend WithEvents BtnInstalarVirtualPrinter As Button
    Friend WithEvents BtnGerenciarCertificadosA1 As Button
    Friend WithEvents LblCertificadosA1 As Label
    Friend WithEvents PicCertificadosA1Ok As PictureBox
    Friend WithEvents PicCertificadosA1Alerta As PictureBox
    Friend WithEvents LblVirtualPrinter As Label
    Friend WithEvents PicVirtualPrinterInstalada As PictureBox
    Friend WithEvents PicVirtualPrinterNaoEncontrado As PictureBox
    Friend WithEvents TtpFormDetalhesInstalacao As ToolTip
    Friend WithEvents TabDispositivosUSB As TabPage
    Friend WithEvents DgvDispositivosUSBAcoes As DataGridView
    Friend WithEvents PicExibirItensIgnorados As PictureBox
    Friend WithEvents ChkExibirIgnorados As CheckBox
    Friend WithEvents BtnDispositivosReset As Button
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents ChkUtilizarCamera As CheckBox
    Friend WithEvents ChkUtilizarPerifericosUSB As CheckBox
    Friend WithEvents ChkRedirecionarDrivesLocais As CheckBox
    Friend WithEvents ChkUtilizarTodosOsMonitores As CheckBox
    Friend WithEvents ChkUSBVirtualizarTudo As CheckBox
    Friend WithEvents GpbDispositivosUSB As GroupBox
    Friend WithEvents ColAcao As DataGridViewComboBoxColumn
    Friend WithEvents ColConectado As DataGridViewImageColumn
    Friend WithEvents ColNome As DataGridViewTextBoxColumn
    Friend WithEvents ColTipo As DataGridViewTextBoxColumn
    Friend WithEvents ColDescricao As DataGridViewTextBoxColumn
    Friend WithEvents ColId As DataGridViewTextBoxColumn
    Friend WithEvents LblExistemCertificadosExpirados As Label
End Class
