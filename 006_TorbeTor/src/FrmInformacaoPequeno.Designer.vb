<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInformacaoPequeno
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInformacaoPequeno))
        Me.PicFlagVermelho = New System.Windows.Forms.PictureBox()
        Me.PicFlagAmarela = New System.Windows.Forms.PictureBox()
        Me.PicFlagCinza = New System.Windows.Forms.PictureBox()
        Me.PicFlagVerde = New System.Windows.Forms.PictureBox()
        Me.LblLatenciaAtual = New System.Windows.Forms.Label()
        Me.LblLatenciaAVG = New System.Windows.Forms.Label()
        Me.LblPacotesPerdidos = New System.Windows.Forms.Label()
        Me.LblVelocidadeConexao = New System.Windows.Forms.Label()
        Me.LblVelocidadeInternet = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblLatenciaAtualVermelha = New System.Windows.Forms.Label()
        Me.LblLatenciaAtualCinza = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblLatenciaMediaVermelha = New System.Windows.Forms.Label()
        Me.LblLatenciaMediaCinza = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LblConexaoVerde = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LblConexaoCinza = New System.Windows.Forms.Label()
        Me.LblInternetVerde = New System.Windows.Forms.Label()
        Me.LblInternetVermelho = New System.Windows.Forms.Label()
        Me.LblInternetCinza = New System.Windows.Forms.Label()
        CType(Me.PicFlagVermelho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFlagAmarela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFlagCinza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFlagVerde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicFlagVermelho
        '
        Me.PicFlagVermelho.Location = New System.Drawing.Point(319, 6)
        Me.PicFlagVermelho.Name = "PicFlagVermelho"
        Me.PicFlagVermelho.Size = New System.Drawing.Size(19, 19)
        Me.PicFlagVermelho.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicFlagVermelho.TabIndex = 0
        Me.PicFlagVermelho.TabStop = False
        '
        'PicFlagAmarela
        '
        Me.PicFlagAmarela.Location = New System.Drawing.Point(233, 6)
        Me.PicFlagAmarela.Name = "PicFlagAmarela"
        Me.PicFlagAmarela.Size = New System.Drawing.Size(19, 19)
        Me.PicFlagAmarela.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicFlagAmarela.TabIndex = 1
        Me.PicFlagAmarela.TabStop = False
        '
        'PicFlagCinza
        '
        Me.PicFlagCinza.Location = New System.Drawing.Point(400, 6)
        Me.PicFlagCinza.Name = "PicFlagCinza"
        Me.PicFlagCinza.Size = New System.Drawing.Size(19, 19)
        Me.PicFlagCinza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicFlagCinza.TabIndex = 2
        Me.PicFlagCinza.TabStop = False
        '
        'PicFlagVerde
        '
        Me.PicFlagVerde.Location = New System.Drawing.Point(139, 6)
        Me.PicFlagVerde.Name = "PicFlagVerde"
        Me.PicFlagVerde.Size = New System.Drawing.Size(19, 19)
        Me.PicFlagVerde.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicFlagVerde.TabIndex = 3
        Me.PicFlagVerde.TabStop = False
        '
        'LblLatenciaAtual
        '
        Me.LblLatenciaAtual.AutoSize = True
        Me.LblLatenciaAtual.Location = New System.Drawing.Point(5, 34)
        Me.LblLatenciaAtual.Name = "LblLatenciaAtual"
        Me.LblLatenciaAtual.Size = New System.Drawing.Size(78, 13)
        Me.LblLatenciaAtual.TabIndex = 4
        Me.LblLatenciaAtual.Text = "Latencia Atual:"
        '
        'LblLatenciaAVG
        '
        Me.LblLatenciaAVG.AutoSize = True
        Me.LblLatenciaAVG.Location = New System.Drawing.Point(5, 52)
        Me.LblLatenciaAVG.Name = "LblLatenciaAVG"
        Me.LblLatenciaAVG.Size = New System.Drawing.Size(83, 13)
        Me.LblLatenciaAVG.TabIndex = 5
        Me.LblLatenciaAVG.Text = "Latencia Média:"
        '
        'LblPacotesPerdidos
        '
        Me.LblPacotesPerdidos.AutoSize = True
        Me.LblPacotesPerdidos.Location = New System.Drawing.Point(5, 70)
        Me.LblPacotesPerdidos.Name = "LblPacotesPerdidos"
        Me.LblPacotesPerdidos.Size = New System.Drawing.Size(93, 13)
        Me.LblPacotesPerdidos.TabIndex = 6
        Me.LblPacotesPerdidos.Text = "Pacotes Perdidos:"
        '
        'LblVelocidadeConexao
        '
        Me.LblVelocidadeConexao.AutoSize = True
        Me.LblVelocidadeConexao.Location = New System.Drawing.Point(4, 88)
        Me.LblVelocidadeConexao.Name = "LblVelocidadeConexao"
        Me.LblVelocidadeConexao.Size = New System.Drawing.Size(123, 13)
        Me.LblVelocidadeConexao.TabIndex = 7
        Me.LblVelocidadeConexao.Text = "Velocidade de Conexão:"
        '
        'LblVelocidadeInternet
        '
        Me.LblVelocidadeInternet.AutoSize = True
        Me.LblVelocidadeInternet.Location = New System.Drawing.Point(4, 106)
        Me.LblVelocidadeInternet.Name = "LblVelocidadeInternet"
        Me.LblVelocidadeInternet.Size = New System.Drawing.Size(117, 13)
        Me.LblVelocidadeInternet.TabIndex = 8
        Me.LblVelocidadeInternet.Text = "Velocidade da Internet:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(136, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "1 ~ 250"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(229, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "251 ~400"
        '
        'LblLatenciaAtualVermelha
        '
        Me.LblLatenciaAtualVermelha.AutoSize = True
        Me.LblLatenciaAtualVermelha.Location = New System.Drawing.Point(316, 34)
        Me.LblLatenciaAtualVermelha.Name = "LblLatenciaAtualVermelha"
        Me.LblLatenciaAtualVermelha.Size = New System.Drawing.Size(57, 13)
        Me.LblLatenciaAtualVermelha.TabIndex = 11
        Me.LblLatenciaAtualVermelha.Text = "Acima 400"
        '
        'LblLatenciaAtualCinza
        '
        Me.LblLatenciaAtualCinza.AutoSize = True
        Me.LblLatenciaAtualCinza.Location = New System.Drawing.Point(398, 34)
        Me.LblLatenciaAtualCinza.Name = "LblLatenciaAtualCinza"
        Me.LblLatenciaAtualCinza.Size = New System.Drawing.Size(49, 13)
        Me.LblLatenciaAtualCinza.TabIndex = 12
        Me.LblLatenciaAtualCinza.Text = "Pausado"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(136, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "1 ~ 250"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(229, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "251 ~400"
        '
        'LblLatenciaMediaVermelha
        '
        Me.LblLatenciaMediaVermelha.AutoSize = True
        Me.LblLatenciaMediaVermelha.Location = New System.Drawing.Point(316, 52)
        Me.LblLatenciaMediaVermelha.Name = "LblLatenciaMediaVermelha"
        Me.LblLatenciaMediaVermelha.Size = New System.Drawing.Size(57, 13)
        Me.LblLatenciaMediaVermelha.TabIndex = 15
        Me.LblLatenciaMediaVermelha.Text = "Acima 400"
        '
        'LblLatenciaMediaCinza
        '
        Me.LblLatenciaMediaCinza.AutoSize = True
        Me.LblLatenciaMediaCinza.Location = New System.Drawing.Point(398, 52)
        Me.LblLatenciaMediaCinza.Name = "LblLatenciaMediaCinza"
        Me.LblLatenciaMediaCinza.Size = New System.Drawing.Size(49, 13)
        Me.LblLatenciaMediaCinza.TabIndex = 16
        Me.LblLatenciaMediaCinza.Text = "Pausado"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(136, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "0% ~ 5%"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(229, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "5% ~ 15%"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(316, 70)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "100%"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(398, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "0%"
        '
        'LblConexaoVerde
        '
        Me.LblConexaoVerde.AutoSize = True
        Me.LblConexaoVerde.Location = New System.Drawing.Point(136, 88)
        Me.LblConexaoVerde.Name = "LblConexaoVerde"
        Me.LblConexaoVerde.Size = New System.Drawing.Size(83, 13)
        Me.LblConexaoVerde.TabIndex = 21
        Me.LblConexaoVerde.Text = "Acima 250 kbps"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(229, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(73, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "50 ~249 kbps"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(316, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "0 ~49 kbps"
        '
        'LblConexaoCinza
        '
        Me.LblConexaoCinza.AutoSize = True
        Me.LblConexaoCinza.Location = New System.Drawing.Point(398, 88)
        Me.LblConexaoCinza.Name = "LblConexaoCinza"
        Me.LblConexaoCinza.Size = New System.Drawing.Size(49, 13)
        Me.LblConexaoCinza.TabIndex = 24
        Me.LblConexaoCinza.Text = "Pausado"
        '
        'LblInternetVerde
        '
        Me.LblInternetVerde.AutoSize = True
        Me.LblInternetVerde.Location = New System.Drawing.Point(136, 106)
        Me.LblInternetVerde.Name = "LblInternetVerde"
        Me.LblInternetVerde.Size = New System.Drawing.Size(59, 13)
        Me.LblInternetVerde.TabIndex = 25
        Me.LblInternetVerde.Text = "Conectado"
        '
        'LblInternetVermelho
        '
        Me.LblInternetVermelho.AutoSize = True
        Me.LblInternetVermelho.Location = New System.Drawing.Point(316, 106)
        Me.LblInternetVermelho.Name = "LblInternetVermelho"
        Me.LblInternetVermelho.Size = New System.Drawing.Size(73, 13)
        Me.LblInternetVermelho.TabIndex = 27
        Me.LblInternetVermelho.Text = "Sem Conexão"
        '
        'LblInternetCinza
        '
        Me.LblInternetCinza.AutoSize = True
        Me.LblInternetCinza.Location = New System.Drawing.Point(398, 106)
        Me.LblInternetCinza.Name = "LblInternetCinza"
        Me.LblInternetCinza.Size = New System.Drawing.Size(49, 13)
        Me.LblInternetCinza.TabIndex = 28
        Me.LblInternetCinza.Text = "Pausado"
        '
        'FrmInformacaoPequeno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(468, 132)
        Me.Controls.Add(Me.LblInternetCinza)
        Me.Controls.Add(Me.LblInternetVermelho)
        Me.Controls.Add(Me.LblInternetVerde)
        Me.Controls.Add(Me.LblConexaoCinza)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.LblConexaoVerde)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.LblLatenciaMediaCinza)
        Me.Controls.Add(Me.LblLatenciaMediaVermelha)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblLatenciaAtualCinza)
        Me.Controls.Add(Me.LblLatenciaAtualVermelha)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblVelocidadeInternet)
        Me.Controls.Add(Me.LblVelocidadeConexao)
        Me.Controls.Add(Me.LblPacotesPerdidos)
        Me.Controls.Add(Me.LblLatenciaAVG)
        Me.Controls.Add(Me.LblLatenciaAtual)
        Me.Controls.Add(Me.PicFlagVerde)
        Me.Controls.Add(Me.PicFlagCinza)
        Me.Controls.Add(Me.PicFlagAmarela)
        Me.Controls.Add(Me.PicFlagVermelho)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInformacaoPequeno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informações"
        CType(Me.PicFlagVermelho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFlagAmarela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFlagCinza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFlagVerde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicFlagVermelho As System.Windows.Forms.PictureBox
    Friend WithEvents PicFlagAmarela As System.Windows.Forms.PictureBox
    Friend WithEvents PicFlagCinza As System.Windows.Forms.PictureBox
    Friend WithEvents PicFlagVerde As System.Windows.Forms.PictureBox
    Friend WithEvents LblLatenciaAtual As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAVG As System.Windows.Forms.Label
    Friend WithEvents LblPacotesPerdidos As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeConexao As System.Windows.Forms.Label
    Friend WithEvents LblVelocidadeInternet As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAtualVermelha As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaAtualCinza As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaMediaVermelha As System.Windows.Forms.Label
    Friend WithEvents LblLatenciaMediaCinza As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblConexaoVerde As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LblConexaoCinza As System.Windows.Forms.Label
    Friend WithEvents LblInternetVerde As System.Windows.Forms.Label
    Friend WithEvents LblInternetVermelho As System.Windows.Forms.Label
    Friend WithEvents LblInternetCinza As System.Windows.Forms.Label
End Class
