' Buffers log lines in a locked queue and appends them from a background thread to a per-server,
' per-day file under Documents. Callers enqueue with EnviarLogAsync, IniciarEnvioLog starts the
' writer, and PararLog sets the flag that ends its loop. Construction writes a header and starts a
' thread that prunes old and oversized logs.
Imports System.IO
Imports System.Threading
Friend Class LogInformacoes

    ''' <summary>
    ''' Dots are stripped because the value becomes a folder name in ArquivoLog.
    ''' </summary>
    Private _nomeEmpresa As String = RegistroWindows.RetornarNomeEmpresa.Replace(".", "")
    Private _mensagens As New Queue(Of String)
    Private _ipServidor As String
    Private _cancelar As Boolean

    Friend Sub New(ipServidor As String)
        _ipServidor = ipServidor
        GerarNovoCabecalho()
        LimparLogsAntigosAsync()
    End Sub

    ''' <summary>
    ''' Caminho e nome do arquivo de log
    ''' </summary>
    Public ReadOnly Property ArquivoLog As String
        Get
            ' Rebuilt on each read, so writes after midnight or after MudarEnderecoServidor go to
            ' a new "{ip}_yyyy-MM-dd.log" file.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), _nomeEmpresa, "InternetCheck\Log", String.Format("{1}_{0:yyyy-MM-dd}.log", DateTime.Now, _ipServidor))
        End Get
    End Property

    Friend Sub EnviarLogAsync(ByVal mensagem As String)
        ' The writer thread dequeues while callers enqueue, so both take the queue's lock.
        SyncLock _mensagens
            _mensagens.Enqueue(mensagem)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Until this runs, messages only accumulate in the queue.
    ''' </summary>
    Friend Sub IniciarEnvioLog()
        Dim t As New Thread(AddressOf EnviarLog)
        t.Start()

    End Sub

    Friend Sub PararLog()
        ' The writer checks this only at the top of each pass, so it stops after the current write
        ' and sleep.
        _cancelar = True
    End Sub
    Friend Sub MudarEnderecoServidor(ipservidor As String)
        _ipServidor = ipservidor
    End Sub

    Friend Function CarregarLog() As String
        If Not File.Exists(ArquivoLog) Then
            Return String.Empty
        Else
            Return File.ReadAllText(ArquivoLog)
        End If
    End Function

    Friend Sub GerarNovoCabecalho()
        ' StreamWriter fails if the directory is missing, so it is created first.
        If Not Directory.Exists(Path.GetDirectoryName(ArquivoLog)) Then Directory.CreateDirectory(Path.GetDirectoryName(ArquivoLog))
        Using arquivo As StreamWriter = New StreamWriter(ArquivoLog, True)
            arquivo.WriteLine("************************************************************")
            arquivo.WriteLine(String.Format("{0} - Server: {1}", DateTime.Now.ToString("dd/MM/yyyy"), _ipServidor))
            arquivo.WriteLine("************************************************************")
        End Using
    End Sub

    Private Sub EnviarLog(ByVal mensagem As String)

        ' Messages taken from the queue stay here until a pass writes them.
        Dim mensagens As New List(Of String)
        While Not _cancelar
            Try

                mensagens.AddRange(RetornarMensagens())
                ' If this throws, Clear is skipped, so the batch is retried next pass with newly
                ' dequeued messages.
                Using arquivo As StreamWriter = New StreamWriter(ArquivoLog, True)
                    mensagens.ForEach(Sub(x) arquivo.WriteLine(x))
                End Using
                mensagens.Clear()

                Thread.Sleep(1000)
            Catch ex As Exception
                Thread.Sleep(1000)
            End Try
        End While

    End Sub

    Private Function RetornarMensagens() As List(Of String)
        Dim mensagens As New List(Of String)

        SyncLock _mensagens
            ' 0 To 20 is 21 iterations: with 50 queued, passes take 21, 21 and 8.
            For i As Integer = 0 To 20
                If _mensagens.Count > 0 Then
                    mensagens.Add(_mensagens.Dequeue)
                End If
            Next
        End SyncLock

        Return mensagens
    End Function

    Private Sub LimparLogsAntigosAsync()
        Dim t As New Thread(AddressOf LimparLogsAntigos)
        t.Start()
    End Sub

    Private Sub LimparLogsAntigos()
        If Directory.Exists(Path.GetDirectoryName(ArquivoLog)) Then
            Dim di As New DirectoryInfo(Path.GetDirectoryName(ArquivoLog))
            For Each pathfile In Directory.GetFiles(Path.GetDirectoryName(ArquivoLog))
                Dim fi As New System.IO.FileInfo(pathfile)
                Try
                    ' DateDiff by day counts calendar-day boundaries; a file that fails to delete
                    ' is skipped.
                    If DateDiff(DateInterval.Day, fi.LastWriteTime, DateTime.Now) > 30 Then
                        fi.Delete()
                    End If
                Catch ex As Exception
                End Try
            Next

            Try


                Dim fiArr As System.IO.FileInfo() = di.GetFiles()
                Dim tamanho As Long = fiArr.Sum(Function(item) item.Length)
                ' Deletes the oldest file by last write time and re-lists until under 200,000,000
                ' bytes; any failure ends pruning.
                Do While tamanho >= 200000000
                    fiArr.Select(Function(x) x).OrderBy(Function(item) item.LastWriteTime).First.Delete()
                    fiArr = di.GetFiles()
                    tamanho = fiArr.Sum(Function(item) item.Length)
                Loop
            Catch ex As Exception

            End Try
        End If
    End Sub

End Class
