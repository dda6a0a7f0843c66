<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAtualizacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAtualizacao))
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.BtnDetalhes = New System.Windows.Forms.Button()
        Me.LblStatusProcessamento = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PrgProcessamento = New System.Windows.Forms.ProgressBar()
        Me.TxtLog = New System.Windows.Forms.TextBox()
        Me.BtnFechar = New System.Windows.Forms.Button()
        Me.TmrInicio = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LblTitulo
        '
        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New System.Drawing.Font("Inter", 11.0!)
        Me.LblTitulo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LblTitulo.Location = New System.Drawing.Point(12, 13)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(179, 19)
        Me.LblTitulo.TabIndex = 210
        Me.LblTitulo.Text = "Atualização de Software"
        '
        'BtnDetalhes
        '
        Me.BtnDetalhes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDetalhes.Enabled = False
        Me.BtnDetalhes.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.BtnDetalhes.Location = New System.Drawing.Point(393, 9)
        Me.BtnDetalhes.Name = "BtnDetalhes"
        Me.BtnDetalhes.Size = New System.Drawing.Size(122, 27)
        Me.BtnDetalhes.TabIndex = 211
        Me.BtnDetalhes.Text = "Mostrar Detalhes"
        Me.BtnDetalhes.UseVisualStyleBackColor = True
        Me.BtnDetalhes.Visible = False
        '
        'LblStatusProcessamento
        '
        Me.LblStatusProcessamento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblStatusProcessamento.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.LblStatusProcessamento.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LblStatusProcessamento.Location = New System.Drawing.Point(13, 51)
        Me.LblStatusProcessamento.Name = "LblStatusProcessamento"
        Me.LblStatusProcessamento.Size = New System.Drawing.Size(508, 19)
        Me.LblStatusProcessamento.TabIndex = 213
        Me.LblStatusProcessamento.Text = "Iniciando..."
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(13, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(509, 15)
        Me.Label4.TabIndex = 214
        Me.Label4.Text = "___________________________________________________________________________________________________________________________________________"
        '
        'PrgProcessamento
        '
        Me.PrgProcessamento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgProcessamento.Location = New System.Drawing.Point(17, 73)
        Me.PrgProcessamento.MarqueeAnimationSpeed = 20
        Me.PrgProcessamento.Name = "PrgProcessamento"
        Me.PrgProcessamento.Size = New System.Drawing.Size(499, 21)
        Me.PrgProcessamento.Step = 3
        Me.PrgProcessamento.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PrgProcessamento.TabIndex = 215
        '
        'TxtLog
        '
        Me.TxtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLog.BackColor = System.Drawing.Color.White
        Me.TxtLog.Font = New System.Drawing.Font("Inter", 7.25!)
        Me.TxtLog.ForeColor = System.Drawing.Color.White
        Me.TxtLog.Location = New System.Drawing.Point(16, 100)
        Me.TxtLog.MaxLength = 100
        Me.TxtLog.Multiline = True
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.ReadOnly = True
        Me.TxtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtLog.Size = New System.Drawing.Size(499, 224)
        Me.TxtLog.TabIndex = 216
        '
        'BtnFechar
        '
        Me.BtnFechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFechar.Enabled = False
        Me.BtnFechar.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnFechar.Location = New System.Drawing.Point(393, 330)
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(122, 27)
        Me.BtnFechar.TabIndex = 217
        Me.BtnFechar.Text = "Concluir"
        Me.BtnFechar.UseVisualStyleBackColor = True
        '
        'TmrInicio
        '
        Me.TmrInicio.Interval = 500
        '
        'FrmAtualizacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(527, 366)
        Me.Controls.Add(Me.BtnFechar)
        Me.Controls.Add(Me.TxtLog)
        Me.Controls.Add(Me.PrgProcessamento)
        Me.Controls.Add(Me.LblStatusProcessamento)
        Me.Controls.Add(Me.BtnDetalhes)
        Me.Controls.Add(Me.LblTitulo)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAtualizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Talneno Plugin Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTitulo As System.Windows.Forms.Label
    Friend WithEvents BtnDetalhes As System.Windows.Forms.Button
    Friend WithEvents LblStatusProcessamento As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PrgProcessamento As System.Windows.Forms.ProgressBar
    Friend WithEvents TxtLog As System.Windows.Forms.TextBox
    Friend WithEvents BtnFechar As System.Windows.Forms.Button
    Friend WithEvents TmrInicio As System.Windows.Forms.Timer

End Class
