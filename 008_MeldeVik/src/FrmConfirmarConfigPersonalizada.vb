' Dialog that loads the USB and camera flags from the settings file into checkboxes, saves them
' back as "1" or "0", and reports the choice through DialogResult.
Imports MeldeVik.MdlFunctions

Public Class FrmConfirmarConfigPersonalizada

    Public Sub New()
        InitializeComponent()
        ' Any stored value other than "0" leaves the box checked.
        ChkUtilizarPerifericosUSB.Checked = FCarregaConfiguracaoArquivo("UtilizarPerifericosUSB") <> "0"
        ChkUtilizarCamera.Checked = FCarregaConfiguracaoArquivo("UtilizarCamera") <> "0"
    End Sub

    Private Sub BtnSalvarConectar_Click(sender As Object, e As EventArgs) Handles BtnSalvarConectar.Click
        'salva no arquivo as configuracoes de USB / Camera
        PGravaConfiguracaoArquivo("UtilizarPerifericosUSB", If(ChkUtilizarPerifericosUSB.Checked, "1", "0"))
        PGravaConfiguracaoArquivo("UtilizarCamera", If(ChkUtilizarCamera.Checked, "1", "0"))
        ' The caller of ShowDialog reads this to tell saving from cancelling.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
