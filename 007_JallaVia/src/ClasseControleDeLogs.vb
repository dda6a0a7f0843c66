Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Public Class ClasseControleDeLogs

    ''' <summary>
    ''' Defaults to True, so a new instance writes logs until a caller sets ArmazenaLogInformacoes
    ''' to False; while it is False, FArmazenaLog returns False and writes nothing.
    ''' </summary>
    Private _ArmazenaLogInformacoes As Boolean = True

    Public Property ArmazenaLogInformacoes As Boolean
        Get
            Return _ArmazenaLogInformacoes
        End Get
        Set(value As Boolean)
            _ArmazenaLogInformacoes = value
        End Set
    End Property

    '' PZeraArquivoDeLogPadrao
    Public Sub PZeraArquivoDeLogPadrao()
        Try
            Dim VEnderecoDoArquivoDeLog As String
            ' BaseDirectory normally ends with a path separator, so plain concatenation gives the
            ' same Log\LogMeldeVik.txt file that FArmazenaLog writes to by default.
            VEnderecoDoArquivoDeLog = System.AppDomain.CurrentDomain.BaseDirectory + "Log\" + "LogMeldeVik.txt"

            ' RenameFile takes only a new name, so the old log stays in the Log folder. The
            ' timestamp goes down to the minute, so a second call in the same minute hits an
            ' existing name and throws. The Catch swallows that error, and the purge below is then
            ' skipped.
            If System.IO.File.Exists(VEnderecoDoArquivoDeLog) Then
                '' Renomeia o arquivo de log
                My.Computer.FileSystem.RenameFile(VEnderecoDoArquivoDeLog, "LogMeldeVik-Old-" + Format(Now, "dd-MM-yyyy-HH-mm") + ".txt")
            End If

            '' Dispara a rotina para expurgar os arquivos do TalneNo com mais de 3 dias
            PLimpaArquivosDeLogsAntigosDoTalneNo()
        Catch ex As Exception

        End Try
    End Sub

    '' Apaga arquivos de log com mais de 3 dias do diretório padrao do TalneNo
    Public Sub PLimpaArquivosDeLogsAntigosDoTalneNo()
        Try
            Dim entries As IEnumerable(Of String)
            Dim VDiretorioDeLogs As String
            VDiretorioDeLogs = System.AppDomain.CurrentDomain.BaseDirectory
            ' An empty base directory means there is no folder to scan, so the purge is dropped
            ' instead of searching a relative "Log\" path.
            If VDiretorioDeLogs = "" Then
                Exit Sub
            End If

            VDiretorioDeLogs = VDiretorioDeLogs + "Log\"

            ' This matches every top-level .txt file in Log: renamed "-Old-" files, special logs
            ' such as "[Perfil Usuários].txt" and the current log itself. If the folder does not
            ' exist, GetFiles throws and the Catch ends the purge silently.
            entries = My.Computer.FileSystem.GetFiles _
                (VDiretorioDeLogs,
                            FileIO.SearchOption.SearchTopLevelOnly,
                           "*.txt")

            For Each VEnderecoArquivo As String In entries
                Dim VDataUltimaModificacao As Date
                VDataUltimaModificacao = System.IO.File.GetLastWriteTime(VEnderecoArquivo)
                ' The cutoff is taken again for each file. If now is the 10th at 12:00, the cutoff
                ' is the 7th at 12:00, so a file last written on the 7th at 11:59 is deleted and
                ' one written at 12:01 is kept. An exception on any file ends the loop, and the
                ' remaining files stay.
                Dim VData3DiasAtras As Date = DateAdd(DateInterval.Day, -3, Now)
                If VDataUltimaModificacao < VData3DiasAtras Then
                    '' Apaga o arquivo
                    My.Computer.FileSystem.DeleteFile(VEnderecoArquivo,
                                                      UIOption.OnlyErrorDialogs,
                                                      RecycleOption.DeletePermanently)
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds BaseDirectory.Trim + "Log\" + name + ".txt", then creates the folder, creates the
    ''' file and appends the line, in that order. If the file cannot be created, no branch returns,
    ''' so the function ends with its default value False.
    ''' </summary>
    Public Function FArmazenaLog(ByVal Log As String, Optional ByVal VNomeArquivoDeLogEspecial As String = "") As Boolean
        Dim VDiretorioLog As String = "Log"
        Dim VNomeArquivo As String
        ' An empty special name falls back to the default LogMeldeVik file, so
        ' PArmazenaLogTabulado can pass "" through unchanged.
        If VNomeArquivoDeLogEspecial <> "" Then
            VNomeArquivo = VNomeArquivoDeLogEspecial
        Else
            VNomeArquivo = "LogMeldeVik"
        End If

        '' Caso o controle de logs esteja desativado, não armazena nenhuma informação e retorna False
        If Not Me.ArmazenaLogInformacoes Then
            Return False
        End If

        If FCriaDiretorioFisico(System.AppDomain.CurrentDomain.BaseDirectory.Trim + VDiretorioLog) Then
            If FCriaArquivoTexto(System.AppDomain.CurrentDomain.BaseDirectory.Trim + VDiretorioLog + "\" + VNomeArquivo + ".txt") Then
                If FArmazenaInformacaoNoArquivoTexto(Log, System.AppDomain.CurrentDomain.BaseDirectory.Trim + VDiretorioLog + "\" + VNomeArquivo + ".txt") Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

    End Function

    Public Function FCriaDiretorioFisico(ByVal EnderecoDiretorio As String) As Boolean

        ' An empty path counts as success without creating anything.
        If EnderecoDiretorio = "" Then
            Return True
        End If

        If Not System.IO.Directory.Exists(EnderecoDiretorio) Then
            Try
                System.IO.Directory.CreateDirectory(EnderecoDiretorio)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object holding a Boolean. Each call
    ''' opens the file in append mode and closes it again, which adds exactly one line.
    ''' </summary>
    Public Function FArmazenaInformacaoNoArquivoTexto(ByVal VInformacao As String, ByVal VEnderecoArquivo As String)
        Try
            Dim VStreamWriter As StreamWriter

            VStreamWriter = My.Computer.FileSystem.OpenTextFileWriter(VEnderecoArquivo, True)
            VStreamWriter.WriteLine(VInformacao)
            VStreamWriter.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Function FCriaArquivoTexto(ByVal VEnderecoArquivo As String)
        Try
            If Not System.IO.File.Exists(VEnderecoArquivo) Then
                ' File.Create returns an open FileStream. Disposing it at once releases the file
                ' so the append writer can open it next.
                System.IO.File.Create(VEnderecoArquivo).Dispose()
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Sub PColocaCabecalhoLog()

        Dim VCabecalho As String

        ' The header columns are 23, 20 and 10 characters wide. For example, "Data/Hora" has 9
        ' characters and gets 14 spaces, which matches the spacing PArmazenaLogTabulado uses for
        ' its rows.
        VCabecalho = "Data/Hora" & Space(23 - Len("Data/Hora"))
        VCabecalho &= "Tipo" & Space(20 - Len("Tipo"))
        VCabecalho &= "Status" & Space(10 - Len("Status"))
        VCabecalho &= "Mensagem"

        FArmazenaLog("++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++")
        FArmazenaLog(VCabecalho)
        FArmazenaLog("++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++")

    End Sub

    Public Sub PArmazenaLogTabulado(ByVal Tipo As String, ByVal Status As String, ByVal Mensagem As String, Optional ByVal VNomeArquivoDeLogEspecial As String = "")

        Dim StrLog As String

        Try
            '' Colocando limintador em 19, pois é o tamanho do controle "Tipo"
            Tipo = Mid(Tipo, 1, 19)
            '' Coloca a data do Log e ajusta o espaçamento
            StrLog = Format(Now(), "dd/MM/yyyy HH:mm:ss") & Space(25 - Len("[" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "]"))
            '' Coloca o Tipo do log
            StrLog &= Tipo & Space(20 - Len(Tipo))
            '' Coloca o Status
            StrLog &= Status & Space(Math.Max(0, 10 - Len(Status)))
            '' Coloca a mensagem do Log
            StrLog &= Mensagem
            '' Armazena no arquivo de Log
            FArmazenaLog(StrLog, VNomeArquivoDeLogEspecial)
        Catch ex As Exception
            ' A formatting failure is logged as an error line in the same target file instead of
            ' the original entry.
            FArmazenaLog("Erro a armazernar o log | Erro: " + ex.Message, VNomeArquivoDeLogEspecial)
        End Try

    End Sub

    Public Sub PArmazenaLogPerfilUsuarios(ByVal Status As String, ByVal Mensagem As String)

        ' This name makes FArmazenaLog write to the file Log\[Perfil Usuários].txt.
        Dim VLog As String = "[Perfil Usuários]"
        Dim VMensagem As String

        ' With an empty Status, the message is written as it is, with no timestamp. Otherwise the
        ' line has date and Status columns but no Tipo column.
        If Status = "" Then
            VMensagem = Mensagem
        Else
            '' Coloca a data do Log e ajusta o espaçamento
            VMensagem = Format(Now(), "dd/MM/yyyy HH:mm:ss") & Space(25 - Len("[" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "]"))

            '' Coloca o Status
            VMensagem &= Status & Space(Math.Max(0, 10 - Len(Status)))

            '' Coloca a mensagem do Log
            VMensagem &= Mensagem
        End If

        FArmazenaLog(VMensagem, VLog)

    End Sub

End Class
