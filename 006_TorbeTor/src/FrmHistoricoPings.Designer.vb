<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHistoricoPings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHistoricoPings))
        Me.PnlHeader = New System.Windows.Forms.Panel()
        Me.TlpMetricas = New System.Windows.Forms.TableLayoutPanel()
        Me.PnlMetricaMin = New System.Windows.Forms.Panel()
        Me.LblMetricaMinValor = New System.Windows.Forms.Label()
        Me.LblMetricaMinTitulo = New System.Windows.Forms.Label()
        Me.PnlMetricaMed = New System.Windows.Forms.Panel()
        Me.LblMetricaMedValor = New System.Windows.Forms.Label()
        Me.LblMetricaMedTitulo = New System.Windows.Forms.Label()
        Me.PnlMetricaMax = New System.Windows.Forms.Panel()
        Me.LblMetricaMaxValor = New System.Windows.Forms.Label()
        Me.LblMetricaMaxTitulo = New System.Windows.Forms.Label()
        Me.LblResumoPing = New System.Windows.Forms.Label()
        Me.LblPingHistory = New System.Windows.Forms.Label()
        Me.PnlLog = New System.Windows.Forms.Panel()
        Me.PnlLogViewport = New System.Windows.Forms.Panel()
        Me.RtbLog = New System.Windows.Forms.RichTextBox()
        Me.PnlFooter = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ChkAtualizarLog = New System.Windows.Forms.CheckBox()
        Me.ChkIpNacional = New System.Windows.Forms.CheckBox()
        Me.BtnFechar = New System.Windows.Forms.Button()
        Me.TmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.PnlHeader.SuspendLayout()
        Me.TlpMetricas.SuspendLayout()
        Me.PnlMetricaMin.SuspendLayout()
        Me.PnlMetricaMed.SuspendLayout()
        Me.PnlMetricaMax.SuspendLayout()
        Me.PnlLog.SuspendLayout()
        Me.PnlLogViewport.SuspendLayout()
        Me.PnlFooter.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlHeader
        '
        Me.PnlHeader.BackColor = System.Drawing.Color.White
        Me.PnlHeader.Controls.Add(Me.TlpMetricas)
        Me.PnlHeader.Controls.Add(Me.LblResumoPing)
        Me.PnlHeader.Controls.Add(Me.LblPingHistory)
        Me.PnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlHeader.Location = New System.Drawing.Point(12, 14)
        Me.PnlHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.PnlHeader.Name = "PnlHeader"
        Me.PnlHeader.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.PnlHeader.Size = New System.Drawing.Size(576, 103)
        Me.PnlHeader.TabIndex = 0
        '
        'TlpMetricas
        '
        Me.TlpMetricas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TlpMetricas.ColumnCount = 3
        Me.TlpMetricas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TlpMetricas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TlpMetricas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TlpMetricas.Controls.Add(Me.PnlMetricaMin, 0, 0)
        Me.TlpMetricas.Controls.Add(Me.PnlMetricaMed, 1, 0)
        Me.TlpMetricas.Controls.Add(Me.PnlMetricaMax, 2, 0)
        Me.TlpMetricas.Location = New System.Drawing.Point(1, 46)
        Me.TlpMetricas.Name = "TlpMetricas"
        Me.TlpMetricas.RowCount = 1
        Me.TlpMetricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMetricas.Size = New System.Drawing.Size(544, 45)
        Me.TlpMetricas.TabIndex = 11
        '
        'PnlMetricaMin
        '
        Me.PnlMetricaMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PnlMetricaMin.Controls.Add(Me.LblMetricaMinValor)
        Me.PnlMetricaMin.Controls.Add(Me.LblMetricaMinTitulo)
        Me.PnlMetricaMin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMetricaMin.Location = New System.Drawing.Point(0, 0)
        Me.PnlMetricaMin.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.PnlMetricaMin.Name = "PnlMetricaMin"
        Me.PnlMetricaMin.Padding = New System.Windows.Forms.Padding(10, 6, 10, 6)
        Me.PnlMetricaMin.Size = New System.Drawing.Size(175, 45)
        Me.PnlMetricaMin.TabIndex = 0
        '
        'LblMetricaMinValor
        '
        Me.LblMetricaMinValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblMetricaMinValor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMinValor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblMetricaMinValor.Location = New System.Drawing.Point(10, 20)
        Me.LblMetricaMinValor.Name = "LblMetricaMinValor"
        Me.LblMetricaMinValor.Size = New System.Drawing.Size(155, 19)
        Me.LblMetricaMinValor.TabIndex = 1
        Me.LblMetricaMinValor.Text = "—"
        Me.LblMetricaMinValor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblMetricaMinTitulo
        '
        Me.LblMetricaMinTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblMetricaMinTitulo.Font = New System.Drawing.Font("Segoe UI", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMinTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblMetricaMinTitulo.Location = New System.Drawing.Point(10, 6)
        Me.LblMetricaMinTitulo.Name = "LblMetricaMinTitulo"
        Me.LblMetricaMinTitulo.Size = New System.Drawing.Size(155, 14)
        Me.LblMetricaMinTitulo.TabIndex = 0
        Me.LblMetricaMinTitulo.Text = "Tempo Mínimo"
        '
        'PnlMetricaMed
        '
        Me.PnlMetricaMed.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PnlMetricaMed.Controls.Add(Me.LblMetricaMedValor)
        Me.PnlMetricaMed.Controls.Add(Me.LblMetricaMedTitulo)
        Me.PnlMetricaMed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMetricaMed.Location = New System.Drawing.Point(187, 0)
        Me.PnlMetricaMed.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.PnlMetricaMed.Name = "PnlMetricaMed"
        Me.PnlMetricaMed.Padding = New System.Windows.Forms.Padding(10, 6, 10, 6)
        Me.PnlMetricaMed.Size = New System.Drawing.Size(169, 45)
        Me.PnlMetricaMed.TabIndex = 1
        '
        'LblMetricaMedValor
        '
        Me.LblMetricaMedValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblMetricaMedValor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMedValor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblMetricaMedValor.Location = New System.Drawing.Point(10, 20)
        Me.LblMetricaMedValor.Name = "LblMetricaMedValor"
        Me.LblMetricaMedValor.Size = New System.Drawing.Size(149, 19)
        Me.LblMetricaMedValor.TabIndex = 1
        Me.LblMetricaMedValor.Text = "—"
        Me.LblMetricaMedValor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblMetricaMedTitulo
        '
        Me.LblMetricaMedTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblMetricaMedTitulo.Font = New System.Drawing.Font("Segoe UI", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMedTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblMetricaMedTitulo.Location = New System.Drawing.Point(10, 6)
        Me.LblMetricaMedTitulo.Name = "LblMetricaMedTitulo"
        Me.LblMetricaMedTitulo.Size = New System.Drawing.Size(149, 14)
        Me.LblMetricaMedTitulo.TabIndex = 0
        Me.LblMetricaMedTitulo.Text = "Tempo Médio"
        '
        'PnlMetricaMax
        '
        Me.PnlMetricaMax.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PnlMetricaMax.Controls.Add(Me.LblMetricaMaxValor)
        Me.PnlMetricaMax.Controls.Add(Me.LblMetricaMaxTitulo)
        Me.PnlMetricaMax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMetricaMax.Location = New System.Drawing.Point(368, 0)
        Me.PnlMetricaMax.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.PnlMetricaMax.Name = "PnlMetricaMax"
        Me.PnlMetricaMax.Padding = New System.Windows.Forms.Padding(10, 6, 10, 6)
        Me.PnlMetricaMax.Size = New System.Drawing.Size(176, 45)
        Me.PnlMetricaMax.TabIndex = 2
        '
        'LblMetricaMaxValor
        '
        Me.LblMetricaMaxValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblMetricaMaxValor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMaxValor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblMetricaMaxValor.Location = New System.Drawing.Point(10, 20)
        Me.LblMetricaMaxValor.Name = "LblMetricaMaxValor"
        Me.LblMetricaMaxValor.Size = New System.Drawing.Size(156, 19)
        Me.LblMetricaMaxValor.TabIndex = 1
        Me.LblMetricaMaxValor.Text = "—"
        Me.LblMetricaMaxValor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblMetricaMaxTitulo
        '
        Me.LblMetricaMaxTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblMetricaMaxTitulo.Font = New System.Drawing.Font("Segoe UI", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMetricaMaxTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblMetricaMaxTitulo.Location = New System.Drawing.Point(10, 6)
        Me.LblMetricaMaxTitulo.Name = "LblMetricaMaxTitulo"
        Me.LblMetricaMaxTitulo.Size = New System.Drawing.Size(156, 14)
        Me.LblMetricaMaxTitulo.TabIndex = 0
        Me.LblMetricaMaxTitulo.Text = "Tempo Máximo"
        '
        'LblResumoPing
        '
        Me.LblResumoPing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblResumoPing.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblResumoPing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.LblResumoPing.Location = New System.Drawing.Point(1, 27)
        Me.LblResumoPing.Margin = New System.Windows.Forms.Padding(0)
        Me.LblResumoPing.Name = "LblResumoPing"
        Me.LblResumoPing.Size = New System.Drawing.Size(544, 17)
        Me.LblResumoPing.TabIndex = 9
        Me.LblResumoPing.Text = "8.8.8.8"
        '
        'LblPingHistory
        '
        Me.LblPingHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblPingHistory.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPingHistory.ForeColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LblPingHistory.Location = New System.Drawing.Point(1, 1)
        Me.LblPingHistory.Margin = New System.Windows.Forms.Padding(0)
        Me.LblPingHistory.Name = "LblPingHistory"
        Me.LblPingHistory.Size = New System.Drawing.Size(544, 22)
        Me.LblPingHistory.TabIndex = 0
        Me.LblPingHistory.Text = "Ping History"
        '
        'PnlLog
        '
        Me.PnlLog.BackColor = System.Drawing.Color.White
        Me.PnlLog.Controls.Add(Me.PnlLogViewport)
        Me.PnlLog.Controls.Add(Me.PnlHeader)
        Me.PnlLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlLog.Location = New System.Drawing.Point(0, 0)
        Me.PnlLog.Name = "PnlLog"
        Me.PnlLog.Padding = New System.Windows.Forms.Padding(12, 14, 12, 12)
        Me.PnlLog.Size = New System.Drawing.Size(600, 392)
        Me.PnlLog.TabIndex = 8
        '
        'PnlLogViewport
        '
        Me.PnlLogViewport.BackColor = System.Drawing.Color.White
        Me.PnlLogViewport.Controls.Add(Me.RtbLog)
        Me.PnlLogViewport.Location = New System.Drawing.Point(12, 117)
        Me.PnlLogViewport.Name = "PnlLogViewport"
        Me.PnlLogViewport.Padding = New System.Windows.Forms.Padding(1)
        Me.PnlLogViewport.Size = New System.Drawing.Size(576, 269)
        Me.PnlLogViewport.TabIndex = 1
        '
        'RtbLog
        '
        Me.RtbLog.BackColor = System.Drawing.Color.White
        Me.RtbLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtbLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtbLog.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtbLog.Location = New System.Drawing.Point(1, 1)
        Me.RtbLog.Name = "RtbLog"
        Me.RtbLog.ReadOnly = True
        Me.RtbLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RtbLog.Size = New System.Drawing.Size(574, 267)
        Me.RtbLog.TabIndex = 0
        Me.RtbLog.Text = ""
        Me.RtbLog.WordWrap = False
        '
        'PnlFooter
        '
        Me.PnlFooter.BackColor = System.Drawing.Color.White
        Me.PnlFooter.Controls.Add(Me.TableLayoutPanel1)
        Me.PnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlFooter.Location = New System.Drawing.Point(0, 392)
        Me.PnlFooter.Name = "PnlFooter"
        Me.PnlFooter.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.PnlFooter.Size = New System.Drawing.Size(600, 48)
        Me.PnlFooter.TabIndex = 10
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.ChkAtualizarLog, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkIpNacional, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnFechar, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 8)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(576, 32)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'ChkAtualizarLog
        '
        Me.ChkAtualizarLog.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ChkAtualizarLog.AutoSize = True
        Me.ChkAtualizarLog.Location = New System.Drawing.Point(0, 7)
        Me.ChkAtualizarLog.Margin = New System.Windows.Forms.Padding(0, 6, 16, 6)
        Me.ChkAtualizarLog.Name = "ChkAtualizarLog"
        Me.ChkAtualizarLog.Size = New System.Drawing.Size(133, 17)
        Me.ChkAtualizarLog.TabIndex = 2
        Me.ChkAtualizarLog.Text = "Update log periodically"
        Me.ChkAtualizarLog.UseVisualStyleBackColor = True
        '
        'ChkIpNacional
        '
        Me.ChkIpNacional.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ChkIpNacional.AutoSize = True
        Me.ChkIpNacional.Location = New System.Drawing.Point(149, 7)
        Me.ChkIpNacional.Margin = New System.Windows.Forms.Padding(0, 6, 16, 6)
        Me.ChkIpNacional.Name = "ChkIpNacional"
        Me.ChkIpNacional.Size = New System.Drawing.Size(141, 17)
        Me.ChkIpNacional.TabIndex = 6
        Me.ChkIpNacional.Text = "Use Brazilian ip address "
        Me.ChkIpNacional.UseVisualStyleBackColor = True
        '
        'BtnFechar
        '
        Me.BtnFechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFechar.Location = New System.Drawing.Point(476, 4)
        Me.BtnFechar.Margin = New System.Windows.Forms.Padding(12, 4, 0, 4)
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(100, 24)
        Me.BtnFechar.TabIndex = 3
        Me.BtnFechar.Text = "Close"
        Me.BtnFechar.UseVisualStyleBackColor = True
        '
        'TmrRefresh
        '
        Me.TmrRefresh.Interval = 1000
        '
        'FrmHistoricoPings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(600, 440)
        Me.Controls.Add(Me.PnlLog)
        Me.Controls.Add(Me.PnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 440)
        Me.Name = "FrmHistoricoPings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PnlHeader.ResumeLayout(False)
        Me.TlpMetricas.ResumeLayout(False)
        Me.PnlMetricaMin.ResumeLayout(False)
        Me.PnlMetricaMed.ResumeLayout(False)
        Me.PnlMetricaMax.ResumeLayout(False)
        Me.PnlLog.ResumeLayout(False)
        Me.PnlLogViewport.ResumeLayout(False)
        Me.PnlFooter.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlHeader As System.Windows.Forms.Panel
    Friend WithEvents LblResumoPing As System.Windows.Forms.Label
    Friend WithEvents LblPingHistory As System.Windows.Forms.Label
    Friend WithEvents TlpMetricas As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PnlMetricaMin As System.Windows.Forms.Panel
    Friend WithEvents LblMetricaMinTitulo As System.Windows.Forms.Label
    Friend WithEvents LblMetricaMinValor As System.Windows.Forms.Label
    Friend WithEvents PnlMetricaMed As System.Windows.Forms.Panel
    Friend WithEvents LblMetricaMedTitulo As System.Windows.Forms.Label
    Friend WithEvents LblMetricaMedValor As System.Windows.Forms.Label
    Friend WithEvents PnlMetricaMax As System.Windows.Forms.Panel
    Friend WithEvents LblMetricaMaxTitulo As System.Windows.Forms.Label
    Friend WithEvents LblMetricaMaxValor As System.Windows.Forms.Label
    Friend WithEvents PnlLog As System.Windows.Forms.Panel
    Friend WithEvents PnlLogViewport As System.Windows.Forms.Panel
    Friend WithEvents RtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents PnlFooter As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ChkAtualizarLog As System.Windows.Forms.CheckBox
    Friend WithEvents BtnFechar As System.Windows.Forms.Button
    Friend WithEvents ChkIpNacional As System.Windows.Forms.CheckBox
    Friend WithEvents TmrRefresh As System.Windows.Forms.Timer
End Class
