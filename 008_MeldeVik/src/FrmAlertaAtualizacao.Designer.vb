<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlertaAtualizacao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAlertaAtualizacao))
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblAtualizacao = New System.Windows.Forms.Label()
        Me.BtnConcluirAtualizado = New System.Windows.Forms.Button()
        Me.TmrAtualizacao = New System.Windows.Forms.Timer(Me.components)
        Me.BtnCancelarAtualizacao = New System.Windows.Forms.Button()
        Me.PicIcone = New System.Windows.Forms.PictureBox()
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTitulo
        '
        Me.LblTitulo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTitulo.Font = New System.Drawing.Font("Inter", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitulo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblTitulo.Location = New System.Drawing.Point(27, 101)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(406, 24)
        Me.LblTitulo.TabIndex = 5
        Me.LblTitulo.Text = "Novas atualizações disponíveis" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAtualizacao
        '
        Me.LblAtualizacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAtualizacao.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAtualizacao.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAtualizacao.Location = New System.Drawing.Point(31, 128)
        Me.LblAtualizacao.Name = "LblAtualizacao"
        Me.LblAtualizacao.Size = New System.Drawing.Size(402, 29)
        Me.LblAtualizacao.TabIndex = 6
        Me.LblAtualizacao.Text = "Novas atualizações estão disponíveis para serem instaladas. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "O procedimento será inic" & _
            "iado em 10 segundos."
        Me.LblAtualizacao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnConcluirAtualizado
        '
        Me.BtnConcluirAtualizado.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnConcluirAtualizado.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnConcluirAtualizado.ImageKey = "Sucesso.png"
        Me.BtnConcluirAtualizado.Location = New System.Drawing.Point(66, 179)
        Me.BtnConcluirAtualizado.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.BtnConcluirAtualizado.Name = "BtnConcluirAtualizado"
        Me.BtnConcluirAtualizado.Size = New System.Drawing.Size(161, 33)
        Me.BtnConcluirAtualizado.TabIndex = 204
        Me.BtnConcluirAtualizado.Text = "Atualizar Agora"
        Me.BtnConcluirAtualizado.UseVisualStyleBackColor = True
        '
        'TmrAtualizacao
        '
        Me.TmrAtualizacao.Interval = 1000
        '
        'BtnCancelarAtualizacao
        '
        Me.BtnCancelarAtualizacao.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnCancelarAtualizacao.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelarAtualizacao.ImageKey = "Sucesso.png"
        Me.BtnCancelarAtualizacao.Location = New System.Drawing.Point(231, 179)
        Me.BtnCancelarAtualizacao.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.BtnCancelarAtualizacao.Name = "BtnCancelarAtualizacao"
        Me.BtnCancelarAtualizacao.Size = New System.Drawing.Size(161, 33)
        Me.BtnCancelarAtualizacao.TabIndex = 207
        Me.BtnCancelarAtualizacao.Text = "Cancelar"
        Me.BtnCancelarAtualizacao.UseVisualStyleBackColor = True
        '
        'PicIcone
        '
        Me.PicIcone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicIcone.Image = My.Resources.Resources.imagem
        Me.PicIcone.Location = New System.Drawing.Point(196, 21)
        Me.PicIcone.Name = "PicIcone"
        Me.PicIcone.Size = New System.Drawing.Size(64, 64)
        Me.PicIcone.TabIndex = 206
        Me.PicIcone.TabStop = False
        '
        'FrmAlertaAtualizacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(461, 233)
        Me.Controls.Add(Me.BtnCancelarAtualizacao)
        Me.Controls.Add(Me.PicIcone)
        Me.Controls.Add(Me.BtnConcluirAtualizado)
        Me.Controls.Add(Me.LblAtualizacao)
        Me.Controls.Add(Me.LblTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmAlertaAtualizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Talneno Plugin Update"
        CType(Me.PicIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTitulo As System.Windows.Forms.Label
    Friend WithEvents LblAtualizacao As System.Windows.Forms.Label
    Friend WithEvents BtnConcluirAtualizado As System.Windows.Forms.Button
    Friend WithEvents TmrAtualizacao As System.Windows.Forms.Timer
    Friend WithEvents PicIcone As System.Windows.Forms.PictureBox
    Friend WithEvents BtnCancelarAtualizacao As System.Windows.Forms.Button
End Class
