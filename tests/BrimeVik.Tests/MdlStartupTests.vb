Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports BrimeVik
Imports JallaVia
Imports Xunit

''' <summary>
''' The start-with-Windows rule of BrimeVik (MdlStartup), run against Mono's HKCU registry and the
''' MeldeVik.config of the running program's folder (here the test runner's), both put back after.
''' </summary>
Public Class MdlStartupTests
    Implements IDisposable

    ''' <summary>
    ''' This is the per-user Run key, where Windows looks for programs to start at logon.
    ''' </summary>
    Private Const VCaminhoRun As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private ReadOnly VArquivoConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
    Private ReadOnly VConfigAnterior As Byte()
    Private ReadOnly VValorAnterior As Object
    ''' <summary>
    ''' The expected value is the BrimeVik assembly path wrapped in double quotes, so a path with
    ''' spaces stays one command.
    ''' </summary>
    Private ReadOnly VValorEsperado As String = """" & GetType(MdlStartup).Assembly.Location & """"

    Public Sub New()
        ' An existing config is saved and then removed, so every test starts with no config file.
        If File.Exists(VArquivoConfig) Then VConfigAnterior = File.ReadAllBytes(VArquivoConfig) : File.Delete(VArquivoConfig)
        ' The Run key exists on Windows; Mono's registry starts without it.
        Using VChave = Registry.CurrentUser.CreateSubKey(VCaminhoRun)
            VValorAnterior = VChave.GetValue(VNomeValorRun)
            ' With False, DeleteValue does not throw when the value is absent, and the previous
            ' value is already saved for Dispose.
            VChave.DeleteValue(VNomeValorRun, False)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
        Using VChave = Registry.CurrentUser.CreateSubKey(VCaminhoRun)
            ' A value that was absent before is deleted again rather than left behind by the test.
            If VValorAnterior Is Nothing Then VChave.DeleteValue(VNomeValorRun, False) Else VChave.SetValue(VNomeValorRun, VValorAnterior)
        End Using
    End Sub

    Private Function FValorRun() As Object
        Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun)
            ' GetValue returns Nothing when the value is absent, which the removal test relies on.
            Return VChave.GetValue(VNomeValorRun)
        End Using
    End Function

    Private Sub PGravaConfig(ByVal conteudo As String)
        File.WriteAllText(VArquivoConfig, "<config>" & conteudo & "</config>")
    End Sub

    <Fact>
    Public Sub SemArquivoDeConfig_CriaOArquivoERegistraOCaminhoEntreAspas()
        ' With no config file, the start-with-Windows rule is treated as on.
        PGaranteRegistroConformeConfiguracao()

        Assert.True(File.Exists(VArquivoConfig))
        Assert.Equal(VValorEsperado, FValorRun())
        ' The file is created, but the key itself is not written, so it still reads as "".
        Assert.Equal("", New ConfiguracaoPlugin(Application.StartupPath).FCarregaConfiguracaoArquivo("IniciarSystrayComWindows"))
    End Sub

    <Fact>
    Public Sub ValorVazioOu1_RegistraUmaVezSemReescreverOMesmoCaminho()
        PGravaConfig("<IniciarSystrayComWindows></IniciarSystrayComWindows>")
        PGaranteRegistroConformeConfiguracao()
        Assert.Equal(VValorEsperado, FValorRun())

        ' The same path in other case counts as already written.
        Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun, True)
            ' The path is changed only in case. Because the next call leaves it as it is, the
            ' comparison must ignore case.
            VChave.SetValue(VNomeValorRun, VValorEsperado.ToUpperInvariant())
        End Using
        PGravaConfig("<IniciarSystrayComWindows>1</IniciarSystrayComWindows>")
        PGaranteRegistroConformeConfiguracao()
        Assert.Equal(VValorEsperado.ToUpperInvariant(), FValorRun())

        ' A different path is replaced.
        Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun, True)
            ' A different program path counts as stale and is overwritten with this assembly's
            ' quoted path.
            VChave.SetValue(VNomeValorRun, """/outro/BrimeVik.exe""")
        End Using
        PGaranteRegistroConformeConfiguracao()
        Assert.Equal(VValorEsperado, FValorRun())
    End Sub

    <Fact>
    Public Sub Valor0_RemoveARegistroEDeixaOsOutros()
        Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun, True)
            VChave.SetValue(VNomeValorRun, VValorEsperado)
            ' A neighbouring value shows that turning the option off removes only this program's
            ' value.
            VChave.SetValue("BrimeVikTesteOutro", "x")
        End Using
        PGravaConfig("<IniciarSystrayComWindows>0</IniciarSystrayComWindows>")
        Try
            PGaranteRegistroConformeConfiguracao()
            Assert.Null(FValorRun())
            ' A second call with the value already gone must not fail.
            PGaranteRegistroConformeConfiguracao()
            Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun)
                Assert.Equal("x", VChave.GetValue("BrimeVikTesteOutro"))
            End Using
        Finally
            Using VChave = Registry.CurrentUser.OpenSubKey(VCaminhoRun, True)
                ' The neighbouring value is removed in Finally so the HKCU Run key is left as the
                ' constructor found it.
                VChave.DeleteValue("BrimeVikTesteOutro", False)
            End Using
        End Try
    End Sub
End Class
