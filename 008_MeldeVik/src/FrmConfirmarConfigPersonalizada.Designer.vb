<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfirmarConfigPersonalizada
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConfirmarConfigPersonalizada))
        Me.ChkUtilizarCamera = New System.Windows.Forms.CheckBox()
        Me.ChkUtilizarPerifericosUSB = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnSalvarConectar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkUtilizarCamera
        '
        Me.ChkUtilizarCamera.AutoSize = True
        Me.ChkUtilizarCamera.Checked = True
        Me.ChkUtilizarCamera.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUtilizarCamera.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarCamera.Location = New System.Drawing.Point(14, 33)
        Me.ChkUtilizarCamera.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkUtilizarCamera.Name = "ChkUtilizarCamera"
        Me.ChkUtilizarCamera.Size = New System.Drawing.Size(293, 18)
        Me.ChkUtilizarCamera.TabIndex = 16
        Me.ChkUtilizarCamera.Text = "Utilizar câmeras conectadas durante a virtualização"
        Me.ChkUtilizarCamera.UseVisualStyleBackColor = True
        '
        'ChkUtilizarPerifericosUSB
        '
        Me.ChkUtilizarPerifericosUSB.AutoSize = True
        Me.ChkUtilizarPerifericosUSB.Checked = True
        Me.ChkUtilizarPerifericosUSB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUtilizarPerifericosUSB.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.ChkUtilizarPerifericosUSB.Location = New System.Drawing.Point(14, 13)
        Me.ChkUtilizarPerifericosUSB.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkUtilizarPerifericosUSB.Name = "ChkUtilizarPerifericosUSB"
        Me.ChkUtilizarPerifericosUSB.Size = New System.Drawing.Size(349, 18)
        Me.ChkUtilizarPerifericosUSB.TabIndex = 17
        Me.ChkUtilizarPerifericosUSB.Text = "Utilizar periféricos conectados via USB durante a virtualização"
        Me.ChkUtilizarPerifericosUSB.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ChkUtilizarPerifericosUSB)
        Me.Panel1.Controls.Add(Me.ChkUtilizarCamera)
        Me.Panel1.Location = New System.Drawing.Point(12, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(435, 63)
        Me.Panel1.TabIndex = 18
        '
        'BtnSalvarConectar
        '
        Me.BtnSalvarConectar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnSalvarConectar.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnSalvarConectar.Location = New System.Drawing.Point(93, 122)
        Me.BtnSalvarConectar.Name = "BtnSalvarConectar"
        Me.BtnSalvarConectar.Size = New System.Drawing.Size(134, 33)
        Me.BtnSalvarConectar.TabIndex = 19
        Me.BtnSalvarConectar.Text = "Salvar e Conectar"
        Me.BtnSalvarConectar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 14)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "As seguintes configurações serão utilizadas na conexão com o ambiente:"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.Font = New System.Drawing.Font("Inter", 8.25!)
        Me.BtnCancelar.Location = New System.Drawing.Point(240, 122)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(134, 33)
        Me.BtnCancelar.TabIndex = 20
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmConfirmarConfigPersonalizada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(460, 173)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnSalvarConectar)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfirmarConfigPersonalizada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração Personalizada"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkUtilizarCamera As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUtilizarPerifericosUSB As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnSalvarConectar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
End Class
