' Keeps the per-user Windows "Run" registry value for this program in step with the
' "IniciarSystrayComWindows" setting. PGaranteRegistroConformeConfiguracao reads that setting and
' then calls exactly one of the two registry routines. An empty or missing value counts as "1",
' and any other value removes the entry.
Imports JallaVia
Imports Microsoft.Win32

Public Module MdlStartup

  Public Const VNomeValorRun As String = "BrimeVik"

  Private Const VCaminhoChaveRun As String = "Software\Microsoft\Windows\CurrentVersion\Run"

  Public Sub PGaranteRegistroConformeConfiguracao()
    Dim VConfiguracao As New ConfiguracaoPlugin(Application.StartupPath)
    VConfiguracao.GarantirArquivoDeConfigBase()

    Dim VValorIniciarComWindows As String = VConfiguracao.FCarregaConfiguracaoArquivo("IniciarSystrayComWindows")
    ' For example, a fresh config with no value yields "1", so the program is registered to start
    ' with Windows.
    If (String.IsNullOrEmpty(VValorIniciarComWindows)) Then
      VValorIniciarComWindows = "1"
    End If

    If (VValorIniciarComWindows = "1") Then
      PGravaEntradaRunSeNecessario()
    Else
      PRemoveEntradaRun()
    End If
  End Sub

  Public Sub PGravaEntradaRunSeNecessario()
    Using VChave As RegistryKey = Registry.CurrentUser.OpenSubKey(VCaminhoChaveRun, True)
      If (VChave Is Nothing) Then
        Exit Sub
      End If

      ' The path is quoted so that a location containing spaces is still launched as one
      ' executable.
      Dim VValorRun As String = """" & GetType(MdlStartup).Assembly.Location & """"
      Dim VValorAtual As String = TryCast(VChave.GetValue(VNomeValorRun), String)

      ' The value is written only when it differs ignoring case, so a path that differs only in
      ' letter case is not rewritten on each start.
      If Not String.Equals(VValorAtual, VValorRun, StringComparison.OrdinalIgnoreCase) Then
        VChave.SetValue(VNomeValorRun, VValorRun, RegistryValueKind.String)
      End If
    End Using
  End Sub

  Public Sub PRemoveEntradaRun()
    Using VChave As RegistryKey = Registry.CurrentUser.OpenSubKey(VCaminhoChaveRun, True)
      If (VChave Is Nothing) Then
        Exit Sub
      End If

      If VChave.GetValue(VNomeValorRun) IsNot Nothing Then
        VChave.DeleteValue(VNomeValorRun, False)
      End If
    End Using
  End Sub

End Module
