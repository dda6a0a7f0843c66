<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmProblemasInstalacao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProblemasInstalacao))
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblDetalhes = New System.Windows.Forms.Label()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        Me.LnkInstalacao = New System.Windows.Forms.LinkLabel()
        Me.TxtArquivosFaltantes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTitulo
        '
        Me.LblTitulo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblTitulo.Font = New System.Drawing.Font("Inter", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(9, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.LblTitulo.Location = New System.Drawing.Point(5, 103)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(444, 39)
        Me.LblTitulo.TabIndex = 0
        Me.LblTitulo.Text = "Talneno Plugin Instalado Incorretamente"
        Me.LblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDetalhes
        '
        Me.LblDetalhes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblDetalhes.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.LblDetalhes.Location = New System.Drawing.Point(5, 135)
        Me.LblDetalhes.Name = "LblDetalhes"
        Me.LblDetalhes.Size = New System.Drawing.Size(444, 47)
        Me.LblDetalhes.TabIndex = 1
        Me.LblDetalhes.Text = "Alguns componentes podem estar instalados incorretamente. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Realize o processo de in" &
    "stalação novamente através do link abaixo:"
        Me.LblDetalhes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicIcone
        '
        Me.PicIcone.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PicIcone.Image = My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(198, 24)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(64, 64)
        Me.PicIcone.TabIndex = 3
        Me.PicIcone.TabStop = False
        '
        'LnkInstalacao
        '
        Me.LnkInstalacao.ActiveLinkColor = System.Drawing.Color.Black
        Me.LnkInstalacao.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LnkInstalacao.Font = New System.Drawing.Font("Inter", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LnkInstalacao.Location = New System.Drawing.Point(9, 199)
        Me.LnkInstalacao.Name = "LnkInstalacao"
        Me.LnkInstalacao.Size = New System.Drawing.Size(439, 26)
        Me.LnkInstalacao.TabIndex = 4
        Me.LnkInstalacao.TabStop = True
        Me.LnkInstalacao.Text = "Instalação Plugin Novamente"
        Me.LnkInstalacao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtArquivosFaltantes
        '
        Me.TxtArquivosFaltantes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtArquivosFaltantes.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtArquivosFaltantes.Location = New System.Drawing.Point(27, 244)
        Me.TxtArquivosFaltantes.Multiline = True
        Me.TxtArquivosFaltantes.Name = "TxtArquivosFaltantes"
        Me.TxtArquivosFaltantes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtArquivosFaltantes.Size = New System.Drawing.Size(397, 157)
        Me.TxtArquivosFaltantes.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label2.Font = New System.Drawing.Font("Inter", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label2.Location = New System.Drawing.Point(143, 410)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 24)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Powered By Qualedor"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmProblemasInstalacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(454, 443)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtArquivosFaltantes)
        Me.Controls.Add(Me.LnkInstalacao)
        Me.Controls.Add(Me.PicIcone)
        Me.Controls.Add(Me.LblDetalhes)
        Me.Controls.Add(Me.LblTitulo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProblemasInstalacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTitulo As Label
    Friend WithEvents LblDetalhes As Label
    Friend WithEvents PicIcone As PictureBox
    Friend WithEvents LnkInstalacao As LinkLabel
    Friend WithEvents TxtArquivosFaltantes As TextBox
    Friend WithEvents Label2 As Label
End Class
