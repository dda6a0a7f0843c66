<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStart))
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblDescricao = New System.Windows.Forms.Label()
        Me.BtnFechar = New System.Windows.Forms.Button()
        Me.LblVersao = New System.Windows.Forms.Label()
        Me.LblDetalhes = New System.Windows.Forms.Label()
        Me.TmrFechamento = New System.Windows.Forms.Timer(Me.components)
        Me.TmrFechamentoObrigatorio = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TmrStatusAtualizacao = New System.Windows.Forms.Timer(Me.components)
        Me.TmrClipboard = New System.Windows.Forms.Timer(Me.components)
        Me.BtnVerificarAtualizacoes = New System.Windows.Forms.Button()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTitulo
        '
        Me.LblTitulo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTitulo.Font = New System.Drawing.Font("Inter", 19.75!)
        Me.LblTitulo.Location = New System.Drawing.Point(2, 100)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(483, 39)
        Me.LblTitulo.TabIndex = 0
        Me.LblTitulo.Text = "Talneno Plugin"
        Me.LblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDescricao
        '
        Me.LblDescricao.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblDescricao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblDescricao.Location = New System.Drawing.Point(8, 141)
        Me.LblDescricao.Name = "LblDescricao"
        Me.LblDescricao.Size = New System.Drawing.Size(464, 46)
        Me.LblDescricao.TabIndex = 1
        Me.LblDescricao.Text = "Este plugin de conexão está instalado corretamente neste computador. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Acesse o portal de conexão para re" & _
    "alizar acesso aos seus aplicativos."
        Me.LblDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnFechar
        '
        Me.BtnFechar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnFechar.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnFechar.Location = New System.Drawing.Point(242, 211)
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(151, 33)
        Me.BtnFechar.TabIndex = 2
        Me.BtnFechar.Text = "Fechar"
        Me.BtnFechar.UseVisualStyleBackColor = True
        '
        'LblVersao
        '
        Me.LblVersao.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblVersao.AutoSize = True
        Me.LblVersao.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblVersao.ForeColor = System.Drawing.Color.Gray
        Me.LblVersao.Location = New System.Drawing.Point(15, 300)
        Me.LblVersao.Name = "LblVersao"
        Me.LblVersao.Size = New System.Drawing.Size(76, 12)
        Me.LblVersao.TabIndex = 4
        Me.LblVersao.Text = "Versão: 1.0.0.0"
        '
        'LblDetalhes
        '
        Me.LblDetalhes.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblDetalhes.AutoSize = True
        Me.LblDetalhes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblDetalhes.Font = New System.Drawing.Font("Inter", 7.25!, System.Drawing.FontStyle.Underline)
        Me.LblDetalhes.ForeColor = System.Drawing.Color.Gray
        Me.LblDetalhes.Location = New System.Drawing.Point(415, 300)
        Me.LblDetalhes.Name = "LblDetalhes"
        Me.LblDetalhes.Size = New System.Drawing.Size(47, 12)
        Me.LblDetalhes.TabIndex = 5
        Me.LblDetalhes.Text = "Detalhes"
        Me.LblDetalhes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TmrFechamento
        '
        Me.TmrFechamento.Interval = 15000
        '
        'TmrFechamentoObrigatorio
        '
        Me.TmrFechamentoObrigatorio.Enabled = True
        Me.TmrFechamentoObrigatorio.Interval = 600000
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label1.Font = New System.Drawing.Font("Inter", 6.75!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label1.Location = New System.Drawing.Point(171, 299)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Powered By Qualedor"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TmrStatusAtualizacao
        '
        Me.TmrStatusAtualizacao.Interval = 10000
        '
        'TmrClipboard
        '
        Me.TmrClipboard.Interval = 500
        '
        'BtnVerificarAtualizacoes
        '
        Me.BtnVerificarAtualizacoes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnVerificarAtualizacoes.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnVerificarAtualizacoes.Location = New System.Drawing.Point(85, 211)
        Me.BtnVerificarAtualizacoes.Name = "BtnVerificarAtualizacoes"
        Me.BtnVerificarAtualizacoes.Size = New System.Drawing.Size(151, 33)
        Me.BtnVerificarAtualizacoes.TabIndex = 8
        Me.BtnVerificarAtualizacoes.Text = "Verificar Atualizações"
        Me.BtnVerificarAtualizacoes.UseVisualStyleBackColor = True
        '
        'PicIcone
        '
        Me.PicIcone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicIcone.Image = My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(212, 35)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(58, 58)
        Me.PicIcone.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicIcone.TabIndex = 3
        Me.PicIcone.TabStop = False
        '
        'FrmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(484, 326)
        Me.Controls.Add(Me.BtnVerificarAtualizacoes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblDetalhes)
        Me.Controls.Add(Me.LblVersao)
        Me.Controls.Add(Me.PicIcone)
        Me.Controls.Add(Me.BtnFechar)
        Me.Controls.Add(Me.LblDescricao)
        Me.Controls.Add(Me.LblTitulo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmStart"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblTitulo As Label
    Friend WithEvents LblDescricao As Label
    Friend WithEvents BtnFechar As Button
    Friend WithEvents PicIcone As PictureBox
    Friend WithEvents LblVersao As Label
    Friend WithEvents LblDetalhes As Label
    Friend WithEvents TmrFechamentoObrigatorio As Timer
    Friend WithEvents Label1 As Label
    Friend WithEvents TmrFechamento As Timer
    Friend WithEvents TmrStatusAtualizacao As Timer
    Friend WithEvents TmrClipboard As Timer
    Friend WithEvents BtnVerificarAtualizacoes As Button
End Class
