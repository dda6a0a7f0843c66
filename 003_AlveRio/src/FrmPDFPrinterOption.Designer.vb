<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPDFPrinterOption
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPDFPrinterOption))
        Me.LblTituloSelecao = New System.Windows.Forms.Label()
        Me.LblImpressoraSelecionada = New System.Windows.Forms.Label()
        Me.ChkLembrarEscolha = New System.Windows.Forms.CheckBox()
        Me.CmbImpressao = New System.Windows.Forms.ComboBox()
        Me.LblTempoImpressaoAutomatica = New System.Windows.Forms.Label()
        Me.BtnCancelarFilaImpressao = New System.Windows.Forms.Button()
        Me.LblDiretoParaImpressora = New System.Windows.Forms.Label()
        Me.LblAbrirEmPdf = New System.Windows.Forms.Label()
        Me.TmrProcessoAutomatico = New System.Windows.Forms.Timer(Me.components)
        Me.TmrShow = New System.Windows.Forms.Timer(Me.components)
        Me.PicSelecionada = New System.Windows.Forms.PictureBox()
        Me.BtnAbrirEmPDF = New System.Windows.Forms.Button()
        Me.BtnEnviarParaImpressora = New System.Windows.Forms.Button()
        Me.TmrLiberaProximpressao = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PicSelecionada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTituloSelecao
        '
        Me.LblTituloSelecao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblTituloSelecao.Location = New System.Drawing.Point(11, 15)
        Me.LblTituloSelecao.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTituloSelecao.Name = "LblTituloSelecao"
        Me.LblTituloSelecao.Size = New System.Drawing.Size(387, 19)
        Me.LblTituloSelecao.TabIndex = 1
        Me.LblTituloSelecao.Text = "Selecione a opção desejada de impressão enviada para Universal Printer"
        Me.LblTituloSelecao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblImpressoraSelecionada
        '
        Me.LblImpressoraSelecionada.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblImpressoraSelecionada.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblImpressoraSelecionada.Location = New System.Drawing.Point(21, 237)
        Me.LblImpressoraSelecionada.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblImpressoraSelecionada.Name = "LblImpressoraSelecionada"
        Me.LblImpressoraSelecionada.Size = New System.Drawing.Size(365, 19)
        Me.LblImpressoraSelecionada.TabIndex = 2
        Me.LblImpressoraSelecionada.Text = "Impressora selecionada:"
        '
        'ChkLembrarEscolha
        '
        Me.ChkLembrarEscolha.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkLembrarEscolha.AutoSize = True
        Me.ChkLembrarEscolha.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.ChkLembrarEscolha.Location = New System.Drawing.Point(23, 281)
        Me.ChkLembrarEscolha.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkLembrarEscolha.Name = "ChkLembrarEscolha"
        Me.ChkLembrarEscolha.Size = New System.Drawing.Size(262, 18)
        Me.ChkLembrarEscolha.TabIndex = 4
        Me.ChkLembrarEscolha.Text = "Lembrar esta ação para as próximas impressões."
        Me.ChkLembrarEscolha.UseVisualStyleBackColor = True
        '
        'CmbImpressao
        '
        Me.CmbImpressao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbImpressao.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.CmbImpressao.FormattingEnabled = True
        Me.CmbImpressao.Location = New System.Drawing.Point(22, 255)
        Me.CmbImpressao.Margin = New System.Windows.Forms.Padding(2)
        Me.CmbImpressao.Name = "CmbImpressao"
        Me.CmbImpressao.Size = New System.Drawing.Size(365, 24)
        Me.CmbImpressao.TabIndex = 3
        '
        'LblTempoImpressaoAutomatica
        '
        Me.LblTempoImpressaoAutomatica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblTempoImpressaoAutomatica.Font = New System.Drawing.Font("Inter", 7.0!)
        Me.LblTempoImpressaoAutomatica.Location = New System.Drawing.Point(19, 339)
        Me.LblTempoImpressaoAutomatica.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTempoImpressaoAutomatica.Name = "LblTempoImpressaoAutomatica"
        Me.LblTempoImpressaoAutomatica.Size = New System.Drawing.Size(367, 19)
        Me.LblTempoImpressaoAutomatica.TabIndex = 17
        Me.LblTempoImpressaoAutomatica.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCancelarFilaImpressao
        '
        Me.BtnCancelarFilaImpressao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelarFilaImpressao.Font = New System.Drawing.Font("Inter", 7.0!)
        Me.BtnCancelarFilaImpressao.Location = New System.Drawing.Point(19, 306)
        Me.BtnCancelarFilaImpressao.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnCancelarFilaImpressao.Name = "BtnCancelarFilaImpressao"
        Me.BtnCancelarFilaImpressao.Size = New System.Drawing.Size(367, 26)
        Me.BtnCancelarFilaImpressao.TabIndex = 21
        Me.BtnCancelarFilaImpressao.Text = "Cancelar esta e todas na fila (%Quantidade)"
        Me.BtnCancelarFilaImpressao.UseVisualStyleBackColor = True
        '
        'LblDiretoParaImpressora
        '
        Me.LblDiretoParaImpressora.Font = New System.Drawing.Font("Inter", 7.0!)
        Me.LblDiretoParaImpressora.Location = New System.Drawing.Point(56, 194)
        Me.LblDiretoParaImpressora.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDiretoParaImpressora.Name = "LblDiretoParaImpressora"
        Me.LblDiretoParaImpressora.Size = New System.Drawing.Size(141, 17)
        Me.LblDiretoParaImpressora.TabIndex = 18
        Me.LblDiretoParaImpressora.Text = "Direto para a Impressora"
        Me.LblDiretoParaImpressora.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAbrirEmPdf
        '
        Me.LblAbrirEmPdf.Font = New System.Drawing.Font("Inter", 7.0!)
        Me.LblAbrirEmPdf.Location = New System.Drawing.Point(210, 194)
        Me.LblAbrirEmPdf.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblAbrirEmPdf.Name = "LblAbrirEmPdf"
        Me.LblAbrirEmPdf.Size = New System.Drawing.Size(139, 17)
        Me.LblAbrirEmPdf.TabIndex = 19
        Me.LblAbrirEmPdf.Text = "Abrir em PDF"
        Me.LblAbrirEmPdf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TmrProcessoAutomatico
        '
        Me.TmrProcessoAutomatico.Interval = 1000
        '
        'TmrShow
        '
        Me.TmrShow.Enabled = True
        Me.TmrShow.Interval = 500
        '
        'PicSelecionada
        '
        Me.PicSelecionada.BackColor = System.Drawing.Color.Transparent
        Me.PicSelecionada.BackgroundImage = My.Resources.Resources.icons8_selecionado_64
        Me.PicSelecionada.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicSelecionada.Location = New System.Drawing.Point(64, 56)
        Me.PicSelecionada.Margin = New System.Windows.Forms.Padding(2)
        Me.PicSelecionada.Name = "PicSelecionada"
        Me.PicSelecionada.Size = New System.Drawing.Size(19, 18)
        Me.PicSelecionada.TabIndex = 20
        Me.PicSelecionada.TabStop = False
        '
        'BtnAbrirEmPDF
        '
        Me.BtnAbrirEmPDF.BackColor = System.Drawing.Color.White
        Me.BtnAbrirEmPDF.BackgroundImage = My.Resources.Resources.PDF_Printer
        Me.BtnAbrirEmPDF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnAbrirEmPDF.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAbrirEmPDF.Location = New System.Drawing.Point(210, 53)
        Me.BtnAbrirEmPDF.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnAbrirEmPDF.Name = "BtnAbrirEmPDF"
        Me.BtnAbrirEmPDF.Size = New System.Drawing.Size(139, 134)
        Me.BtnAbrirEmPDF.TabIndex = 2
        Me.BtnAbrirEmPDF.UseVisualStyleBackColor = False
        '
        'BtnEnviarParaImpressora
        '
        Me.BtnEnviarParaImpressora.BackColor = System.Drawing.Color.White
        Me.BtnEnviarParaImpressora.BackgroundImage = My.Resources.Resources.SendToPrinter
        Me.BtnEnviarParaImpressora.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnEnviarParaImpressora.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnEnviarParaImpressora.Location = New System.Drawing.Point(58, 53)
        Me.BtnEnviarParaImpressora.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnEnviarParaImpressora.Name = "BtnEnviarParaImpressora"
        Me.BtnEnviarParaImpressora.Size = New System.Drawing.Size(139, 134)
        Me.BtnEnviarParaImpressora.TabIndex = 1
        Me.BtnEnviarParaImpressora.UseVisualStyleBackColor = False
        '
        'TmrLiberaProximpressao
        '
        Me.TmrLiberaProximpressao.Enabled = True
        Me.TmrLiberaProximpressao.Interval = 1500
        '
        'FrmPDFPrinterOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(409, 370)
        Me.Controls.Add(Me.PicSelecionada)
        Me.Controls.Add(Me.LblAbrirEmPdf)
        Me.Controls.Add(Me.LblDiretoParaImpressora)
        Me.Controls.Add(Me.BtnCancelarFilaImpressao)
        Me.Controls.Add(Me.LblTempoImpressaoAutomatica)
        Me.Controls.Add(Me.BtnAbrirEmPDF)
        Me.Controls.Add(Me.BtnEnviarParaImpressora)
        Me.Controls.Add(Me.ChkLembrarEscolha)
        Me.Controls.Add(Me.LblTituloSelecao)
        Me.Controls.Add(Me.CmbImpressao)
        Me.Controls.Add(Me.LblImpressoraSelecionada)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "FrmPDFPrinterOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opções de Impressão"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.PicSelecionada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblTituloSelecao As System.Windows.Forms.Label
    Friend WithEvents LblImpressoraSelecionada As System.Windows.Forms.Label
    Friend WithEvents ChkLembrarEscolha As System.Windows.Forms.CheckBox
    Friend WithEvents CmbImpressao As System.Windows.Forms.ComboBox
    Friend WithEvents BtnEnviarParaImpressora As System.Windows.Forms.Button
    Friend WithEvents BtnAbrirEmPDF As System.Windows.Forms.Button
    Friend WithEvents LblTempoImpressaoAutomatica As System.Windows.Forms.Label
    Friend WithEvents BtnCancelarFilaImpressao As System.Windows.Forms.Button
    Friend WithEvents LblDiretoParaImpressora As System.Windows.Forms.Label
    Friend WithEvents LblAbrirEmPdf As System.Windows.Forms.Label
    Friend WithEvents TmrProcessoAutomatico As System.Windows.Forms.Timer
    Friend WithEvents TmrShow As System.Windows.Forms.Timer
    Friend WithEvents PicSelecionada As PictureBox
    Friend WithEvents TmrLiberaProximpressao As Timer
End Class
