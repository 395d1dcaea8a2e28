' Runs one complete pass over every kind of pending electronic-document work and pushes each
' pending record to the tax web services. The kinds are, in this order: NF-e sending, fetching
' send results, cancellations, number voiding, correction letters, recipient-manifestation
' queries, events and downloads, then CT-e delivery proofs and disagreements. It ends by importing
' XML files into the system. Each stage asks a business-layer object for its pending records,
' loops over them and hands each to a stage-specific web-service routine of this form. The tray
' icon is switched to a busy image around each record. Any failure outside the import stage is
' rethrown and ends the whole pass, so every later stage waits for the next call.
Imports System.IO
Imports SollaVia.BLL
Imports SollaVia.Modelos
Partial Public Class MonitorNfe
    Inherits Form

    ''' <summary>
    ''' pdiretorio is passed unchanged to every web-service routine and is not used in any other
    ''' way. Stages run strictly in sequence, so results are fetched only after this same pass has
    ''' sent any pending NF-e.
    ''' </summary>
    Private Sub ReprocessandoNFe(ByVal pdiretorio As ConfigDiretorioInfo)
        Try
            ' Each stage first posts a notification that the stage is starting, even when it then
            ' finds no records.
            NotificacaoSistema(1000, "Reenviando NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim NFe As List(Of NFeInfo)
            Dim NFeBLL As New RalvatraBLL
            ' The list drives the loop below. An empty list skips the stage. A Nothing result
            ' makes the Count access throw, which the outer Catch rethrows.
            NFe = NFeBLL.BuscaEnvioNFe

            ' Index-based loop over the records. With zero records, 0 To -1 runs no iterations.
            For i = 0 To NFe.Count - 1
                Try
                    ' The icon file is resolved against the process's current working directory,
                    ' not the executable's folder. Changing the working directory elsewhere breaks
                    ' this load, and the load failure aborts the pass like any other exception.
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    ' Replace strips every "NFe" occurrence from the key for display only, so
                    ' "NFe123" shows as "123". The value passed to the web service below keeps its
                    ' prefix.
                    NotificacaoSistema(1000, "Enviando NF-e da Chave" & " [" & NFe(i).chave_nfe.Replace("NFe", String.Empty) & "]" & " o Nro de Nota Fiscal" & " [" & NFe(i).nota_fiscal.ToString & "]" & " - Série" & " [" & NFe(i).nf_serie.ToString & "]" & " para a Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ' GetFileNameWithoutExtension keeps only the bare file name, so
                    ' "C:\xml\123-nfe.xml" becomes "123-nfe". The schema directory is computed per
                    ' record from its environment type and version, because records in one batch
                    ' may differ in both.
                    ValidacaoEnvioXMLWebService(Path.GetFileNameWithoutExtension(NFe(i).arquivo),
                                                pdiretorio,
                                                NFe(i).nota_fiscal,
                                                NFe(i).nf_serie,
                                                RetornaDiretorioSchemas(NFe(i).tipo_ambiente, NFe(i).versao),
                                                NFe(i).versao,
                                                NFe(i).diretorioserienota,
                                                NFe(i).chave_nfe,
                                                NFe(i).tipo_ambiente,
                                                NFe(i).uf,
                                                NFe(i).contingencia,
                                                NFe(i).id_xml_receita, String.Empty, NFe(i).modelo)

                    ' The idle icon is restored only after a successful call. On an exception this
                    ' line is skipped and the busy icon stays shown.
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A sending failure is not recorded anywhere before it is rethrown. It leaves
                    ' this loop, and the outer Catch then ends the whole method.
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            ' Rethrowing here means none of the later stages, including import, run in this pass.
            Throw New Exception(ex.Message)
        End Try

        '1 - Realiza a busca do xml de resposta do envio
        Try
            NotificacaoSistema(1000, "Buscando retorno de NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim RetornoNFe As List(Of NFeInfo)
            Dim RetornoNFeBLL As New RalvatraBLL
            ' Records whose send result is still to be fetched come from a separate query. These
            ' can include ones sent moments earlier in the first stage.
            RetornoNFe = RetornoNFeBLL.BuscaRetornoNFe

            For i = 0 To RetornoNFe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Buscando retorno da NF-e da Chave" & " [" & RetornoNFe(i).chave_nfe.Replace("NFe", String.Empty) & "]" & " o Nro de Nota Fiscal" & " [" & RetornoNFe(i).nota_fiscal.ToString & "]" & " - Série" & " [" & RetornoNFe(i).nf_serie.ToString & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ' Unlike sending, this call receives the send receipt (recibo_envio) so the
                    ' result can be looked up. It takes no schema directory.
                    RetornoXMLWebService(Path.GetFileNameWithoutExtension(RetornoNFe(i).arquivo),
                                         pdiretorio,
                                         RetornoNFe(i).nota_fiscal,
                                         RetornoNFe(i).nf_serie,
                                         RetornoNFe(i).diretorioserienota,
                                         RetornoNFe(i).chave_nfe,
                                         RetornoNFe(i).versao,
                                         RetornoNFe(i).tipo_ambiente,
                                         RetornoNFe(i).uf,
                                         RetornoNFe(i).contingencia,
                                         RetornoNFe(i).recibo_envio,
                                         RetornoNFe(i).id_xml_receita, RetornoNFe(i).modelo)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed result fetch is rethrown without any suspension call, so the record
                    ' is not passed to Suspende.
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        '2 - Realiza o envio do cancelamento para o SEFAZ
        Try
            NotificacaoSistema(1000, "Buscando cancelamento de NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim Cancelamento As List(Of NFeInfo)
            Dim CancelamentoBLL As New RalvatraBLL
            ' Cancellation records reuse NFeInfo and go through the same receipt-bearing argument
            ' list as result fetching.
            Cancelamento = CancelamentoBLL.BuscaCancelamentoNFe

            For i = 0 To Cancelamento.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando cancelamento da NF-e da Chave" & " [" & Cancelamento(i).chave_nfe.Replace("NFe", String.Empty) & "]" & " o Nro de Nota Fiscal" & " [" & Cancelamento(i).nota_fiscal.ToString & "]" & " - Série" & " [" & Cancelamento(i).nf_serie.ToString & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ' The argument order matches RetornoXMLWebService: series directory, key,
                    ' version, environment, state, contingency, receipt, record id, model.
                    CancelamentoXMLWebService(Path.GetFileNameWithoutExtension(Cancelamento(i).arquivo),
                                              pdiretorio,
                                              Cancelamento(i).nota_fiscal,
                                              Cancelamento(i).nf_serie,
                                              Cancelamento(i).diretorioserienota,
                                              Cancelamento(i).chave_nfe,
                                              Cancelamento(i).versao,
                                              Cancelamento(i).tipo_ambiente,
                                              Cancelamento(i).uf,
                                              Cancelamento(i).contingencia,
                                              Cancelamento(i).recibo_envio,
                                              Cancelamento(i).id_xml_receita, Cancelamento(i).modelo)


                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' Before rethrowing, the failing record's id is passed to Suspende with the
                    ' xml_receita table tag. If Suspende itself throws, that exception replaces
                    ' the original one.
                    CancelamentoBLL.Suspende(enuTabelaSuspensao.xml_receita, Cancelamento(i).id_xml_receita)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        '3 - Realiza o envio da inutilização para o SEFAZ
        Try
            NotificacaoSistema(1000, "Buscando inutilização de números de NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim Inutilizacao As List(Of NFeInutilizacao)
            Dim InutilizacaoBLL As New RalvatraBLL
            ' Voiding works on number ranges, not on single notes, so its records are
            ' NFeInutilizacao and carry no access key.
            Inutilizacao = InutilizacaoBLL.BuscaInutilizacaoNFe

            For i = 0 To Inutilizacao.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    ' The message shows the range as "initial até final", for example notainicial
                    ' 10 and notafinal 15 give "[10 até 15]".
                    NotificacaoSistema(1000, "Enviando inutilização da NF-e da Nota Fiscal" & " [" & Inutilizacao(i).notainicial.ToString & " até " & Inutilizacao(i).notafinal.ToString & "]" & " - Série" & " [" & Inutilizacao(i).serie.ToString & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)

                    ' The version argument is the literal "4.00" rather than a per-record value,
                    ' and the model is converted to text with CStr because this routine takes it
                    ' as a string.
                    InutilizacaoXMLWebService(Path.GetFileNameWithoutExtension(Inutilizacao(i).arquivo),
                                              pdiretorio,
                                              Inutilizacao(i).diretorioinutilizacao,
                                              Inutilizacao(i).notainicial,
                                              Inutilizacao(i).notafinal,
                                              Inutilizacao(i).serie,
                                              "4.00",
                                              Inutilizacao(i).tipo_ambiente,
                                              Inutilizacao(i).uf,
                                              Inutilizacao(i).contingencia,
                                              Inutilizacao(i).recibo_envio,
                                              Inutilizacao(i).id_xml_receita,
                                              CStr(Inutilizacao(i).modelo))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed voiding is passed to Suspende under the same xml_receita tag that
                    ' cancellations use, and then ends the pass.
                    InutilizacaoBLL.Suspende(enuTabelaSuspensao.xml_receita, Inutilizacao(i).id_xml_receita)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        '4 - Realiza o envio das cartas de correções para o SEFAZ
        Try
            NotificacaoSistema(1000, "Buscando as cartas de correção de NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim CartaCorrecao As List(Of NFeInfo)
            Dim CartaCorrecaoBLL As New RalvatraBLL
            ' Correction letters reuse NFeInfo and the same receipt-bearing parameter order as
            ' cancellations.
            CartaCorrecao = CartaCorrecaoBLL.BuscaCartaCorrecao

            For i = 0 To CartaCorrecao.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando carta de correção da NF-e da Chave" & " [" & CartaCorrecao(i).chave_nfe.Replace("NFe", String.Empty) & "]" & " o Nro de Nota Fiscal" & " [" & CartaCorrecao(i).nota_fiscal.ToString & "]" & " - Série" & " [" & CartaCorrecao(i).nf_serie.ToString & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)

                    CartaCorrecaoXMLWebService(Path.GetFileNameWithoutExtension(CartaCorrecao(i).arquivo),
                                               pdiretorio,
                                               CartaCorrecao(i).nota_fiscal,
                                               CartaCorrecao(i).nf_serie,
                                               CartaCorrecao(i).diretorioserienota,
                                               CartaCorrecao(i).chave_nfe,
                                               CartaCorrecao(i).versao,
                                               CartaCorrecao(i).tipo_ambiente,
                                               CartaCorrecao(i).uf,
                                               CartaCorrecao(i).contingencia,
                                               CartaCorrecao(i).recibo_envio,
                                               CartaCorrecao(i).id_xml_receita, CartaCorrecao(i).modelo)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' The failing correction letter's id goes to Suspende with the xml_receita tag
                    ' before the exception ends the pass.
                    CartaCorrecaoBLL.Suspende(enuTabelaSuspensao.xml_receita, CartaCorrecao(i).id_xml_receita)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'Consulta das manifestações dos destinatários [Sem chave de acesso]
        Try
            NotificacaoSistema(1000, "Buscando as Manifestações de Destinatários [Sem chave de acesso] das NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim ConsultaNFDest As List(Of NFeConsultaDest)
            Dim ConsultaNFDestBLL As New RalvatraBLL
            ' The schema directory for all three manifestation stages is chosen once per stage
            ' from the manifestation kind, not per record. The business layer receives it as part
            ' of the pending-record lookup.
            ConsultaNFDest = ConsultaNFDestBLL.BuscaConsultaNFeManifestacaoDestinatario(RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.ConsultaNFDest))

            For i = 0 To ConsultaNFDest.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando a Consulta da Manifestação do Destinatário" & " [" & ConsultaNFDest(i).arquivo & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)

                    ' All three manifestation stages share this routine, which is selected by its
                    ' first argument. The query stage always passes False as the final flag, while
                    ' the event and download stages pass each record's jamanifestada value.
                    ManifestacaoDestinatarioXMLWebService(enuTipoManifestacaoDestinatario.ConsultaNFDest,
                                                          Path.GetFileNameWithoutExtension(ConsultaNFDest(i).arquivo),
                                                          pdiretorio,
                                                          ConsultaNFDest(i).diretoriomanifestacao,
                                                          ConsultaNFDest(i).tipoambiente,
                                                          ConsultaNFDest(i).contingencia,
                                                          ConsultaNFDest(i).id_nfeconsultadest, ConsultaNFDest(i).modelo, False)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed query is passed to Suspende under the nfe_consulta_dest tag, using
                    ' the query id.
                    ConsultaNFDestBLL.Suspende(enuTabelaSuspensao.nfe_consulta_dest, ConsultaNFDest(i).id_nfeconsultadest)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'Consulta dos eventos das manifestações dos destinatários
        Try
            NotificacaoSistema(1000, "Buscando Evento das Manifestações de Destinatários das NF-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim EventoManifestaDestinat As List(Of RecepcaoEvento)
            Dim EventoManifestaDestinatBLL As New RalvatraBLL
            ' Event records are RecepcaoEvento items keyed by id_nferecepcaoevento.
            EventoManifestaDestinat = EventoManifestaDestinatBLL.BuscaRecepcaoEventoNFeManifestacaoDestinatario(RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.EventoManifestaDestinat))

            For i = 0 To EventoManifestaDestinat.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando o Evento da Manifestação do Destinatário" & " [" & EventoManifestaDestinat(i).arquivo & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ManifestacaoDestinatarioXMLWebService(enuTipoManifestacaoDestinatario.EventoManifestaDestinat,
                                                          Path.GetFileNameWithoutExtension(EventoManifestaDestinat(i).arquivo),
                                                          pdiretorio,
                                                          EventoManifestaDestinat(i).diretoriomanifestacao,
                                                          EventoManifestaDestinat(i).tipoambiente,
                                                          EventoManifestaDestinat(i).contingencia,
                                                          EventoManifestaDestinat(i).id_nferecepcaoevento, EventoManifestaDestinat(i).modelo, EventoManifestaDestinat(i).jamanifestada)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed event is passed to Suspende under the nferecepcaoevento tag.
                    EventoManifestaDestinatBLL.Suspende(enuTabelaSuspensao.nferecepcaoevento, EventoManifestaDestinat(i).id_nferecepcaoevento)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'Download das manifestações dos destinatários das notas fiscais de entradas
        Try
            NotificacaoSistema(1000, "Solicitando pedido de Download das Manifestações de Destinatários na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim DownloadNFe As List(Of DownloadNF)
            Dim DownloadNFeBLL As New RalvatraBLL
            ' Download records are DownloadNF items keyed by id_manifestacaodestinario.
            DownloadNFe = DownloadNFeBLL.BuscaDownloadNFeManifestacaoDestinatario(RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.DownloadNFe))

            For i = 0 To DownloadNFe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando solicitação de download da Manifestação do Destinatário" & " [" & DownloadNFe(i).arquivo & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)

                    ' The same routine as the query and event stages, selected with the
                    ' DownloadNFe kind.
                    ManifestacaoDestinatarioXMLWebService(enuTipoManifestacaoDestinatario.DownloadNFe,
                                                          Path.GetFileNameWithoutExtension(DownloadNFe(i).arquivo),
                                                          pdiretorio,
                                                          DownloadNFe(i).diretoriomanifestacao,
                                                          DownloadNFe(i).tipoambiente,
                                                          DownloadNFe(i).contingencia,
                                                          DownloadNFe(i).id_manifestacaodestinario, DownloadNFe(i).modelo, DownloadNFe(i).jamanifestada)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed download request is rethrown without calling Suspende, so the pass
                    ' ends here and the record is not suspended.
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'Comprovantes de entrega de CT-e
        Try
            NotificacaoSistema(1000, "Buscando os Comprovantes de Entrega dos CT-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim ComprovanteEntregaCTe As List(Of CTeComprovanteEntrega)
            Dim ComprovanteEntregaCTeBLL As New RalvatraBLL
            ' The CT-e stages look up their schema directory by CT-e kind, once per stage.
            ComprovanteEntregaCTe = ComprovanteEntregaCTeBLL.BuscaComprovanteEntregaCTe(RetornaDiretorioSchemas(enuTipoCTe.ComprovanteEntrega))

            For i = 0 To ComprovanteEntregaCTe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando a Consulta de Comprovantes de Entrega de CT-e" & " [" & ComprovanteEntregaCTe(i).Arquivo & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ' Both CT-e stages go through EnviaCTe, which takes the environment as text;
                    ' CStr converts it. Neither stage passes a model, contingency flag or receipt.
                    EnviaCTe(enuTipoCTe.ComprovanteEntrega,
                             Path.GetFileNameWithoutExtension(ComprovanteEntregaCTe(i).Arquivo),
                             pdiretorio,
                             ComprovanteEntregaCTe(i).DiretorioComprovante,
                             CStr(ComprovanteEntregaCTe(i).Ambiente),
                             ComprovanteEntregaCTe(i).Id_CTeComprovanteEntrega)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed delivery proof is passed to Suspende under the CompEntregaCTe tag
                    ' before the pass ends.
                    ComprovanteEntregaCTeBLL.Suspende(enuTabelaSuspensao.CompEntregaCTe, ComprovanteEntregaCTe(i).Id_CTeComprovanteEntrega)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'Desacordos de CT-e
        Try
            NotificacaoSistema(1000, "Buscando os Desacordo de CT-e's na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
            Dim DesacordoCTe As List(Of CTeDesacordo)
            Dim DesacordoCTeBLL As New RalvatraBLL
            ' Disagreement records are CTeDesacordo items with their own directory and id fields.
            DesacordoCTe = DesacordoCTeBLL.BuscaDesacordoCTe(RetornaDiretorioSchemas(enuTipoCTe.Desacordo))

            For i = 0 To DesacordoCTe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Enviando o Desacordo de CT-e" & " [" & DesacordoCTe(i).Arquivo & "]" & " na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    EnviaCTe(enuTipoCTe.Desacordo,
                             Path.GetFileNameWithoutExtension(DesacordoCTe(i).Arquivo),
                             pdiretorio,
                             DesacordoCTe(i).DiretorioDesacordo,
                             CStr(DesacordoCTe(i).Ambiente),
                             DesacordoCTe(i).Id_CTeDesacordo)

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' A failed disagreement is passed to Suspende under the CTeDesacordo tag.
                    DesacordoCTeBLL.Suspende(enuTabelaSuspensao.CTeDesacordo, DesacordoCTe(i).Id_CTeDesacordo)
                    Throw New Exception(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        '5 - Realiza a importação de algum arquivo XML para o sistema
        Try
            NotificacaoSistema(1000, "Verificando se existem notas fiscais para serem importadas.", enuNotificacaoSistema.Informacao)
            Dim Importacao As ImportacaoDocumento
            Dim ImportacaoBLL As New ImportaXMLBLL
            ' One lookup returns a single ImportacaoDocumento holding five separate lists: NFe,
            ' CFe, CTe, CCe and NFSe. They are processed in that order.
            Importacao = ImportacaoBLL.BuscaArquivoXMLImportacao

            ' Unlike the web-service stages, the import loops never rethrow. A bad file is logged
            ' and removed, and the loop moves on to the next file and the next list.
            For i = 0 To Importacao.NFe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Importando arquivo" & " [" & Importacao.NFe(i).Arquivo & "]", enuNotificacaoSistema.Informacao)
                    ' ArquivoXMLImportacao is called with a different element type for each list,
                    ' so the overload that runs depends on the list being processed.
                    ArquivoXMLImportacao(Importacao.NFe(i))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' The log entry records only the time of day, as ToLongTimeString text, and
                    ' the exception message. No file name or stack trace is kept, unless the
                    ' message itself contains one.
                    Dim LogInfo As New LogSistemaInfo
                    LogInfo.Hora = Date.Now.ToLongTimeString
                    LogInfo.Descricao = ex.Message
                    Dim LogBLL As New LogSistemaBLL
                    LogBLL.Erro(LogInfo)

                    ' The failed source file is deleted, so it is not offered for import again on
                    ' the next pass. The existence check avoids an error when the file is already
                    ' gone or its path is wrong.
                    If My.Computer.FileSystem.FileExists(Importacao.NFe(i).Arquivo) Then
                        My.Computer.FileSystem.DeleteFile(Importacao.NFe(i).Arquivo)
                    End If
                End Try
            Next

            ' Same log-and-delete handling as the NF-e list, applied to CF-e files.
            For i = 0 To Importacao.CFe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Importando arquivo" & " [" & Importacao.CFe(i).Arquivo & "]", enuNotificacaoSistema.Informacao)
                    ArquivoXMLImportacao(Importacao.CFe(i))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    ' If logging itself throws, the exception escapes this Catch, skips the file
                    ' deletion and reaches the outer Catch, which ends the method.
                    Dim LogInfo As New LogSistemaInfo
                    LogInfo.Hora = Date.Now.ToLongTimeString
                    LogInfo.Descricao = ex.Message
                    Dim LogBLL As New LogSistemaBLL
                    LogBLL.Erro(LogInfo)

                    If My.Computer.FileSystem.FileExists(Importacao.CFe(i).Arquivo) Then
                        My.Computer.FileSystem.DeleteFile(Importacao.CFe(i).Arquivo)
                    End If
                End Try
            Next

            ' Same handling for CT-e files. A failure leaves the busy icon in place, because the
            ' idle-icon line in the Try is skipped.
            For i = 0 To Importacao.CTe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Importando arquivo" & " [" & Importacao.CTe(i).Arquivo & "]", enuNotificacaoSistema.Informacao)
                    ArquivoXMLImportacao(Importacao.CTe(i))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    Dim LogInfo As New LogSistemaInfo
                    LogInfo.Hora = Date.Now.ToLongTimeString
                    LogInfo.Descricao = ex.Message
                    Dim LogBLL As New LogSistemaBLL
                    LogBLL.Erro(LogInfo)

                    If My.Computer.FileSystem.FileExists(Importacao.CTe(i).Arquivo) Then
                        My.Computer.FileSystem.DeleteFile(Importacao.CTe(i).Arquivo)
                    End If
                End Try
            Next

            ' Same handling for correction-letter (CCe) files.
            For i = 0 To Importacao.CCe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Importando arquivo" & " [" & Importacao.CCe(i).Arquivo & "]", enuNotificacaoSistema.Informacao)
                    ArquivoXMLImportacao(Importacao.CCe(i))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    Dim LogInfo As New LogSistemaInfo
                    LogInfo.Hora = Date.Now.ToLongTimeString
                    LogInfo.Descricao = ex.Message
                    Dim LogBLL As New LogSistemaBLL
                    LogBLL.Erro(LogInfo)

                    If My.Computer.FileSystem.FileExists(Importacao.CCe(i).Arquivo) Then
                        My.Computer.FileSystem.DeleteFile(Importacao.CCe(i).Arquivo)
                    End If
                End Try
            Next

            ' Same handling for NFS-e files, the last list in the pass.
            For i = 0 To Importacao.NFSe.Count - 1
                Try
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando" & ".ico")

                    NotificacaoSistema(1000, "Importando arquivo" & " [" & Importacao.NFSe(i).Arquivo & "]", enuNotificacaoSistema.Informacao)
                    ArquivoXMLImportacao(Importacao.NFSe(i))

                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar" & ".ico")

                Catch ex As Exception
                    Dim LogInfo As New LogSistemaInfo
                    LogInfo.Hora = Date.Now.ToLongTimeString
                    LogInfo.Descricao = ex.Message
                    Dim LogBLL As New LogSistemaBLL
                    LogBLL.Erro(LogInfo)

                    If My.Computer.FileSystem.FileExists(Importacao.NFSe(i).Arquivo) Then
                        My.Computer.FileSystem.DeleteFile(Importacao.NFSe(i).Arquivo)
                    End If
                End Try
            Next
        Catch ex As Exception
            ' Only failures outside the per-file Try blocks reach this Catch, such as a failing
            ' import lookup, a Nothing list or a logging error.
            Throw New Exception(ex.Message)
        End Try

    End Sub

End Class
