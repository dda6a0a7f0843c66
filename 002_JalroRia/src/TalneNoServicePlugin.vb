Imports System.IO
Imports System.ServiceProcess
Imports Microsoft.Win32

''' <summary>
''' Serviço TalneNoServicePlugin: ao iniciar, vigia a pasta de confiabilidade de conexão RDP e grava
''' em LocalDevices o valor que o MeldeVik aguarda para o endereço de cada arquivo.
''' </summary>
Public Class TalneNoServicePlugin
    Inherits ServiceBase

    Private Const VEnderecoChaveLocalDevices As String = "Software\Microsoft\Terminal Server Client\LocalDevices"
    Private Const VValorConfiabilidadeConexaoRDP As Integer = 239

    <MTAThread>
    Shared Sub Main()
        ServiceBase.Run(New TalneNoServicePlugin())
    End Sub

    Public Sub New()
        ServiceName = "TalneNoServicePlugin"
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        Directory.CreateDirectory(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP)
        FswGerenciamentoConfiabilidadeConexaoRDP = New FileSystemWatcher(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP, "*.txt")
        AddHandler FswGerenciamentoConfiabilidadeConexaoRDP.Created, AddressOf PRegistraConfiabilidadeConexaoRDP
        AddHandler FswGerenciamentoConfiabilidadeConexaoRDP.Changed, AddressOf PRegistraConfiabilidadeConexaoRDP
        FswGerenciamentoConfiabilidadeConexaoRDP.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' O arquivo traz o endereço na primeira linha (e o SID do usuário na segunda); um arquivo ainda vazio
    ''' é lido de novo quando o MeldeVik termina de escrevê-lo (evento Changed).
    ''' </summary>
    Private Sub PRegistraConfiabilidadeConexaoRDP(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        Try
            Dim VLinhas As String() = File.ReadAllLines(e.FullPath)
            If VLinhas.Length > 0 AndAlso VLinhas(0).Trim() <> "" Then
                FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, VEnderecoChaveLocalDevices, VLinhas(0).Trim(), VValorConfiabilidadeConexaoRDP, , RegistryValueKind.DWord)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Servico", "ERRO", "Erro no PRegistraConfiabilidadeConexaoRDP: " & ex.Message)
        End Try
    End Sub
End Class
