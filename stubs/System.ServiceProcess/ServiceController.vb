' Stand-in for the Windows service control manager (System.ServiceProcess.ServiceController), which
' Mono does not implement; built as System.ServiceProcess.Substituto.dll, referenced by JallaVia and
' AlsaVio in place of the framework assembly. Only the members the suite calls. The installed services and their state
' are kept in a plain text file, one service a line, "Name=Running" or "Name=Stopped":
' $SERVICOS_ARQUIVO if set, else servicos.txt in the running program's folder (no file: no services).
' Stop and Start write the new state to the file and record the call in $STANDIN_LOG.
Imports System.IO

Public Enum ServiceControllerStatus
    Stopped = 1
    Running = 4
End Enum

Public Class ServiceController
    Implements IDisposable

    Private VStatus As ServiceControllerStatus?

    Public ReadOnly Property ServiceName As String

    Private Sub New(VNome As String)
        ServiceName = VNome
    End Sub

    Private Shared ReadOnly Property ArquivoServicos As String
        Get
            Dim VArquivo As String = Environment.GetEnvironmentVariable("SERVICOS_ARQUIVO")
            If String.IsNullOrEmpty(VArquivo) Then VArquivo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "servicos.txt")
            Return VArquivo
        End Get
    End Property

    Private Shared Function FCarregaServicos() As Dictionary(Of String, ServiceControllerStatus)
        Dim VServicos As New Dictionary(Of String, ServiceControllerStatus)
        If Not File.Exists(ArquivoServicos) Then Return VServicos
        For Each VLinha In File.ReadAllLines(ArquivoServicos)
            Dim VPartes = VLinha.Split("="c)
            If VPartes.Length = 2 AndAlso VPartes(0).Trim() <> "" Then
                VServicos(VPartes(0).Trim()) = [Enum].Parse(GetType(ServiceControllerStatus), VPartes(1).Trim(), True)
            End If
        Next
        Return VServicos
    End Function

    Public Shared Function GetServices() As ServiceController()
        Return FCarregaServicos().Keys.Select(Function(n) New ServiceController(n)).ToArray()
    End Function

    ''' <summary>Read once, like the real one: Refresh makes the next read ask again.</summary>
    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            If VStatus Is Nothing Then
                Dim VServicos = FCarregaServicos()
                If Not VServicos.ContainsKey(ServiceName) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
                VStatus = VServicos(ServiceName)
            End If
            Return VStatus.Value
        End Get
    End Property

    Public Sub Refresh()
        VStatus = Nothing
    End Sub

    Public Sub [Stop]()
        PGravaStatus(ServiceControllerStatus.Stopped)
    End Sub

    Public Sub Start()
        PGravaStatus(ServiceControllerStatus.Running)
    End Sub

    Private Sub PGravaStatus(VNovoStatus As ServiceControllerStatus)
        Dim VServicos = FCarregaServicos()
        If Not VServicos.ContainsKey(ServiceName) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
        If VServicos(ServiceName) = VNovoStatus Then Throw New InvalidOperationException("Cannot " & If(VNovoStatus = ServiceControllerStatus.Stopped, "stop", "start") & " " & ServiceName & " service on computer '.'.")
        VServicos(ServiceName) = VNovoStatus
        File.WriteAllLines(ArquivoServicos, VServicos.Select(Function(s) s.Key & "=" & s.Value.ToString()))
        Dim VLog As String = Environment.GetEnvironmentVariable("STANDIN_LOG")
        If Not String.IsNullOrEmpty(VLog) Then File.AppendAllText(VLog, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " ServiceController " & ServiceName & " " & VNovoStatus.ToString() & Environment.NewLine)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
