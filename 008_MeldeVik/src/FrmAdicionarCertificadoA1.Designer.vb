<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdicionarCertificadoA1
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdicionarCertificadoA1))
        Me.LblCaminho = New System.Windows.Forms.Label()
        Me.TxtCaminho = New System.Windows.Forms.TextBox()
        Me.BtnSelecionar = New System.Windows.Forms.Button()
        Me.LblNomeAmigavel = New System.Windows.Forms.Label()
        Me.TxtNomeAmigavel = New System.Windows.Forms.TextBox()
        Me.LblSenha = New System.Windows.Forms.Label()
        Me.TxtSenha = New System.Windows.Forms.TextBox()
        Me.ChkExportarChavePrivada = New System.Windows.Forms.CheckBox()
        Me.LblInfoExportarChavePrivada = New System.Windows.Forms.Label()
        Me.BtnSalvar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.TtpFormAdicionarCertificadoA1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LblCaminho
        '
        Me.LblCaminho.AutoSize = True
        Me.LblCaminho.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCaminho.Location = New System.Drawing.Point(12, 18)
        Me.LblCaminho.Name = "LblCaminho"
        Me.LblCaminho.Size = New System.Drawing.Size(53, 16)
        Me.LblCaminho.TabIndex = 0
        Me.LblCaminho.Text = "Arquivo:"
        '
        'TxtCaminho
        '
        Me.TxtCaminho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCaminho.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCaminho.Location = New System.Drawing.Point(12, 36)
        Me.TxtCaminho.Name = "TxtCaminho"
        Me.TxtCaminho.ReadOnly = True
        Me.TxtCaminho.Size = New System.Drawing.Size(356, 21)
        Me.TxtCaminho.TabIndex = 1
        '
        'BtnSelecionar
        '
        Me.BtnSelecionar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelecionar.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSelecionar.Location = New System.Drawing.Point(374, 32)
        Me.BtnSelecionar.Name = "BtnSelecionar"
        Me.BtnSelecionar.Size = New System.Drawing.Size(134, 28)
        Me.BtnSelecionar.TabIndex = 2
        Me.BtnSelecionar.Text = "Selecionar..."
        Me.BtnSelecionar.UseVisualStyleBackColor = True
        '
        'LblNomeAmigavel
        '
        Me.LblNomeAmigavel.AutoSize = True
        Me.LblNomeAmigavel.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomeAmigavel.Location = New System.Drawing.Point(12, 72)
        Me.LblNomeAmigavel.Name = "LblNomeAmigavel"
        Me.LblNomeAmigavel.Size = New System.Drawing.Size(92, 16)
        Me.LblNomeAmigavel.TabIndex = 3
        Me.LblNomeAmigavel.Text = "Nome amigável:"
        '
        'TxtNomeAmigavel
        '
        Me.TxtNomeAmigavel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNomeAmigavel.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomeAmigavel.Location = New System.Drawing.Point(12, 90)
        Me.TxtNomeAmigavel.Name = "TxtNomeAmigavel"
        Me.TxtNomeAmigavel.Size = New System.Drawing.Size(496, 21)
        Me.TxtNomeAmigavel.TabIndex = 4
        '
        'LblSenha
        '
        Me.LblSenha.AutoSize = True
        Me.LblSenha.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSenha.Location = New System.Drawing.Point(12, 124)
        Me.LblSenha.Name = "LblSenha"
        Me.LblSenha.Size = New System.Drawing.Size(119, 16)
        Me.LblSenha.TabIndex = 5
        Me.LblSenha.Text = "Senha do certificado:"
        '
        'TxtSenha
        '
        Me.TxtSenha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSenha.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSenha.Location = New System.Drawing.Point(12, 142)
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.Size = New System.Drawing.Size(496, 21)
        Me.TxtSenha.TabIndex = 6
        Me.TxtSenha.UseSystemPasswordChar = True
        '
        'ChkExportarChavePrivada
        '
        Me.ChkExportarChavePrivada.AutoSize = True
        Me.ChkExportarChavePrivada.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExportarChavePrivada.Location = New System.Drawing.Point(12, 176)
        Me.ChkExportarChavePrivada.Name = "ChkExportarChavePrivada"
        Me.ChkExportarChavePrivada.Size = New System.Drawing.Size(202, 20)
        Me.ChkExportarChavePrivada.TabIndex = 7
        Me.ChkExportarChavePrivada.Text = "Permitir exportar a chave privada"
        Me.ChkExportarChavePrivada.UseVisualStyleBackColor = True
        '
        'LblInfoExportarChavePrivada
        '
        Me.LblInfoExportarChavePrivada.AutoSize = True
        Me.LblInfoExportarChavePrivada.Cursor = System.Windows.Forms.Cursors.Help
        Me.LblInfoExportarChavePrivada.Font = New System.Drawing.Font("Segoe UI Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoExportarChavePrivada.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LblInfoExportarChavePrivada.Location = New System.Drawing.Point(220, 176)
        Me.LblInfoExportarChavePrivada.Name = "LblInfoExportarChavePrivada"
        Me.LblInfoExportarChavePrivada.Size = New System.Drawing.Size(17, 17)
        Me.LblInfoExportarChavePrivada.TabIndex = 10
        Me.LblInfoExportarChavePrivada.Text = "ⓘ"
        '
        'BtnSalvar
        '
        Me.BtnSalvar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSalvar.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalvar.Location = New System.Drawing.Point(248, 212)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(134, 33)
        Me.BtnSalvar.TabIndex = 8
        Me.BtnSalvar.Text = "Salvar"
        Me.BtnSalvar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelar.Location = New System.Drawing.Point(394, 212)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(134, 33)
        Me.BtnCancelar.TabIndex = 9
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmAdicionarCertificadoA1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 257)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnSalvar)
        Me.Controls.Add(Me.LblInfoExportarChavePrivada)
        Me.Controls.Add(Me.ChkExportarChavePrivada)
        Me.Controls.Add(Me.TxtSenha)
        Me.Controls.Add(Me.LblSenha)
        Me.Controls.Add(Me.TxtNomeAmigavel)
        Me.Controls.Add(Me.LblNomeAmigavel)
        Me.Controls.Add(Me.BtnSelecionar)
        Me.Controls.Add(Me.TxtCaminho)
        Me.Controls.Add(Me.LblCaminho)
        Me.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAdicionarCertificadoA1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adicionar certificado A1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCaminho As System.Windows.Forms.Label
    Friend WithEvents TxtCaminho As System.Windows.Forms.TextBox
    Friend WithEvents BtnSelecionar As System.Windows.Forms.Button
    Friend WithEvents LblNomeAmigavel As System.Windows.Forms.Label
    Friend WithEvents TxtNomeAmigavel As System.Windows.Forms.TextBox
    Friend WithEvents LblSenha As System.Windows.Forms.Label
    Friend WithEvents TxtSenha As System.Windows.Forms.TextBox
    Friend WithEvents ChkExportarChavePrivada As System.Windows.Forms.CheckBox
    Friend WithEvents LblInfoExportarChavePrivada As System.Windows.Forms.Label
    Friend WithEvents BtnSalvar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents TtpFormAdicionarCertificadoA1 As System.Windows.Forms.ToolTip
End Class
