<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCertificadosA1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCertificadosA1))
        Me.LblDescricaoCertificados = New System.Windows.Forms.Label()
        Me.DgvCertificados = New System.Windows.Forms.DataGridView()
        Me.ColNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColValidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColInclusao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColExportavel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColEmissor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BtnAdicionar = New System.Windows.Forms.Button()
        Me.BtnRemover = New System.Windows.Forms.Button()
        Me.BtnFechar = New System.Windows.Forms.Button()
        CType(Me.DgvCertificados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDescricaoCertificados
        '
        Me.LblDescricaoCertificados.AutoSize = True
        Me.LblDescricaoCertificados.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescricaoCertificados.Location = New System.Drawing.Point(12, 9)
        Me.LblDescricaoCertificados.MaximumSize = New System.Drawing.Size(616, 0)
        Me.LblDescricaoCertificados.Name = "LblDescricaoCertificados"
        Me.LblDescricaoCertificados.Size = New System.Drawing.Size(613, 48)
        Me.LblDescricaoCertificados.TabIndex = 5
        Me.LblDescricaoCertificados.Text = resources.GetString("LblDescricaoCertificados.Text")
        '
        'DgvCertificados
        '
        Me.DgvCertificados.AllowUserToAddRows = False
        Me.DgvCertificados.AllowUserToDeleteRows = False
        Me.DgvCertificados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvCertificados.BackgroundColor = System.Drawing.Color.White
        Me.DgvCertificados.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DgvCertificados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCertificados.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColNome, Me.ColValidade, Me.ColInclusao, Me.ColExportavel, Me.ColEmissor, Me.ColId})
        Me.DgvCertificados.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DgvCertificados.GridColor = System.Drawing.Color.White
        Me.DgvCertificados.Location = New System.Drawing.Point(12, 66)
        Me.DgvCertificados.MultiSelect = False
        Me.DgvCertificados.Name = "DgvCertificados"
        Me.DgvCertificados.ReadOnly = True
        Me.DgvCertificados.RowHeadersVisible = False
        Me.DgvCertificados.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvCertificados.Size = New System.Drawing.Size(616, 264)
        Me.DgvCertificados.TabIndex = 1
        '
        'ColNome
        '
        Me.ColNome.HeaderText = "Nome"
        Me.ColNome.Name = "ColNome"
        Me.ColNome.ReadOnly = True
        Me.ColNome.Width = 140
        '
        'ColValidade
        '
        Me.ColValidade.HeaderText = "Validade"
        Me.ColValidade.Name = "ColValidade"
        Me.ColValidade.ReadOnly = True
        Me.ColValidade.Width = 95
        '
        'ColInclusao
        '
        Me.ColInclusao.HeaderText = "Inclusão"
        Me.ColInclusao.Name = "ColInclusao"
        Me.ColInclusao.ReadOnly = True
        Me.ColInclusao.Width = 95
        '
        'ColExportavel
        '
        Me.ColExportavel.HeaderText = "Exportável"
        Me.ColExportavel.Name = "ColExportavel"
        Me.ColExportavel.ReadOnly = True
        Me.ColExportavel.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColExportavel.Width = 105
        '
        'ColEmissor
        '
        Me.ColEmissor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColEmissor.HeaderText = "Emissor"
        Me.ColEmissor.Name = "ColEmissor"
        Me.ColEmissor.ReadOnly = True
        '
        'ColId
        '
        Me.ColId.HeaderText = "Id"
        Me.ColId.Name = "ColId"
        Me.ColId.ReadOnly = True
        Me.ColId.Visible = False
        Me.ColId.Width = 5
        '
        'BtnAdicionar
        '
        Me.BtnAdicionar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnAdicionar.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAdicionar.Location = New System.Drawing.Point(12, 342)
        Me.BtnAdicionar.Name = "BtnAdicionar"
        Me.BtnAdicionar.Size = New System.Drawing.Size(134, 33)
        Me.BtnAdicionar.TabIndex = 2
        Me.BtnAdicionar.Text = "Adicionar"
        Me.BtnAdicionar.UseVisualStyleBackColor = True
        '
        'BtnRemover
        '
        Me.BtnRemover.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnRemover.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRemover.Location = New System.Drawing.Point(160, 342)
        Me.BtnRemover.Name = "BtnRemover"
        Me.BtnRemover.Size = New System.Drawing.Size(134, 33)
        Me.BtnRemover.TabIndex = 3
        Me.BtnRemover.Text = "Remover"
        Me.BtnRemover.UseVisualStyleBackColor = True
        '
        'BtnFechar
        '
        Me.BtnFechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFechar.Font = New System.Drawing.Font("Inter", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFechar.Location = New System.Drawing.Point(494, 342)
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(134, 33)
        Me.BtnFechar.TabIndex = 4
        Me.BtnFechar.Text = "Fechar"
        Me.BtnFechar.UseVisualStyleBackColor = True
        '
        'FrmCertificadosA1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 387)
        Me.Controls.Add(Me.BtnFechar)
        Me.Controls.Add(Me.BtnRemover)
        Me.Controls.Add(Me.BtnAdicionar)
        Me.Controls.Add(Me.DgvCertificados)
        Me.Controls.Add(Me.LblDescricaoCertificados)
        Me.Font = New System.Drawing.Font("Inter", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 320)
        Me.Name = "FrmCertificadosA1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gerenciar Certificados A1"
        CType(Me.DgvCertificados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblDescricaoCertificados As System.Windows.Forms.Label
    Friend WithEvents DgvCertificados As System.Windows.Forms.DataGridView
    Friend WithEvents ColNome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColValidade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColInclusao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColExportavel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColEmissor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BtnAdicionar As System.Windows.Forms.Button
    Friend WithEvents BtnRemover As System.Windows.Forms.Button
    Friend WithEvents BtnFechar As System.Windows.Forms.Button
End Class
