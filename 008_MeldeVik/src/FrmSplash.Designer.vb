<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSplash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSplash))
        Me.LblConnecting = New System.Windows.Forms.Label()
        Me.TmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.TmrFecharAutomaticamente = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LblConnecting
        '
        Me.LblConnecting.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblConnecting.AutoSize = True
        Me.LblConnecting.Font = New System.Drawing.Font("Inter Light", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblConnecting.Location = New System.Drawing.Point(188, 215)
        Me.LblConnecting.Name = "LblConnecting"
        Me.LblConnecting.Size = New System.Drawing.Size(102, 19)
        Me.LblConnecting.TabIndex = 0
        Me.LblConnecting.Text = "Connecting..."
        '
        'TmrStatus
        '
        Me.TmrStatus.Enabled = True
        Me.TmrStatus.Interval = 300
        '
        'TmrFecharAutomaticamente
        '
        Me.TmrFecharAutomaticamente.Enabled = True
        Me.TmrFecharAutomaticamente.Interval = 5000
        '
        'FrmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(484, 326)
        Me.Controls.Add(Me.LblConnecting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSplash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connecting.."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblConnecting As System.Windows.Forms.Label
    Friend WithEvents TmrStatus As Timer
    Friend WithEvents TmrFecharAutomaticamente As Timer
End Class
