<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInformacoes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInformacoes))
        Me.PnlCabecalho = New System.Windows.Forms.Panel()
        Me.LblTituloInformacoes = New System.Windows.Forms.Label()
        Me.GrpLatenciaAtual = New System.Windows.Forms.GroupBox()
        Me.LblLatenciaAtualCinza = New System.Windows.Forms.Label()
        Me.LblLatenciaAtualVermelho = New System.Windows.Forms.Label()
        Me.LblLatenciaAtualAmarelo = New System.Windows.Forms.Label()
        Me.LblLatenciaAtualVerde = New System.Windows.Forms.Label()
        Me.PicBandeiraVermelha = New System.Windows.Forms.PictureBox()
        Me.PicBandeiraAmarela = New System.Windows.Forms.PictureBox()
        Me.PicBandeiraVerde = New System.Windows.Forms.PictureBox()
        Me.PicBandeiraCinza = New System.Windows.Forms.PictureBox()
        Me.GrpLatenciaMedia = New System.Windows.Forms.GroupBox()
        Me.LblLatenciaMediaCinza = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LblLatenciaMediaVermelho = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.LblLatenciaMediaAmarelo = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LblLatenciaMediaVerde = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GrpPacotesPerdidos = New System.Windows.Forms.GroupBox()
        Me.LblPacoteAmarelo = New System.Windows.Forms.Label()
        Me.LblPacoteVerde = New System.Windows.Forms.Label()
        Me.LblPacoteCinza = New System.Windows.Forms.Label()
        Me.LblPacoteVermelho = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.GrpVelocidadeConexao = New System.Windows.Forms.GroupBox()
        Me.LblVelocidadeCinza = New System.Windows.Forms.Label()
        Me.LblVelocidadeAmarelo = New System.Windows.Forms.Label()
        Me.LblVelocidadeVermelho = New System.Windows.Forms.Label()
        Me.LblVelocidadeVerde = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.GrpConexaoInternet = New System.Windows.Forms.GroupBox()
        Me.LblConexaoInternetCinza = New System.Windows.Forms.Label()
        Me.LblConexaoInternetVermelho = New System.Windows.Forms.Label()
        Me.LblConexaoInternetVerde = New System.Windows.Forms.Label()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PnlCabecalho.SuspendLayout()
        Me.GrpLatenciaAtual.SuspendLayout()
        CType(Me.PicBandeiraVermelha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBandeiraAmarela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBandeiraVerde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBandeiraCinza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpLatenciaMedia.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpPacotesPerdidos.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpVelocidadeConexao.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpConexaoInternet.SuspendLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlCabecalho
        '
        Me.PnlCabecalho.BackColor = System.Drawing.Color.White
        Me.PnlCabecalho.Controls.Add(Me.LblTituloInformacoes)
        Me.PnlCabecalho.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCabecalho.Location = New System.Drawing.Point(0, 0)
        Me.PnlCabecalho.Name = "PnlCabecalho"
        Me.PnlCabecalho.Padding = New System.Windows.Forms.Padding(16, 12, 16, 10)
        Me.PnlCabecalho.Size = New System.Drawing.Size(568, 48)
        Me.PnlCabecalho.TabIndex = 100
        '
        'LblTituloInformacoes
        '
        Me.LblTituloInformacoes.AutoSize = True
        Me.LblTituloInformacoes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTituloInformacoes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblTituloInformacoes.Location = New System.Drawing.Point(16, 12)
        Me.LblTituloInformacoes.Name = "LblTituloInformacoes"
        Me.LblTituloInformacoes.Size = New System.Drawing.Size(105, 21)
        Me.LblTituloInformacoes.TabIndex = 0
        Me.LblTituloInformacoes.Text = "Informações"
        '
        'GrpLatenciaAtual
        '
        Me.GrpLatenciaAtual.BackColor = System.Drawing.Color.White
        Me.GrpLatenciaAtual.Controls.Add(Me.LblLatenciaAtualCinza)
        Me.GrpLatenciaAtual.Controls.Add(Me.LblLatenciaAtualVermelho)
        Me.GrpLatenciaAtual.Controls.Add(Me.LblLatenciaAtualAmarelo)
        Me.GrpLatenciaAtual.Controls.Add(Me.LblLatenciaAtualVerde)
        Me.GrpLatenciaAtual.Controls.Add(Me.PicBandeiraVermelha)
        Me.GrpLatenciaAtual.Controls.Add(Me.PicBandeiraAmarela)
        Me.GrpLatenciaAtual.Controls.Add(Me.PicBandeiraVerde)
        Me.GrpLatenciaAtual.Controls.Add(Me.PicBandeiraCinza)
        Me.GrpLatenciaAtual.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpLatenciaAtual.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.GrpLatenciaAtual.Location = New System.Drawing.Point(12, 118)
        Me.GrpLatenciaAtual.Name = "GrpLatenciaAtual"
        Me.GrpLatenciaAtual.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        Me.GrpLatenciaAtual.Size = New System.Drawing.Size(268, 120)
        Me.GrpLatenciaAtual.TabIndex = 4
        Me.GrpLatenciaAtual.TabStop = False
        Me.GrpLatenciaAtual.Text = "Latencia Atual"
        '
        'LblLatenciaAtualCinza
        '
        Me.LblLatenciaAtualCinza.AutoSize = True
        Me.LblLatenciaAtualCinza.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaAtualCinza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaAtualCinza.Location = New System.Drawing.Point(24, 92)
        Me.LblLatenciaAtualCinza.Name = "LblLatenciaAtualCinza"
        Me.LblLatenciaAtualCinza.Size = New System.Drawing.Size(52, 15)
        Me.LblLatenciaAtualCinza.TabIndex = 11
        Me.LblLatenciaAtualCinza.Text = "Pausado"
        '
        'LblLatenciaAtualVermelho
        '
        Me.LblLatenciaAtualVermelho.AutoSize = True
        Me.LblLatenciaAtualVermelho.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaAtualVermelho.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaAtualVermelho.Location = New System.Drawing.Point(24, 70)
        Me.LblLatenciaAtualVermelho.Name = "LblLatenciaAtualVermelho"
        Me.LblLatenciaAtualVermelho.Size = New System.Drawing.Size(158, 15)
        Me.LblLatenciaAtualVermelho.TabIndex = 10
        Me.LblLatenciaAtualVermelho.Text = "Superior a 401 milesegundos"
        '
        'LblLatenciaAtualAmarelo
        '
        Me.LblLatenciaAtualAmarelo.AutoSize = True
        Me.LblLatenciaAtualAmarelo.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaAtualAmarelo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaAtualAmarelo.Location = New System.Drawing.Point(24, 48)
        Me.LblLatenciaAtualAmarelo.Name = "LblLatenciaAtualAmarelo"
        Me.LblLatenciaAtualAmarelo.Size = New System.Drawing.Size(236, 15)
        Me.LblLatenciaAtualAmarelo.TabIndex = 9
        Me.LblLatenciaAtualAmarelo.Text = "Dê 251 milesegundos até 400 milesegundos"
        '
        'LblLatenciaAtualVerde
        '
        Me.LblLatenciaAtualVerde.AutoSize = True
        Me.LblLatenciaAtualVerde.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaAtualVerde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaAtualVerde.Location = New System.Drawing.Point(24, 26)
        Me.LblLatenciaAtualVerde.Name = "LblLatenciaAtualVerde"
        Me.LblLatenciaAtualVerde.Size = New System.Drawing.Size(195, 15)
        Me.LblLatenciaAtualVerde.TabIndex = 5
        Me.LblLatenciaAtualVerde.Text = "Menor ou igual a 250 milesegundos"
        '
        'PicBandeiraVermelha
        '
        Me.PicBandeiraVermelha.BackColor = System.Drawing.Color.Transparent
        Me.PicBandeiraVermelha.Location = New System.Drawing.Point(10, 52)
        Me.PicBandeiraVermelha.Name = "PicBandeiraVermelha"
        Me.PicBandeiraVermelha.Size = New System.Drawing.Size(8, 8)
        Me.PicBandeiraVermelha.TabIndex = 8
        Me.PicBandeiraVermelha.TabStop = False
        '
        'PicBandeiraAmarela
        '
        Me.PicBandeiraAmarela.BackColor = System.Drawing.Color.Transparent
        Me.PicBandeiraAmarela.Location = New System.Drawing.Point(10, 74)
        Me.PicBandeiraAmarela.Name = "PicBandeiraAmarela"
        Me.PicBandeiraAmarela.Size = New System.Drawing.Size(8, 8)
        Me.PicBandeiraAmarela.TabIndex = 7
        Me.PicBandeiraAmarela.TabStop = False
        '
        'PicBandeiraVerde
        '
        Me.PicBandeiraVerde.BackColor = System.Drawing.Color.Transparent
        Me.PicBandeiraVerde.Location = New System.Drawing.Point(10, 96)
        Me.PicBandeiraVerde.Name = "PicBandeiraVerde"
        Me.PicBandeiraVerde.Size = New System.Drawing.Size(8, 8)
        Me.PicBandeiraVerde.TabIndex = 6
        Me.PicBandeiraVerde.TabStop = False
        '
        'PicBandeiraCinza
        '
        Me.PicBandeiraCinza.BackColor = System.Drawing.Color.Transparent
        Me.PicBandeiraCinza.Location = New System.Drawing.Point(10, 30)
        Me.PicBandeiraCinza.Name = "PicBandeiraCinza"
        Me.PicBandeiraCinza.Size = New System.Drawing.Size(8, 8)
        Me.PicBandeiraCinza.TabIndex = 5
        Me.PicBandeiraCinza.TabStop = False
        '
        'GrpLatenciaMedia
        '
        Me.GrpLatenciaMedia.BackColor = System.Drawing.Color.White
        Me.GrpLatenciaMedia.Controls.Add(Me.LblLatenciaMediaCinza)
        Me.GrpLatenciaMedia.Controls.Add(Me.PictureBox1)
        Me.GrpLatenciaMedia.Controls.Add(Me.LblLatenciaMediaVermelho)
        Me.GrpLatenciaMedia.Controls.Add(Me.PictureBox4)
        Me.GrpLatenciaMedia.Controls.Add(Me.LblLatenciaMediaAmarelo)
        Me.GrpLatenciaMedia.Controls.Add(Me.PictureBox2)
        Me.GrpLatenciaMedia.Controls.Add(Me.LblLatenciaMediaVerde)
        Me.GrpLatenciaMedia.Controls.Add(Me.PictureBox3)
        Me.GrpLatenciaMedia.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpLatenciaMedia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.GrpLatenciaMedia.Location = New System.Drawing.Point(288, 118)
        Me.GrpLatenciaMedia.Name = "GrpLatenciaMedia"
        Me.GrpLatenciaMedia.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        Me.GrpLatenciaMedia.Size = New System.Drawing.Size(268, 120)
        Me.GrpLatenciaMedia.TabIndex = 0
        Me.GrpLatenciaMedia.TabStop = False
        Me.GrpLatenciaMedia.Text = "Latencia Média"
        '
        'LblLatenciaMediaCinza
        '
        Me.LblLatenciaMediaCinza.AutoSize = True
        Me.LblLatenciaMediaCinza.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaMediaCinza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaMediaCinza.Location = New System.Drawing.Point(24, 90)
        Me.LblLatenciaMediaCinza.Name = "LblLatenciaMediaCinza"
        Me.LblLatenciaMediaCinza.Size = New System.Drawing.Size(52, 15)
        Me.LblLatenciaMediaCinza.TabIndex = 15
        Me.LblLatenciaMediaCinza.Text = "Pausado"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'LblLatenciaMediaVermelho
        '
        Me.LblLatenciaMediaVermelho.AutoSize = True
        Me.LblLatenciaMediaVermelho.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaMediaVermelho.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaMediaVermelho.Location = New System.Drawing.Point(24, 68)
        Me.LblLatenciaMediaVermelho.Name = "LblLatenciaMediaVermelho"
        Me.LblLatenciaMediaVermelho.Size = New System.Drawing.Size(158, 15)
        Me.LblLatenciaMediaVermelho.TabIndex = 14
        Me.LblLatenciaMediaVermelho.Text = "Superior a 401 milesegundos"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Location = New System.Drawing.Point(10, 28)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox4.TabIndex = 12
        Me.PictureBox4.TabStop = False
        '
        'LblLatenciaMediaAmarelo
        '
        Me.LblLatenciaMediaAmarelo.AutoSize = True
        Me.LblLatenciaMediaAmarelo.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaMediaAmarelo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaMediaAmarelo.Location = New System.Drawing.Point(24, 46)
        Me.LblLatenciaMediaAmarelo.Name = "LblLatenciaMediaAmarelo"
        Me.LblLatenciaMediaAmarelo.Size = New System.Drawing.Size(236, 15)
        Me.LblLatenciaMediaAmarelo.TabIndex = 13
        Me.LblLatenciaMediaAmarelo.Text = "Dê 251 milesegundos até 400 milesegundos"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Location = New System.Drawing.Point(10, 72)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox2.TabIndex = 14
        Me.PictureBox2.TabStop = False
        '
        'LblLatenciaMediaVerde
        '
        Me.LblLatenciaMediaVerde.AutoSize = True
        Me.LblLatenciaMediaVerde.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatenciaMediaVerde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblLatenciaMediaVerde.Location = New System.Drawing.Point(24, 24)
        Me.LblLatenciaMediaVerde.Name = "LblLatenciaMediaVerde"
        Me.LblLatenciaMediaVerde.Size = New System.Drawing.Size(195, 15)
        Me.LblLatenciaMediaVerde.TabIndex = 12
        Me.LblLatenciaMediaVerde.Text = "Menor ou igual a 250 milesegundos"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Location = New System.Drawing.Point(10, 94)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox3.TabIndex = 13
        Me.PictureBox3.TabStop = False
        '
        'GrpPacotesPerdidos
        '
        Me.GrpPacotesPerdidos.BackColor = System.Drawing.Color.White
        Me.GrpPacotesPerdidos.Controls.Add(Me.LblPacoteAmarelo)
        Me.GrpPacotesPerdidos.Controls.Add(Me.LblPacoteVerde)
        Me.GrpPacotesPerdidos.Controls.Add(Me.LblPacoteCinza)
        Me.GrpPacotesPerdidos.Controls.Add(Me.LblPacoteVermelho)
        Me.GrpPacotesPerdidos.Controls.Add(Me.PictureBox9)
        Me.GrpPacotesPerdidos.Controls.Add(Me.PictureBox12)
        Me.GrpPacotesPerdidos.Controls.Add(Me.PictureBox10)
        Me.GrpPacotesPerdidos.Controls.Add(Me.PictureBox11)
        Me.GrpPacotesPerdidos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpPacotesPerdidos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.GrpPacotesPerdidos.Location = New System.Drawing.Point(12, 246)
        Me.GrpPacotesPerdidos.Name = "GrpPacotesPerdidos"
        Me.GrpPacotesPerdidos.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        Me.GrpPacotesPerdidos.Size = New System.Drawing.Size(268, 120)
        Me.GrpPacotesPerdidos.TabIndex = 0
        Me.GrpPacotesPerdidos.TabStop = False
        Me.GrpPacotesPerdidos.Text = "Pacotes Perdidos"
        '
        'LblPacoteAmarelo
        '
        Me.LblPacoteAmarelo.AutoSize = True
        Me.LblPacoteAmarelo.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacoteAmarelo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblPacoteAmarelo.Location = New System.Drawing.Point(24, 46)
        Me.LblPacoteAmarelo.Name = "LblPacoteAmarelo"
        Me.LblPacoteAmarelo.Size = New System.Drawing.Size(136, 15)
        Me.LblPacoteAmarelo.TabIndex = 5
        Me.LblPacoteAmarelo.Text = "Dê 5% até 15% Perdidos "
        '
        'LblPacoteVerde
        '
        Me.LblPacoteVerde.AutoSize = True
        Me.LblPacoteVerde.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacoteVerde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblPacoteVerde.Location = New System.Drawing.Point(24, 24)
        Me.LblPacoteVerde.Name = "LblPacoteVerde"
        Me.LblPacoteVerde.Size = New System.Drawing.Size(130, 15)
        Me.LblPacoteVerde.TabIndex = 5
        Me.LblPacoteVerde.Text = "Dê 0% até 5% Perdidos "
        '
        'LblPacoteCinza
        '
        Me.LblPacoteCinza.AutoSize = True
        Me.LblPacoteCinza.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacoteCinza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblPacoteCinza.Location = New System.Drawing.Point(24, 90)
        Me.LblPacoteCinza.Name = "LblPacoteCinza"
        Me.LblPacoteCinza.Size = New System.Drawing.Size(72, 15)
        Me.LblPacoteCinza.TabIndex = 24
        Me.LblPacoteCinza.Text = "0% Perdidos"
        '
        'LblPacoteVermelho
        '
        Me.LblPacoteVermelho.AutoSize = True
        Me.LblPacoteVermelho.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPacoteVermelho.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblPacoteVermelho.Location = New System.Drawing.Point(24, 68)
        Me.LblPacoteVermelho.Name = "LblPacoteVermelho"
        Me.LblPacoteVermelho.Size = New System.Drawing.Size(84, 15)
        Me.LblPacoteVermelho.TabIndex = 5
        Me.LblPacoteVermelho.Text = "100% Perdidos"
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox9.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox9.TabIndex = 23
        Me.PictureBox9.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox12.Location = New System.Drawing.Point(10, 28)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox12.TabIndex = 20
        Me.PictureBox12.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox10.Location = New System.Drawing.Point(10, 72)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox10.TabIndex = 22
        Me.PictureBox10.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox11.Location = New System.Drawing.Point(10, 94)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox11.TabIndex = 21
        Me.PictureBox11.TabStop = False
        '
        'GrpVelocidadeConexao
        '
        Me.GrpVelocidadeConexao.BackColor = System.Drawing.Color.White
        Me.GrpVelocidadeConexao.Controls.Add(Me.LblVelocidadeCinza)
        Me.GrpVelocidadeConexao.Controls.Add(Me.LblVelocidadeAmarelo)
        Me.GrpVelocidadeConexao.Controls.Add(Me.LblVelocidadeVermelho)
        Me.GrpVelocidadeConexao.Controls.Add(Me.LblVelocidadeVerde)
        Me.GrpVelocidadeConexao.Controls.Add(Me.PictureBox5)
        Me.GrpVelocidadeConexao.Controls.Add(Me.PictureBox8)
        Me.GrpVelocidadeConexao.Controls.Add(Me.PictureBox6)
        Me.GrpVelocidadeConexao.Controls.Add(Me.PictureBox7)
        Me.GrpVelocidadeConexao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpVelocidadeConexao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.GrpVelocidadeConexao.Location = New System.Drawing.Point(288, 246)
        Me.GrpVelocidadeConexao.Name = "GrpVelocidadeConexao"
        Me.GrpVelocidadeConexao.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        Me.GrpVelocidadeConexao.Size = New System.Drawing.Size(268, 120)
        Me.GrpVelocidadeConexao.TabIndex = 0
        Me.GrpVelocidadeConexao.TabStop = False
        Me.GrpVelocidadeConexao.Text = "Velocidade de Conexão"
        '
        'LblVelocidadeCinza
        '
        Me.LblVelocidadeCinza.AutoSize = True
        Me.LblVelocidadeCinza.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelocidadeCinza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblVelocidadeCinza.Location = New System.Drawing.Point(24, 90)
        Me.LblVelocidadeCinza.Name = "LblVelocidadeCinza"
        Me.LblVelocidadeCinza.Size = New System.Drawing.Size(62, 15)
        Me.LblVelocidadeCinza.TabIndex = 12
        Me.LblVelocidadeCinza.Text = "Not tested"
        '
        'LblVelocidadeAmarelo
        '
        Me.LblVelocidadeAmarelo.AutoSize = True
        Me.LblVelocidadeAmarelo.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelocidadeAmarelo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblVelocidadeAmarelo.Location = New System.Drawing.Point(24, 46)
        Me.LblVelocidadeAmarelo.Name = "LblVelocidadeAmarelo"
        Me.LblVelocidadeAmarelo.Size = New System.Drawing.Size(132, 15)
        Me.LblVelocidadeAmarelo.TabIndex = 5
        Me.LblVelocidadeAmarelo.Text = "Dê 50 kbps até 249 kbps"
        '
        'LblVelocidadeVermelho
        '
        Me.LblVelocidadeVermelho.AutoSize = True
        Me.LblVelocidadeVermelho.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelocidadeVermelho.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblVelocidadeVermelho.Location = New System.Drawing.Point(24, 68)
        Me.LblVelocidadeVermelho.Name = "LblVelocidadeVermelho"
        Me.LblVelocidadeVermelho.Size = New System.Drawing.Size(120, 15)
        Me.LblVelocidadeVermelho.TabIndex = 21
        Me.LblVelocidadeVermelho.Text = "Dê 0 kbps até 49 kbps"
        '
        'LblVelocidadeVerde
        '
        Me.LblVelocidadeVerde.AutoSize = True
        Me.LblVelocidadeVerde.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVelocidadeVerde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblVelocidadeVerde.Location = New System.Drawing.Point(24, 24)
        Me.LblVelocidadeVerde.Name = "LblVelocidadeVerde"
        Me.LblVelocidadeVerde.Size = New System.Drawing.Size(133, 15)
        Me.LblVelocidadeVerde.TabIndex = 20
        Me.LblVelocidadeVerde.Text = "Maior ou igual 250 kbps"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox5.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox5.TabIndex = 19
        Me.PictureBox5.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox8.Location = New System.Drawing.Point(10, 28)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox8.TabIndex = 16
        Me.PictureBox8.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Location = New System.Drawing.Point(10, 72)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox6.TabIndex = 18
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox7.Location = New System.Drawing.Point(10, 94)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox7.TabIndex = 17
        Me.PictureBox7.TabStop = False
        '
        'GrpConexaoInternet
        '
        Me.GrpConexaoInternet.BackColor = System.Drawing.Color.White
        Me.GrpConexaoInternet.Controls.Add(Me.LblConexaoInternetCinza)
        Me.GrpConexaoInternet.Controls.Add(Me.LblConexaoInternetVermelho)
        Me.GrpConexaoInternet.Controls.Add(Me.LblConexaoInternetVerde)
        Me.GrpConexaoInternet.Controls.Add(Me.PictureBox15)
        Me.GrpConexaoInternet.Controls.Add(Me.PictureBox14)
        Me.GrpConexaoInternet.Controls.Add(Me.PictureBox13)
        Me.GrpConexaoInternet.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpConexaoInternet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.GrpConexaoInternet.Location = New System.Drawing.Point(12, 56)
        Me.GrpConexaoInternet.Name = "GrpConexaoInternet"
        Me.GrpConexaoInternet.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        Me.GrpConexaoInternet.Size = New System.Drawing.Size(544, 56)
        Me.GrpConexaoInternet.TabIndex = 5
        Me.GrpConexaoInternet.TabStop = False
        Me.GrpConexaoInternet.Text = "Conexão com a Internet"
        '
        'LblConexaoInternetCinza
        '
        Me.LblConexaoInternetCinza.AutoSize = True
        Me.LblConexaoInternetCinza.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConexaoInternetCinza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblConexaoInternetCinza.Location = New System.Drawing.Point(378, 26)
        Me.LblConexaoInternetCinza.Name = "LblConexaoInternetCinza"
        Me.LblConexaoInternetCinza.Size = New System.Drawing.Size(52, 15)
        Me.LblConexaoInternetCinza.TabIndex = 24
        Me.LblConexaoInternetCinza.Text = "Pausado"
        '
        'LblConexaoInternetVermelho
        '
        Me.LblConexaoInternetVermelho.AutoSize = True
        Me.LblConexaoInternetVermelho.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConexaoInternetVermelho.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblConexaoInternetVermelho.Location = New System.Drawing.Point(206, 26)
        Me.LblConexaoInternetVermelho.Name = "LblConexaoInternetVermelho"
        Me.LblConexaoInternetVermelho.Size = New System.Drawing.Size(79, 15)
        Me.LblConexaoInternetVermelho.TabIndex = 6
        Me.LblConexaoInternetVermelho.Text = "Sem Conexão"
        '
        'LblConexaoInternetVerde
        '
        Me.LblConexaoInternetVerde.AutoSize = True
        Me.LblConexaoInternetVerde.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConexaoInternetVerde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LblConexaoInternetVerde.Location = New System.Drawing.Point(24, 26)
        Me.LblConexaoInternetVerde.Name = "LblConexaoInternetVerde"
        Me.LblConexaoInternetVerde.Size = New System.Drawing.Size(65, 15)
        Me.LblConexaoInternetVerde.TabIndex = 23
        Me.LblConexaoInternetVerde.Text = "Conectado"
        '
        'PictureBox15
        '
        Me.PictureBox15.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox15.Location = New System.Drawing.Point(364, 30)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox15.TabIndex = 22
        Me.PictureBox15.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox14.Location = New System.Drawing.Point(192, 30)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox14.TabIndex = 22
        Me.PictureBox14.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox13.Location = New System.Drawing.Point(10, 30)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(8, 8)
        Me.PictureBox13.TabIndex = 22
        Me.PictureBox13.TabStop = False
        '
        'FrmInformacoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(568, 382)
        Me.Controls.Add(Me.GrpConexaoInternet)
        Me.Controls.Add(Me.GrpLatenciaMedia)
        Me.Controls.Add(Me.GrpPacotesPerdidos)
        Me.Controls.Add(Me.GrpVelocidadeConexao)
        Me.Controls.Add(Me.GrpLatenciaAtual)
        Me.Controls.Add(Me.PnlCabecalho)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInformacoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PnlCabecalho.ResumeLayout(False)
        Me.PnlCabecalho.PerformLayout()
        Me.GrpLatenciaAtual.ResumeLayout(False)
        Me.GrpLatenciaAtual.PerformLayout()
        CType(Me.PicBandeiraVermelha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBandeiraAmarela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBandeiraVerde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBandeiraCinza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpLatenciaMedia.ResumeLayout(False)
        Me.GrpLatenciaMedia.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpPacotesPerdidos.ResumeLayout(False)
        Me.GrpPacotesPerdidos.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpVelocidadeConexao.ResumeLayout(False)
        Me.GrpVelocidadeConexao.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpConexaoInternet.ResumeLayout(False)
        Me.GrpConexaoInternet.PerformLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlCabecalho As System.Windows.Forms.Panel
    Friend WithEvents LblTituloInformacoes As System.Windows.Forms.Label
    Friend WithEvents GrpLatenciaAtual As System.Windows.Forms.GroupBox
    Friend WithEvents PicBandeiraCinza As System.Windows.Forms.PictureBox
    Friend WithEvents GrpLatenciaMedia As System.Windows.Forms.GroupBox
    Friend WithEvents GrpPacotesPerdidos As System.Windows.Forms.GroupBox
    Friend WithEvents GrpVelocidadeConexao As System.Windows.Forms.GroupBox
    Friend WithEvents PicBandeiraVermelha As System.Windows.Forms.PictureBox
    Friend WithEvents PicBandeiraAmarela As System.Windows.Forms.PictureBox
    Friend WithEvents PicBandeiraVerde As System.Windows.Forms.PictureBox
    Friend WithEvents LblLatenciaAtualVerde As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAtualAmarelo As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAtualCinza As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAtualVermelho As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents LblLatenciaMediaCinza As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaMediaVermelho As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaMediaAmarelo As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaMediaVerde As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeVerde As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeCinza As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeAmarelo As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeVermelho As System.Windows.Forms.Label
    Friend WithEvents LblPacoteCinza As System.Windows.Forms.Label
    Friend WithEvents LblPacoteVermelho As System.Windows.Forms.Label
    Friend WithEvents LblPacoteVerde As System.Windows.Forms.Label
    Friend WithEvents LblPacoteAmarelo As System.Windows.Forms.Label
    Friend WithEvents GrpConexaoInternet As System.Windows.Forms.GroupBox
    Friend WithEvents LblConexaoInternetCinza As System.Windows.Forms.Label
    Friend WithEvents LblConexaoInternetVermelho As System.Windows.Forms.Label
    Friend WithEvents LblConexaoInternetVerde As System.Windows.Forms.Label
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
End Class
