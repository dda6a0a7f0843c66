Imports System.IO
Module MdlFunctions
    'Função que fará o envio diretamente para impressora padrão ou de nome específico
    Public Sub PEnviaParaImpressoraArquivoPDF(ByVal VEnderecoArquivoPDF As String, Optional ByVal NomeImpressora As String = "")
        Try
            Dim VComandoImpressao As String 'Comando para enviar diretamente para impressora

            ' In VB a Nothing string equals "", so a null name also selects the default printer.
            If NomeImpressora = "" Then
                VComandoImpressao = "-print-to-default"
            Else
                ' The quotes keep printer names that contain spaces as one argument.
                VComandoImpressao = "-print-to " & Chr(34) & NomeImpressora & Chr(34)
            End If

            'Caso seja utilizada a impressora. Precisamos garantir que o documento esteja sem "carregar" por outra estrutura
            'Caso o programa esteja sendo carregado por outro processo, o processo de exclusão dispara erro
            'Com a verificação abaixo, esse tipo de erro não irá ocorrer

            Dim objFileInfo As New FileInfo(VEnderecoArquivoPDF)

            ' At most five tries one second apart, about five seconds. If the file is still locked
            ' after that, printing goes ahead anyway.
            Dim VAcaoVezesExecutadas = 0
            ' Loop para esperar que o arquivo não esteja mais em uso
            ' esperando por até 5 vezes
            While VAcaoVezesExecutadas < 5

                ' se não conseguir abrir
                ' então o arquivo ainda está em uso
                ' por outro processo
                If Not IsFileLocked(objFileInfo) = True Then
                    Exit While
                End If

                VAcaoVezesExecutadas += 1

                System.Threading.Thread.Sleep(1000) ' aguardar 1 segundo


            End While


            ' Reading Length throws for a missing file, which jumps to the Catch and nothing is
            ' printed. A zero-length file is logged as an error and not sent.
            If objFileInfo.Length > 0 Then
                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Arquivo PDF Carregado. Endereço: " & Chr(34) & Application.StartupPath & "\ts\SumatraPDF.exe" & Chr(34) & " " & Chr(34) & VEnderecoArquivoPDF & Chr(34) & " | IMPRESSORA PADRÃO: " & NomeImpressora)
            Else
                ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", " Falha no carregamento do arquivo. Endereço: " & Chr(34) & Application.StartupPath & "\ts\SumatraPDF.exe" & Chr(34) & " " & Chr(34) & VEnderecoArquivoPDF & Chr(34) & " | IMPRESSORA PADRÃO: " & NomeImpressora)
                Exit Sub
            End If


            'Caso seja definido o nome da impressora. Envia o nome ($ ComandoImpressao) + Nome Imp. Entre Chr(34)
            System.Diagnostics.Process.Start(Application.StartupPath & "\ts\SumatraPDF.exe", Chr(34) & VEnderecoArquivoPDF & Chr(34) & " " & VComandoImpressao)
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Arquivo PDF foi enviado com sucesso diretamente para a impressora padrão via SumatraPDF. Endereço: " & Chr(34) & Application.StartupPath & "\ts\SumatraPDF.exe" & Chr(34) & " " & Chr(34) & VEnderecoArquivoPDF & Chr(34) & " | IMPRESSORA PADRÃO: " & NomeImpressora)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Ocorreu um erro na tentativa de abertura do arquivo PDF através do Sumatra PDF. - ERRO:" & ex.Message, "")
        End Try
    End Sub
    'Função que carrega a impressora padrão
    Public Function FCarregaNomeImpressoraPadrao() As String
        ' A new PrinterSettings starts on the default printer, so its name is the default
        ' printer's name.
        Dim ObjImpressora As New System.Drawing.Printing.PrinterSettings
        Try
            Return ObjImpressora.PrinterName
        Catch ex As Exception
            Return ""
        Finally
            ObjImpressora = Nothing
        End Try
    End Function
    Public Sub PAbreArquivoPDFPeloProgramaSumatraPDF(ByVal VEnderecoArquivoPDF As String)
        Try


            Dim objFileInfo As New FileInfo(VEnderecoArquivoPDF)

            ' At most five tries half a second apart, then the viewer opens anyway.
            Dim VAcaoVezesExecutadas = 0
            ' Loop para esperar que o arquivo não esteja mais em uso
            ' esperando por até 5 vezes

            While VAcaoVezesExecutadas < 5

                ' se não conseguir abrir
                ' então o arquivo ainda está em uso
                ' por outro processo
                If Not IsFileLocked(objFileInfo) = True Then
                    Exit While
                End If

                VAcaoVezesExecutadas += 1

                System.Threading.Thread.Sleep(500) ' aguardar 1/2 segundo


            End While


            ' The PDF path is quoted so spaces in it do not split the arguments.
            System.Diagnostics.Process.Start(Application.StartupPath & "\ts\SumatraPDF.exe", Chr(34) & VEnderecoArquivoPDF & Chr(34))
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Arquivo PDF foi aberto com sucesso através do SumatraPDF. Endereço: " & Chr(34) & Application.StartupPath & "\ts\SumatraPDF.exe" & Chr(34) & " " & Chr(34) & VEnderecoArquivoPDF & Chr(34))
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Ocorreu um erro na tentativa de abertura do arquivo PDF através do Sumatra PDF. - ERRO:" & ex.Message, "")
        End Try
    End Sub
    Public Function FCarregaOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF() As String
        Return FCarregaConfiguracao("PDFPrintOption")
    End Function
    Public Function FCarregaConfiguracaoImpressoraPraEnvioDiretoImpressao() As String
        Return FCarregaConfiguracao("PDFDirectPrinterName")
    End Function
    Public Sub PSetaConfiguracaoOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF(ByVal Valor As String)
        PGravaConfiguracao("PDFPrintOption", Valor)
    End Sub
    Public Sub PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao(ByVal Valor As String)
        PGravaConfiguracao("PDFDirectPrinterName", Valor)
    End Sub
    Public Sub PAbreArquivoPDFPeloProgramaPadraoInstalado(ByVal VEnderecoArquivoPDF As String)
        Try


            Dim objFileInfo As New FileInfo(VEnderecoArquivoPDF)

            Dim VAcaoVezesExecutadas = 0
            ' Loop para esperar que o arquivo não esteja mais em uso
            ' esperando por até 5 vezes

            While VAcaoVezesExecutadas < 5

                ' se não conseguir abrir
                ' então o arquivo ainda está em uso
                ' por outro processo
                If Not IsFileLocked(objFileInfo) = True Then
                    Exit While
                End If

                VAcaoVezesExecutadas += 1

                System.Threading.Thread.Sleep(500) ' aguardar 1/2 segundo


            End While



            ' Starting a bare file path opens it with the program associated with its extension.
            System.Diagnostics.Process.Start(VEnderecoArquivoPDF)
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Arquivo PDF foi aberto com sucesso através do programa padrão do PDF.", "")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Ocorreu um erro na tentativa de abertura do arquivo PDF através do programa padrão. Endereço: " & VEnderecoArquivoPDF & " - ERRO:" & ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each failed attempt writes an INFO log line, so one wait can log up to five lines.
    ''' </summary>
    Function IsFileLocked(ByVal file As FileInfo) As Boolean
        Dim stream As FileStream = Nothing

        Try
            ' FileShare.None fails while any other process holds the file open.
            ' FileNotFoundException is an IOException, so a missing file also counts as locked,
            ' while an access error is not caught here and reaches the caller's Catch.
            stream = file.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        Catch ex As IOException
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", String.Format("O Arquivo ainda não carregou. Mensagem:{0} Arquivo:{1}", ex.Message, file.FullName), "")
            ' Erro caso não consiga abrir
            ' Arquivo em uso
            Return True
        Finally
            ' Closes the test handle so the check does not hold the lock itself.
            If stream IsNot Nothing Then stream.Close()
        End Try

        Return False
    End Function
    Public Sub PAbreImpressaoNoPDF(ByVal EnderecoCompletoArquivoImpressao As String)
        ' The default viewer is used whenever .pdf has an associated program; the bundled viewer
        ' is only the fallback.
        If ClasseControleVisualizacaoPDF.FCarregaProgramaAplicacaoVinculadaAExtensao("pdf") = True Then
            PAbreArquivoPDFPeloProgramaPadraoInstalado(EnderecoCompletoArquivoImpressao)
        Else
            PAbreArquivoPDFPeloProgramaSumatraPDF(EnderecoCompletoArquivoImpressao)
        End If
    End Sub
    Private Sub PGravaConfiguracao(ByVal NomeConfiguracao As String, ByVal Configuracao As String)
        Dim VEnderecoArquivoConfig = System.IO.Path.Combine(Application.StartupPath, "MeldeVik.config")
        Dim VArquivoConfiguracao As New System.Xml.XmlDocument

        Try

            ' Nothing is written when the config file does not exist. An error is logged, and the
            ' setting is not saved.
            If System.IO.File.Exists(VEnderecoArquivoConfig) Then
                'Carrega o arquivo de configuração
                VArquivoConfiguracao.Load(VEnderecoArquivoConfig)

                'Verifica se a tag inicial config existe dentro do arquivo de configuração. Se não existir cria.
                If VArquivoConfiguracao.GetElementsByTagName("config").Count = 0 Then
                    ' This only works when the document has no root element yet. A document with a
                    ' different root cannot take a second one.
                    VArquivoConfiguracao.AppendChild(VArquivoConfiguracao.CreateElement("config"))
                End If

                ' Only a config element at the document root is found here.
                Dim VTagInicialConfig As System.Xml.XmlElement = VArquivoConfiguracao("config")
                'Verifica se no arquivo de configuração já existe a configuração informada. 
                'Se sim atualiza seu valor. Do contrário cria o nó XML e após isso seta o valor.
                If VTagInicialConfig.Item(NomeConfiguracao) Is Nothing Then
                    VTagInicialConfig.AppendChild(VArquivoConfiguracao.CreateElement(NomeConfiguracao))
                End If

                ' If the name appears more than once, only the first child with that name is
                ' updated.
                VTagInicialConfig.Item(NomeConfiguracao).InnerText = Configuracao
                VArquivoConfiguracao.Save(VEnderecoArquivoConfig)
                VTagInicialConfig = Nothing
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha ao gravar a configuração " & NomeConfiguracao & ". - ERRO: " & ex.Message, "")
        End Try
    End Sub
    Public Function FCarregaConfiguracao(ByVal NomeConfiguracao As String) As String
        Dim VEnderecoArquivoConfig = System.IO.Path.Combine(Application.StartupPath, "MeldeVik.config")
        Dim VArquivoConfiguracao As New System.Xml.XmlDocument
        Try
            If System.IO.File.Exists(VEnderecoArquivoConfig) Then
                'Carrega o arquivo de configuração
                VArquivoConfiguracao.Load(VEnderecoArquivoConfig)
                If VArquivoConfiguracao.GetElementsByTagName(NomeConfiguracao).Count > 0 Then
                    ' Takes the first element with this name at any depth, so it matches what the
                    ' writer stored only when the setting sits directly under config.
                    Return CType(VArquivoConfiguracao.GetElementsByTagName(NomeConfiguracao)(0), System.Xml.XmlElement).InnerText
                End If
            End If
        Catch ex As Exception
        End Try
        ' A missing file, a missing setting and a parse error all return "", and callers cannot
        ' tell them apart.
        Return ""
    End Function
    Public Sub PCarregaConfiguracoesDeLingua()
        ' Uses the first two letters of the culture name, e.g. "pt-BR" gives "PT". The invariant
        ' culture has an empty name and falls through to EN.
        If Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper(), 1, 2) = "PT" Then
            VLinguaSistemaOperacional = "PT"
        ElseIf Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper(), 1, 2) = "EN" Then
            VLinguaSistemaOperacional = "EN"
        ElseIf Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper(), 1, 2) = "ES" Then
            VLinguaSistemaOperacional = "ES"
        Else
            VLinguaSistemaOperacional = "EN"
        End If
    End Sub

End Module
