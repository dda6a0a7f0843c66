Partial Class FrmStatus
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStatus))
        Me.PlnBordaFundo = New System.Windows.Forms.Panel()
        Me.PnlFooter = New System.Windows.Forms.Panel()
        Me.LblTempo = New System.Windows.Forms.Label()
        Me.PicSpeedTest = New System.Windows.Forms.PictureBox()
        Me.PicInformation = New System.Windows.Forms.PictureBox()
        Me.PicPauseTest = New System.Windows.Forms.PictureBox()
        Me.PicLogHistory = New System.Windows.Forms.PictureBox()
        Me.PicResetTest = New System.Windows.Forms.PictureBox()
        Me.PnlHero = New System.Windows.Forms.Panel()
        Me.PbStatus = New System.Windows.Forms.PictureBox()
        Me.LblSubtitulo = New System.Windows.Forms.Label()
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.PnlLinhas = New System.Windows.Forms.Panel()
        Me.PlnSepMedia = New System.Windows.Forms.Panel()
        Me.PlnSepEstab = New System.Windows.Forms.Panel()
        Me.PlnSepVel = New System.Windows.Forms.Panel()
        Me.PbEstabBolinha = New System.Windows.Forms.PictureBox()
        Me.PbMediaBolinha = New System.Windows.Forms.PictureBox()
        Me.PbRespBolinha = New System.Windows.Forms.PictureBox()
        Me.PbVelBolinha = New System.Windows.Forms.PictureBox()
        Me.LblEstabNum = New System.Windows.Forms.Label()
        Me.LblMediaNum = New System.Windows.Forms.Label()
        Me.LblRespNum = New System.Windows.Forms.Label()
        Me.LblVelNum = New System.Windows.Forms.Label()
        Me.LblEstabPalavra = New System.Windows.Forms.Label()
        Me.LblMediaPalavra = New System.Windows.Forms.Label()
        Me.LblRespPalavra = New System.Windows.Forms.Label()
        Me.LblVelPalavra = New System.Windows.Forms.Label()
        Me.LblEstabRot = New System.Windows.Forms.Label()
        Me.LblMediaRot = New System.Windows.Forms.Label()
        Me.LblRespRot = New System.Windows.Forms.Label()
        Me.LblVelRot = New System.Windows.Forms.Label()
        Me.PlnTitleBar = New System.Windows.Forms.Panel()
        Me.LblSpeedTest = New System.Windows.Forms.Label()
        Me.PnlDadosOcultos = New System.Windows.Forms.Panel()
        Me.PicLatencyAVG = New System.Windows.Forms.PictureBox()
        Me.LblLatencyAVG = New System.Windows.Forms.Label()
        Me.LblLatencyAVGDescricao = New System.Windows.Forms.Label()
        Me.PicConnectionSpeed = New System.Windows.Forms.PictureBox()
        Me.PicPacketLoss = New System.Windows.Forms.PictureBox()
        Me.PicLatencyNow = New System.Windows.Forms.PictureBox()
        Me.PicConnectionStatus = New System.Windows.Forms.PictureBox()
        Me.LblTimeRest = New System.Windows.Forms.Label()
        Me.LblTimeRestDescricao = New System.Windows.Forms.Label()
        Me.LblConnectionSpeed = New System.Windows.Forms.Label()
        Me.LblPacketLoss = New System.Windows.Forms.Label()
        Me.LblLatencyNow = New System.Windows.Forms.Label()
        Me.LblConnectionSpeedDescricao = New System.Windows.Forms.Label()
        Me.LblPacketLossDescricao = New System.Windows.Forms.Label()
        Me.LblConnectionStatus = New System.Windows.Forms.Label()
        Me.LblLatencyNowDescricao = New System.Windows.Forms.Label()
        Me.LblConnectionStatusDescricao = New System.Windows.Forms.Label()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        Me.IconeRelogio = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MnuIconeRelogio = New System.Windows.Forms.ContextMenu()
        Me.MnuAbrirDetalhes = New System.Windows.Forms.MenuItem()
        Me.MniInstalacaoDriverImpressoraVirtual = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MnuFecharAplicacao = New System.Windows.Forms.MenuItem()
        Me.TmrAtualizador = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipImagens = New System.Windows.Forms.ToolTip(Me.components)
        Me.PlnBordaFundo.SuspendLayout()
        Me.PnlFooter.SuspendLayout()
        CType(Me.PicSpeedTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPauseTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLogHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicResetTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlHero.SuspendLayout()
        CType(Me.PbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLinhas.SuspendLayout()
        CType(Me.PbEstabBolinha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbMediaBolinha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbRespBolinha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbVelBolinha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDadosOcultos.SuspendLayout()
        CType(Me.PicLatencyAVG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicConnectionSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPacketLoss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLatencyNow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicConnectionStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PlnBordaFundo
        '
        Me.PlnBordaFundo.BackColor = System.Drawing.Color.White
        Me.PlnBordaFundo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlnBordaFundo.Controls.Add(Me.PnlFooter)
        Me.PlnBordaFundo.Controls.Add(Me.PnlHero)
        Me.PlnBordaFundo.Controls.Add(Me.PnlLinhas)
        Me.PlnBordaFundo.Controls.Add(Me.PlnTitleBar)
        Me.PlnBordaFundo.Controls.Add(Me.LblSpeedTest)
        Me.PlnBordaFundo.Controls.Add(Me.PnlDadosOcultos)
        Me.PlnBordaFundo.Controls.Add(Me.PicIcone)
        Me.PlnBordaFundo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PlnBordaFundo.Location = New System.Drawing.Point(0, 0)
        Me.PlnBordaFundo.Margin = New System.Windows.Forms.Padding(2)
        Me.PlnBordaFundo.Name = "PlnBordaFundo"
        Me.PlnBordaFundo.Size = New System.Drawing.Size(340, 225)
        Me.PlnBordaFundo.TabIndex = 0
        '
        'PnlFooter
        '
        Me.PnlFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.PnlFooter.Controls.Add(Me.LblTempo)
        Me.PnlFooter.Controls.Add(Me.PicSpeedTest)
        Me.PnlFooter.Controls.Add(Me.PicInformation)
        Me.PnlFooter.Controls.Add(Me.PicPauseTest)
        Me.PnlFooter.Controls.Add(Me.PicLogHistory)
        Me.PnlFooter.Controls.Add(Me.PicResetTest)
        Me.PnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlFooter.Location = New System.Drawing.Point(0, 162)
        Me.PnlFooter.Name = "PnlFooter"
        Me.PnlFooter.Size = New System.Drawing.Size(338, 36)
        Me.PnlFooter.TabIndex = 1
        '
        'LblTempo
        '
        Me.LblTempo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTempo.Font = New System.Drawing.Font("Segoe UI", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTempo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblTempo.Location = New System.Drawing.Point(198, 8)
        Me.LblTempo.Name = "LblTempo"
        Me.LblTempo.Size = New System.Drawing.Size(125, 18)
        Me.LblTempo.TabIndex = 5
        Me.LblTempo.Text = "0s ago"
        Me.LblTempo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PicSpeedTest
        '
        Me.PicSpeedTest.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicSpeedTest.Image = CType(resources.GetObject("PicSpeedTest.Image"), System.Drawing.Image)
        Me.PicSpeedTest.Location = New System.Drawing.Point(10, 5)
        Me.PicSpeedTest.Name = "PicSpeedTest"
        Me.PicSpeedTest.Size = New System.Drawing.Size(24, 24)
        Me.PicSpeedTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicSpeedTest.TabIndex = 0
        Me.PicSpeedTest.TabStop = False
        '
        'PicInformation
        '
        Me.PicInformation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicInformation.Image = CType(resources.GetObject("PicInformation.Image"), System.Drawing.Image)
        Me.PicInformation.Location = New System.Drawing.Point(130, 5)
        Me.PicInformation.Name = "PicInformation"
        Me.PicInformation.Size = New System.Drawing.Size(24, 24)
        Me.PicInformation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicInformation.TabIndex = 4
        Me.PicInformation.TabStop = False
        '
        'PicPauseTest
        '
        Me.PicPauseTest.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicPauseTest.Image = CType(resources.GetObject("PicPauseTest.Image"), System.Drawing.Image)
        Me.PicPauseTest.Location = New System.Drawing.Point(40, 5)
        Me.PicPauseTest.Name = "PicPauseTest"
        Me.PicPauseTest.Size = New System.Drawing.Size(24, 24)
        Me.PicPauseTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPauseTest.TabIndex = 1
        Me.PicPauseTest.TabStop = False
        '
        'PicLogHistory
        '
        Me.PicLogHistory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicLogHistory.Image = CType(resources.GetObject("PicLogHistory.Image"), System.Drawing.Image)
        Me.PicLogHistory.Location = New System.Drawing.Point(100, 5)
        Me.PicLogHistory.Name = "PicLogHistory"
        Me.PicLogHistory.Size = New System.Drawing.Size(24, 24)
        Me.PicLogHistory.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicLogHistory.TabIndex = 3
        Me.PicLogHistory.TabStop = False
        '
        'PicResetTest
        '
        Me.PicResetTest.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicResetTest.Image = CType(resources.GetObject("PicResetTest.Image"), System.Drawing.Image)
        Me.PicResetTest.Location = New System.Drawing.Point(70, 5)
        Me.PicResetTest.Name = "PicResetTest"
        Me.PicResetTest.Size = New System.Drawing.Size(24, 24)
        Me.PicResetTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicResetTest.TabIndex = 2
        Me.PicResetTest.TabStop = False
        '
        'PnlHero
        '
        Me.PnlHero.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PnlHero.Controls.Add(Me.PbStatus)
        Me.PnlHero.Controls.Add(Me.LblSubtitulo)
        Me.PnlHero.Controls.Add(Me.LblTitulo)
        Me.PnlHero.Location = New System.Drawing.Point(0, 26)
        Me.PnlHero.Name = "PnlHero"
        Me.PnlHero.Size = New System.Drawing.Size(340, 64)
        Me.PnlHero.TabIndex = 2
        '
        'PbStatus
        '
        Me.PbStatus.BackColor = System.Drawing.Color.Transparent
        Me.PbStatus.Location = New System.Drawing.Point(11, 11)
        Me.PbStatus.Name = "PbStatus"
        Me.PbStatus.Size = New System.Drawing.Size(42, 42)
        Me.PbStatus.TabIndex = 2
        Me.PbStatus.TabStop = False
        '
        'LblSubtitulo
        '
        Me.LblSubtitulo.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSubtitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.LblSubtitulo.Location = New System.Drawing.Point(63, 40)
        Me.LblSubtitulo.Name = "LblSubtitulo"
        Me.LblSubtitulo.Size = New System.Drawing.Size(265, 20)
        Me.LblSubtitulo.TabIndex = 1
        Me.LblSubtitulo.Text = "You are connected"
        '
        'LblTitulo
        '
        Me.LblTitulo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblTitulo.Location = New System.Drawing.Point(63, 10)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(265, 28)
        Me.LblTitulo.TabIndex = 0
        Me.LblTitulo.Text = "Internet working"
        '
        'PnlLinhas
        '
        Me.PnlLinhas.BackColor = System.Drawing.Color.White
        Me.PnlLinhas.Controls.Add(Me.PlnSepMedia)
        Me.PnlLinhas.Controls.Add(Me.PlnSepEstab)
        Me.PnlLinhas.Controls.Add(Me.PlnSepVel)
        Me.PnlLinhas.Controls.Add(Me.PbEstabBolinha)
        Me.PnlLinhas.Controls.Add(Me.PbMediaBolinha)
        Me.PnlLinhas.Controls.Add(Me.PbRespBolinha)
        Me.PnlLinhas.Controls.Add(Me.PbVelBolinha)
        Me.PnlLinhas.Controls.Add(Me.LblEstabNum)
        Me.PnlLinhas.Controls.Add(Me.LblMediaNum)
        Me.PnlLinhas.Controls.Add(Me.LblRespNum)
        Me.PnlLinhas.Controls.Add(Me.LblVelNum)
        Me.PnlLinhas.Controls.Add(Me.LblEstabPalavra)
        Me.PnlLinhas.Controls.Add(Me.LblMediaPalavra)
        Me.PnlLinhas.Controls.Add(Me.LblRespPalavra)
        Me.PnlLinhas.Controls.Add(Me.LblVelPalavra)
        Me.PnlLinhas.Controls.Add(Me.LblEstabRot)
        Me.PnlLinhas.Controls.Add(Me.LblMediaRot)
        Me.PnlLinhas.Controls.Add(Me.LblRespRot)
        Me.PnlLinhas.Controls.Add(Me.LblVelRot)
        Me.PnlLinhas.Location = New System.Drawing.Point(0, 90)
        Me.PnlLinhas.Name = "PnlLinhas"
        Me.PnlLinhas.Size = New System.Drawing.Size(340, 99)
        Me.PnlLinhas.TabIndex = 3
        '
        'PlnSepMedia
        '
        Me.PlnSepMedia.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PlnSepMedia.Location = New System.Drawing.Point(0, 75)
        Me.PlnSepMedia.Name = "PlnSepMedia"
        Me.PlnSepMedia.Size = New System.Drawing.Size(340, 1)
        Me.PlnSepMedia.TabIndex = 13
        '
        'PlnSepEstab
        '
        Me.PlnSepEstab.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PlnSepEstab.Location = New System.Drawing.Point(0, 50)
        Me.PlnSepEstab.Name = "PlnSepEstab"
        Me.PlnSepEstab.Size = New System.Drawing.Size(340, 1)
        Me.PlnSepEstab.TabIndex = 12
        '
        'PlnSepVel
        '
        Me.PlnSepVel.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PlnSepVel.Location = New System.Drawing.Point(0, 25)
        Me.PlnSepVel.Name = "PlnSepVel"
        Me.PlnSepVel.Size = New System.Drawing.Size(340, 1)
        Me.PlnSepVel.TabIndex = 11
        '
        'PbEstabBolinha
        '
        Me.PbEstabBolinha.BackColor = System.Drawing.Color.Transparent
        Me.PbEstabBolinha.Location = New System.Drawing.Point(148, 85)
        Me.PbEstabBolinha.Name = "PbEstabBolinha"
        Me.PbEstabBolinha.Size = New System.Drawing.Size(8, 8)
        Me.PbEstabBolinha.TabIndex = 10
        Me.PbEstabBolinha.TabStop = False
        '
        'PbMediaBolinha
        '
        Me.PbMediaBolinha.BackColor = System.Drawing.Color.Transparent
        Me.PbMediaBolinha.Location = New System.Drawing.Point(148, 60)
        Me.PbMediaBolinha.Name = "PbMediaBolinha"
        Me.PbMediaBolinha.Size = New System.Drawing.Size(8, 8)
        Me.PbMediaBolinha.TabIndex = 14
        Me.PbMediaBolinha.TabStop = False
        '
        'PbRespBolinha
        '
        Me.PbRespBolinha.BackColor = System.Drawing.Color.Transparent
        Me.PbRespBolinha.Location = New System.Drawing.Point(148, 35)
        Me.PbRespBolinha.Name = "PbRespBolinha"
        Me.PbRespBolinha.Size = New System.Drawing.Size(8, 8)
        Me.PbRespBolinha.TabIndex = 9
        Me.PbRespBolinha.TabStop = False
        '
        'PbVelBolinha
        '
        Me.PbVelBolinha.BackColor = System.Drawing.Color.Transparent
        Me.PbVelBolinha.Location = New System.Drawing.Point(148, 10)
        Me.PbVelBolinha.Name = "PbVelBolinha"
        Me.PbVelBolinha.Size = New System.Drawing.Size(8, 8)
        Me.PbVelBolinha.TabIndex = 8
        Me.PbVelBolinha.TabStop = False
        '
        'LblEstabNum
        '
        Me.LblEstabNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblEstabNum.AutoSize = True
        Me.LblEstabNum.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEstabNum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LblEstabNum.Location = New System.Drawing.Point(260, 81)
        Me.LblEstabNum.Name = "LblEstabNum"
        Me.LblEstabNum.Size = New System.Drawing.Size(44, 13)
        Me.LblEstabNum.TabIndex = 7
        Me.LblEstabNum.Text = "0% lost"
        Me.LblEstabNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblMediaNum
        '
        Me.LblMediaNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMediaNum.AutoSize = True
        Me.LblMediaNum.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMediaNum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LblMediaNum.Location = New System.Drawing.Point(260, 56)
        Me.LblMediaNum.Name = "LblMediaNum"
        Me.LblMediaNum.Size = New System.Drawing.Size(42, 13)
        Me.LblMediaNum.TabIndex = 15
        Me.LblMediaNum.Text = "8 ms"
        Me.LblMediaNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblRespNum
        '
        Me.LblRespNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblRespNum.AutoSize = True
        Me.LblRespNum.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRespNum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LblRespNum.Location = New System.Drawing.Point(260, 31)
        Me.LblRespNum.Name = "LblRespNum"
        Me.LblRespNum.Size = New System.Drawing.Size(42, 13)
        Me.LblRespNum.TabIndex = 6
        Me.LblRespNum.Text = "120 ms"
        Me.LblRespNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblVelNum
        '
        Me.LblVelNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblVelNum.AutoSize = True
        Me.LblVelNum.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelNum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LblVelNum.Location = New System.Drawing.Point(260, 6)
        Me.LblVelNum.Name = "LblVelNum"
        Me.LblVelNum.Size = New System.Drawing.Size(60, 13)
        Me.LblVelNum.TabIndex = 5
        Me.LblVelNum.Text = "4.20 Mbps"
        Me.LblVelNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblEstabPalavra
        '
        Me.LblEstabPalavra.AutoSize = True
        Me.LblEstabPalavra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEstabPalavra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.LblEstabPalavra.Location = New System.Drawing.Point(160, 81)
        Me.LblEstabPalavra.Name = "LblEstabPalavra"
        Me.LblEstabPalavra.Size = New System.Drawing.Size(58, 15)
        Me.LblEstabPalavra.TabIndex = 4
        Me.LblEstabPalavra.Text = "Excellent"
        '
        'LblMediaPalavra
        '
        Me.LblMediaPalavra.AutoSize = True
        Me.LblMediaPalavra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMediaPalavra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.LblMediaPalavra.Location = New System.Drawing.Point(160, 56)
        Me.LblMediaPalavra.Name = "LblMediaPalavra"
        Me.LblMediaPalavra.Size = New System.Drawing.Size(48, 15)
        Me.LblMediaPalavra.TabIndex = 16
        Me.LblMediaPalavra.Text = "Normal"
        '
        'LblRespPalavra
        '
        Me.LblRespPalavra.AutoSize = True
        Me.LblRespPalavra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRespPalavra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.LblRespPalavra.Location = New System.Drawing.Point(160, 31)
        Me.LblRespPalavra.Name = "LblRespPalavra"
        Me.LblRespPalavra.Size = New System.Drawing.Size(48, 15)
        Me.LblRespPalavra.TabIndex = 3
        Me.LblRespPalavra.Text = "Normal"
        '
        'LblVelPalavra
        '
        Me.LblVelPalavra.AutoSize = True
        Me.LblVelPalavra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelPalavra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.LblVelPalavra.Location = New System.Drawing.Point(160, 6)
        Me.LblVelPalavra.Name = "LblVelPalavra"
        Me.LblVelPalavra.Size = New System.Drawing.Size(37, 15)
        Me.LblVelPalavra.TabIndex = 2
        Me.LblVelPalavra.Text = "Good"
        '
        'LblEstabRot
        '
        Me.LblEstabRot.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEstabRot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.LblEstabRot.Location = New System.Drawing.Point(14, 81)
        Me.LblEstabRot.Name = "LblEstabRot"
        Me.LblEstabRot.Size = New System.Drawing.Size(130, 16)
        Me.LblEstabRot.TabIndex = 2
        Me.LblEstabRot.Text = "Stability"
        '
        'LblMediaRot
        '
        Me.LblMediaRot.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMediaRot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.LblMediaRot.Location = New System.Drawing.Point(14, 56)
        Me.LblMediaRot.Name = "LblMediaRot"
        Me.LblMediaRot.Size = New System.Drawing.Size(130, 16)
        Me.LblMediaRot.TabIndex = 17
        Me.LblMediaRot.Text = "Average Response"
        '
        'LblRespRot
        '
        Me.LblRespRot.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRespRot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.LblRespRot.Location = New System.Drawing.Point(14, 31)
        Me.LblRespRot.Name = "LblRespRot"
        Me.LblRespRot.Size = New System.Drawing.Size(130, 16)
        Me.LblRespRot.TabIndex = 1
        Me.LblRespRot.Text = "Latency"
        '
        'LblVelRot
        '
        Me.LblVelRot.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelRot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.LblVelRot.Location = New System.Drawing.Point(14, 6)
        Me.LblVelRot.Name = "LblVelRot"
        Me.LblVelRot.Size = New System.Drawing.Size(130, 16)
        Me.LblVelRot.TabIndex = 0
        Me.LblVelRot.Text = "Speed test"
        '
        'PlnTitleBar
        '
        Me.PlnTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.PlnTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PlnTitleBar.Location = New System.Drawing.Point(0, 0)
        Me.PlnTitleBar.Name = "PlnTitleBar"
        Me.PlnTitleBar.Size = New System.Drawing.Size(338, 26)
        Me.PlnTitleBar.TabIndex = 0
        '
        'LblSpeedTest
        '
        Me.LblSpeedTest.AutoSize = True
        Me.LblSpeedTest.Location = New System.Drawing.Point(-100, -100)
        Me.LblSpeedTest.Name = "LblSpeedTest"
        Me.LblSpeedTest.Size = New System.Drawing.Size(0, 13)
        Me.LblSpeedTest.TabIndex = 32
        Me.LblSpeedTest.Visible = False
        '
        'PnlDadosOcultos
        '
        Me.PnlDadosOcultos.Controls.Add(Me.PicLatencyAVG)
        Me.PnlDadosOcultos.Controls.Add(Me.LblLatencyAVG)
        Me.PnlDadosOcultos.Controls.Add(Me.LblLatencyAVGDescricao)
        Me.PnlDadosOcultos.Controls.Add(Me.PicConnectionSpeed)
        Me.PnlDadosOcultos.Controls.Add(Me.PicPacketLoss)
        Me.PnlDadosOcultos.Controls.Add(Me.PicLatencyNow)
        Me.PnlDadosOcultos.Controls.Add(Me.PicConnectionStatus)
        Me.PnlDadosOcultos.Controls.Add(Me.LblTimeRest)
        Me.PnlDadosOcultos.Controls.Add(Me.LblTimeRestDescricao)
        Me.PnlDadosOcultos.Controls.Add(Me.LblConnectionSpeed)
        Me.PnlDadosOcultos.Controls.Add(Me.LblPacketLoss)
        Me.PnlDadosOcultos.Controls.Add(Me.LblLatencyNow)
        Me.PnlDadosOcultos.Controls.Add(Me.LblConnectionSpeedDescricao)
        Me.PnlDadosOcultos.Controls.Add(Me.LblPacketLossDescricao)
        Me.PnlDadosOcultos.Controls.Add(Me.LblConnectionStatus)
        Me.PnlDadosOcultos.Controls.Add(Me.LblLatencyNowDescricao)
        Me.PnlDadosOcultos.Controls.Add(Me.LblConnectionStatusDescricao)
        Me.PnlDadosOcultos.Location = New System.Drawing.Point(-300, -300)
        Me.PnlDadosOcultos.Name = "PnlDadosOcultos"
        Me.PnlDadosOcultos.Size = New System.Drawing.Size(280, 120)
        Me.PnlDadosOcultos.TabIndex = 40
        Me.PnlDadosOcultos.Visible = False
        '
        'PicLatencyAVG
        '
        Me.PicLatencyAVG.Image = CType(resources.GetObject("PicLatencyAVG.Image"), System.Drawing.Image)
        Me.PicLatencyAVG.Location = New System.Drawing.Point(0, 40)
        Me.PicLatencyAVG.Name = "PicLatencyAVG"
        Me.PicLatencyAVG.Size = New System.Drawing.Size(16, 16)
        Me.PicLatencyAVG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLatencyAVG.TabIndex = 31
        Me.PicLatencyAVG.TabStop = False
        '
        'LblLatencyAVG
        '
        Me.LblLatencyAVG.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatencyAVG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLatencyAVG.Location = New System.Drawing.Point(20, 40)
        Me.LblLatencyAVG.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblLatencyAVG.Name = "LblLatencyAVG"
        Me.LblLatencyAVG.Size = New System.Drawing.Size(80, 14)
        Me.LblLatencyAVG.TabIndex = 30
        Me.LblLatencyAVG.Text = "120 ms"
        '
        'LblLatencyAVGDescricao
        '
        Me.LblLatencyAVGDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatencyAVGDescricao.Location = New System.Drawing.Point(100, 40)
        Me.LblLatencyAVGDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblLatencyAVGDescricao.Name = "LblLatencyAVGDescricao"
        Me.LblLatencyAVGDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblLatencyAVGDescricao.TabIndex = 29
        Me.LblLatencyAVGDescricao.Text = "Latency AVG:"
        '
        'PicConnectionSpeed
        '
        Me.PicConnectionSpeed.Image = CType(resources.GetObject("PicConnectionSpeed.Image"), System.Drawing.Image)
        Me.PicConnectionSpeed.Location = New System.Drawing.Point(0, 72)
        Me.PicConnectionSpeed.Name = "PicConnectionSpeed"
        Me.PicConnectionSpeed.Size = New System.Drawing.Size(16, 16)
        Me.PicConnectionSpeed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicConnectionSpeed.TabIndex = 27
        Me.PicConnectionSpeed.TabStop = False
        '
        'PicPacketLoss
        '
        Me.PicPacketLoss.Image = CType(resources.GetObject("PicPacketLoss.Image"), System.Drawing.Image)
        Me.PicPacketLoss.Location = New System.Drawing.Point(0, 56)
        Me.PicPacketLoss.Name = "PicPacketLoss"
        Me.PicPacketLoss.Size = New System.Drawing.Size(16, 16)
        Me.PicPacketLoss.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicPacketLoss.TabIndex = 26
        Me.PicPacketLoss.TabStop = False
        '
        'PicLatencyNow
        '
        Me.PicLatencyNow.Image = CType(resources.GetObject("PicLatencyNow.Image"), System.Drawing.Image)
        Me.PicLatencyNow.Location = New System.Drawing.Point(0, 24)
        Me.PicLatencyNow.Name = "PicLatencyNow"
        Me.PicLatencyNow.Size = New System.Drawing.Size(16, 16)
        Me.PicLatencyNow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLatencyNow.TabIndex = 25
        Me.PicLatencyNow.TabStop = False
        '
        'PicConnectionStatus
        '
        Me.PicConnectionStatus.Image = CType(resources.GetObject("PicConnectionStatus.Image"), System.Drawing.Image)
        Me.PicConnectionStatus.Location = New System.Drawing.Point(0, 8)
        Me.PicConnectionStatus.Name = "PicConnectionStatus"
        Me.PicConnectionStatus.Size = New System.Drawing.Size(16, 16)
        Me.PicConnectionStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicConnectionStatus.TabIndex = 24
        Me.PicConnectionStatus.TabStop = False
        '
        'LblTimeRest
        '
        Me.LblTimeRest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeRest.ForeColor = System.Drawing.Color.Black
        Me.LblTimeRest.Location = New System.Drawing.Point(180, 0)
        Me.LblTimeRest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTimeRest.Name = "LblTimeRest"
        Me.LblTimeRest.Size = New System.Drawing.Size(80, 14)
        Me.LblTimeRest.TabIndex = 22
        Me.LblTimeRest.Text = "00:20:47"
        '
        'LblTimeRestDescricao
        '
        Me.LblTimeRestDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeRestDescricao.Location = New System.Drawing.Point(100, 0)
        Me.LblTimeRestDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTimeRestDescricao.Name = "LblTimeRestDescricao"
        Me.LblTimeRestDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblTimeRestDescricao.TabIndex = 21
        Me.LblTimeRestDescricao.Text = "Time of Test:"
        '
        'LblConnectionSpeed
        '
        Me.LblConnectionSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConnectionSpeed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.LblConnectionSpeed.Location = New System.Drawing.Point(20, 72)
        Me.LblConnectionSpeed.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblConnectionSpeed.Name = "LblConnectionSpeed"
        Me.LblConnectionSpeed.Size = New System.Drawing.Size(80, 14)
        Me.LblConnectionSpeed.TabIndex = 14
        Me.LblConnectionSpeed.Text = "4.20 Mbps"
        '
        'LblPacketLoss
        '
        Me.LblPacketLoss.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacketLoss.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPacketLoss.Location = New System.Drawing.Point(20, 56)
        Me.LblPacketLoss.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPacketLoss.Name = "LblPacketLoss"
        Me.LblPacketLoss.Size = New System.Drawing.Size(80, 14)
        Me.LblPacketLoss.TabIndex = 13
        Me.LblPacketLoss.Text = "0%"
        '
        'LblLatencyNow
        '
        Me.LblLatencyNow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatencyNow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLatencyNow.Location = New System.Drawing.Point(20, 24)
        Me.LblLatencyNow.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblLatencyNow.Name = "LblLatencyNow"
        Me.LblLatencyNow.Size = New System.Drawing.Size(80, 14)
        Me.LblLatencyNow.TabIndex = 12
        Me.LblLatencyNow.Text = "120 ms"
        '
        'LblConnectionSpeedDescricao
        '
        Me.LblConnectionSpeedDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConnectionSpeedDescricao.Location = New System.Drawing.Point(100, 72)
        Me.LblConnectionSpeedDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblConnectionSpeedDescricao.Name = "LblConnectionSpeedDescricao"
        Me.LblConnectionSpeedDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblConnectionSpeedDescricao.TabIndex = 10
        Me.LblConnectionSpeedDescricao.Text = "Connection Speed:"
        '
        'LblPacketLossDescricao
        '
        Me.LblPacketLossDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacketLossDescricao.Location = New System.Drawing.Point(100, 56)
        Me.LblPacketLossDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPacketLossDescricao.Name = "LblPacketLossDescricao"
        Me.LblPacketLossDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblPacketLossDescricao.TabIndex = 9
        Me.LblPacketLossDescricao.Text = "Packet Loss:"
        '
        'LblConnectionStatus
        '
        Me.LblConnectionStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConnectionStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.LblConnectionStatus.Location = New System.Drawing.Point(20, 8)
        Me.LblConnectionStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblConnectionStatus.Name = "LblConnectionStatus"
        Me.LblConnectionStatus.Size = New System.Drawing.Size(80, 14)
        Me.LblConnectionStatus.TabIndex = 8
        Me.LblConnectionStatus.Text = "Connected"
        '
        'LblLatencyNowDescricao
        '
        Me.LblLatencyNowDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatencyNowDescricao.Location = New System.Drawing.Point(100, 24)
        Me.LblLatencyNowDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblLatencyNowDescricao.Name = "LblLatencyNowDescricao"
        Me.LblLatencyNowDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblLatencyNowDescricao.TabIndex = 7
        Me.LblLatencyNowDescricao.Text = "Latency Now:"
        '
        'LblConnectionStatusDescricao
        '
        Me.LblConnectionStatusDescricao.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConnectionStatusDescricao.Location = New System.Drawing.Point(100, 8)
        Me.LblConnectionStatusDescricao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblConnectionStatusDescricao.Name = "LblConnectionStatusDescricao"
        Me.LblConnectionStatusDescricao.Size = New System.Drawing.Size(116, 14)
        Me.LblConnectionStatusDescricao.TabIndex = 6
        Me.LblConnectionStatusDescricao.Text = "Connection Status:"
        '
        'PicIcone
        '
        Me.PicIcone.Image = My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(-200, -200)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(60, 57)
        Me.PicIcone.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicIcone.TabIndex = 4
        Me.PicIcone.TabStop = False
        Me.PicIcone.Visible = False
        '
        'IconeRelogio
        '
        Me.IconeRelogio.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.IconeRelogio.Icon = CType(resources.GetObject("IconeRelogio.Icon"), System.Drawing.Icon)
        Me.IconeRelogio.Text = "TalneNo Performance Check"
        Me.IconeRelogio.Visible = True
        '
        'MnuIconeRelogio
        '
        Me.MnuIconeRelogio.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAbrirDetalhes, Me.MniInstalacaoDriverImpressoraVirtual, Me.MenuItem2, Me.MnuFecharAplicacao})
        '
        'MnuAbrirDetalhes
        '
        Me.MnuAbrirDetalhes.Index = 0
        Me.MnuAbrirDetalhes.Text = "Open Status Check"
        '
        'MniInstalacaoDriverImpressoraVirtual
        '
        Me.MniInstalacaoDriverImpressoraVirtual.Index = 1
        Me.MniInstalacaoDriverImpressoraVirtual.Text = "Instalar Driver de Impressora Virtual"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'MnuFecharAplicacao
        '
        Me.MnuFecharAplicacao.Index = 3
        Me.MnuFecharAplicacao.Text = "Exit"
        '
        'TmrAtualizador
        '
        Me.TmrAtualizador.Enabled = True
        Me.TmrAtualizador.Interval = 1000
        '
        'FrmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(340, 225)
        Me.Controls.Add(Me.PlnBordaFundo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FrmStatus"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Connection Status"
        Me.PlnBordaFundo.ResumeLayout(False)
        Me.PlnBordaFundo.PerformLayout()
        Me.PnlFooter.ResumeLayout(False)
        CType(Me.PicSpeedTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicInformation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPauseTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLogHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicResetTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlHero.ResumeLayout(False)
        CType(Me.PbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlLinhas.ResumeLayout(False)
        Me.PnlLinhas.PerformLayout()
        CType(Me.PbEstabBolinha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PbMediaBolinha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PbRespBolinha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PbVelBolinha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDadosOcultos.ResumeLayout(False)
        CType(Me.PicLatencyAVG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicConnectionSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPacketLoss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLatencyNow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicConnectionStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
