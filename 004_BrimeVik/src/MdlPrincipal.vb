' Starts the tray program at most once per user. A per-session named mutex turns away a second
' copy, the Windows startup entry is brought in line with the settings, and then the message loop
' runs SystrayApplicationContext until the program exits.
Imports System.Threading

Friend Module MdlPrincipal

  <STAThread>
  Public Sub Main()
    ' Garante apenas uma instância por usuário interativo
    Dim VNomeUsuarioAtual As String = Environment.UserName
    ' The user name is folded into the mutex name, so each slash becomes an underscore; the only
    ' backslash left is the one after the "Local" prefix.
    VNomeUsuarioAtual = VNomeUsuarioAtual.Replace("\", "_").Replace("/", "_")
    Dim VNomeMutex As String = "Local\BrimeVik_" & VNomeUsuarioAtual
    Dim VCriadoNovo As Boolean = False

    Using VMutex As New Mutex(True, VNomeMutex, VCriadoNovo)
      If Not VCriadoNovo Then
        Return
      End If

      Try
        PGaranteRegistroConformeConfiguracao()
      Catch
      End Try

      Application.EnableVisualStyles()
      Application.SetCompatibleTextRenderingDefault(False)
      Application.Run(New SystrayApplicationContext())
    End Using
  End Sub

End Module
