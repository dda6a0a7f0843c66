Imports System.IO
Imports Xunit

''' <summary>
''' Sharing the install-folder collection keeps these tests from running in parallel with the other
''' tests in that collection.
''' </summary>
<Collection("Pasta de instalacao")>
Public Class ClasseControleDeLogsTests
    ' Built as the code builds it (the test runner's BaseDirectory has no closing separator).
    Private Shared ReadOnly VPastaLog As String = AppDomain.CurrentDomain.BaseDirectory & "Log"

    <Fact>
    Public Sub StatusMaiorQueACausa_LinhaGravadaInteira()
        Dim VPerfil = Path.Combine(VPastaLog, "[Perfil Usuários].txt")
        ' The file is deleted first so that Contains checks only what this call wrote.
        File.Delete(VPerfil)
        ' Both the status and the text after it must appear whole in the perfil log.
        ObjControleLogs.PArmazenaLogPerfilUsuarios("Desconectado", "sessão 7 encerrada")
        Assert.Contains("Desconectado", File.ReadAllText(VPerfil))
        Assert.Contains("sessão 7 encerrada", File.ReadAllText(VPerfil))

        Dim VTabulado = Path.Combine(VPastaLog, "LogStatusLongo.txt")
        File.Delete(VTabulado)
        ' The status is longer than the third field, and the test expects the full status text in
        ' the file, not a cut one.
        ObjControleLogs.PArmazenaLogTabulado("Atualização", "CANCELADO PELO USUÁRIO", "download parado", "LogStatusLongo")
        Assert.Contains("CANCELADO PELO USUÁRIO", File.ReadAllText(VTabulado))
    End Sub
End Class
