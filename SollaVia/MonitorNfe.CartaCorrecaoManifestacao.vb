' Sends signed NF-e event documents to the tax authority web services from the monitor form, then
' turns each returned status code into user notifications, NF-e log entries and system log
' records. The correction letter path signs the file, can let the user preview and abort, sends
' it, and on success previews and e-mails the registered event. The destination path signs by
' request type, checks the signed file against an XSD, and only then sends. Both branch on the
' status in one order: success codes, then 108/109, then any number of 201 or more, then
' everything else.
Imports System.IO
Imports System.Xml
Imports SollaVia.Modelos
Imports SollaVia.BLL

Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signs, optionally previews, sends and logs one correction letter. Every NF-e log entry here
    ''' is named "cart-" plus pstrArq without its extension, so a pstrArq of "123.xml" is logged as
    ''' "cart-123". The preview before sending is given
    ''' diretorio_xmlassinado\pstrDiretorioSerieNota\pstrIdChaveNFe-car.xml, and the preview after
    ''' success is given the procEventoNFe file in the entrada folder.
    ''' </summary>
    Private Sub CartaCorrecaoXMLWebService(ByVal pstrArq As String, ByVal pdiretorio As ConfigDiretorioInfo, ByVal pintNotaFiscal As Integer, ByVal pintSerie As Integer, ByVal pstrDiretorioSerieNota As String, ByVal pstrIdChaveNFe As String, ByVal pstrVersao As String, ByVal pstrtpAmb As String, ByVal pintUF As Integer, ByVal pstrWebService As String, ByVal pstrnRec As String, ByVal pintIdXmlReceita As Integer, ByVal pstrModeloNF As String)
        ' One LogSistemaInfo is reused for every system log write below, so a Hora set before a
        ' Sucesso or Erro call is still on the object when it goes to BancoDados. Descricao
        ' carries over only where it is not reassigned.
        Dim objLogSistemaInfo As New LogSistemaInfo
        Dim objLogSistemaBLL As New LogSistemaBLL
        ' Status code returned by the web service, kept as text; the first branches compare it as
        ' a string and only the last test converts it to a number.
        Dim strStatusCCe As String = String.Empty

        ' Signing has its own Try so that a failure leaves the method before anything is sent. The
        ' rethrow keeps only the message, so signing errors reach the caller without the "Sub:"
        ' prefix and without a 1107 database entry.
        Try
            LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.CartaInicioAssinado)

            ' The first argument selects the signing mode. This method always passes 3, while the
            ' manifestation method passes 4, 5 or 6 depending on the request type.
            AssinarXML(3, "cart-" & Path.GetFileNameWithoutExtension(pstrArq), pdiretorio, pintNotaFiscal, pintSerie, pstrDiretorioSerieNota, pstrIdChaveNFe)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        Try
            ' When viewing the DANFE before sending is switched on, the preview is opened in
            ' confirm mode (True). A False result means the user declined, and the letter is not
            ' sent.
            If RalvatraInfo.visualizardanfe_antes_enviorfb Then
                'Abre a Janela CCÊ para o Usuário finalizar o envio do documento
                If Not VisualizacaoDanfe(enuDanfe.CCe, True, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-car.xml", pintNotaFiscal, pintSerie) Then
                    Dim objDanfeCCeBLL As New DanfeCCeBLL

                    ' On decline, the stored correction letter for this key and XML record id is
                    ' suspended before the abort is notified and logged. Exit Sub then returns
                    ' normally without calling the web service.
                    objDanfeCCeBLL.SuspendeCCe(pstrIdChaveNFe, pintIdXmlReceita)

                    NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] abortado pelo usuário o envio para a Receita Federal", enuNotificacaoSistema.Aviso)

                    LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroEnviadoRFB)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] abortado pelo usuário o envio para a Receita Federal"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    Exit Sub
                End If
            End If

            Dim objWebServiceBLL As New WebServiceBLL

            ' Logged before the call, so an exception thrown by the send leaves this start entry
            ' followed by the error entry from the Catch.
            LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.InicioRetornoRFB)

            ' pstrnRec is passed to the send and is also reused later as the text of the success
            ' database entry.
            strStatusCCe = objWebServiceBLL.CartaCorrecaoXMLWebService(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)

            ' Status 135 means the event was registered. The event file path starts at the entrada
            ' folder and adds the series subfolder only when criapasta_entrada is 1. For example,
            ' entrada "in", series folder "001" and key "K" give in\001\K_v1.00-procEventoNFe.xml;
            ' with any other criapasta_entrada value the result is in\K_v1.00-procEventoNFe.xml.
            If (strStatusCCe = "135") Then
                Dim stdrDanfeEMail As String = String.Empty
                If (pdiretorio.criapasta_entrada = 1) Then
                    stdrDanfeEMail = pdiretorio.diretorio_entrada & Path.DirectorySeparatorChar & pstrDiretorioSerieNota
                Else
                    stdrDanfeEMail = pdiretorio.diretorio_entrada
                End If
                stdrDanfeEMail = stdrDanfeEMail & Path.DirectorySeparatorChar & pstrIdChaveNFe & "_v1.00-procEventoNFe.xml"

                ' Here the preview runs in non-confirm mode (False). The e-mail is sent only when
                ' it returns True, while the notification and logs below run either way.
                If VisualizacaoDanfe(enuDanfe.CCe, False, stdrDanfeEMail, pintNotaFiscal, pintSerie) Then
                    NotificacaoSistema(1000, "DANFE CC-e da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] gerado com sucesso", enuNotificacaoSistema.Informacao)
                    EnviarEmail(enuDanfe.CCe, stdrDanfeEMail, pintNotaFiscal, pintSerie)
                End If

                NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] Carta de Correção registrada na Receita Federal do Brasil", enuNotificacaoSistema.Informacao)

                LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.OKRetornoRFB)

                ' This Hora is kept on the object for the database entry written a few lines
                ' below.
                objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                objLogSistemaInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] Carta de Correção registrada na Receita Federal do Brasil"
                objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                ' Inside this branch the status is always 135, so the database entry always gets
                ' ID 1012.
                If (strStatusCCe = "135") Then
                    objLogSistemaInfo.ID = 1012
                End If

                ' The database entry text is the receipt number passed in, prefixed with the state
                ' environment label.
                objLogSistemaInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                objLogSistemaBLL.BancoDados(objLogSistemaInfo)
            ElseIf (strStatusCCe = "105") Then
                ' Status 105 only writes a "processing" NF-e log entry. There is no notification
                ' and no system log, and the method returns normally.
                LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ProcessandoRetornoRFB)
            ElseIf (strStatusCCe = "108" Or strStatusCCe = "109") Then
                ' For 108 and 109, the database ID depends on which contingency flag is on, and
                ' svrs_ativo is checked first, so 1109 wins when both are on. On this path Hora
                ' and Descricao are not assigned, and no notification is shown.
                If RalvatraInfo.svrs_ativo Then
                    objLogSistemaInfo.ID = 1109
                ElseIf RalvatraInfo.svan_ativo Then
                    objLogSistemaInfo.ID = 1110
                Else
                    objLogSistemaInfo.ID = 1111
                End If

                objLogSistemaBLL.BancoDados(objLogSistemaInfo)
            ElseIf (Convert.ToInt32(strStatusCCe) >= 201) Then
                LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                NotificacaoSistema(1000, "Rejeição no envio da Carta de Correção da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                objLogSistemaInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] Carta de Correção enviada para a Receita Federal do Brasil"
                ' The system log records the letter as sent through Sucesso, while the database
                ' entry with ID 1108 records the rejection.
                objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                objLogSistemaInfo.ID = 1108
                objLogSistemaInfo.Descricao = "Rejeição do envio de Carta de Correção no Ambiente Estadual"
                objLogSistemaBLL.BancoDados(objLogSistemaInfo)
            Else
                ' Every other status is a failure. It produces a warning, an error log and
                ' database ID 1107, and then the method returns early without throwing.
                LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                NotificacaoSistema(1000, "Falha no envio da Carta de Correção da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] na Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                objLogSistemaInfo.Descricao = "Falha no envio da Carta de Correção da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] na Receita Federal do Brasil"
                objLogSistemaBLL.Erro(objLogSistemaInfo)

                objLogSistemaInfo.ID = 1107
                objLogSistemaInfo.Descricao = "Falha no envio da Carta de Correção no Ambiente Estadual"
                objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                Exit Sub
            End If
        Catch ex As Exception
            ' Errors from the preview, the send or the status conversion end here. They are logged
            ' as a return error, written to the database as 1107 with the exception text, and
            ' rethrown with the method name prefixed.
            LogNFe("cart-" & Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

            objLogSistemaInfo.ID = 1107
            objLogSistemaInfo.Descricao = "Ambiente Estadual: " & ex.Message
            objLogSistemaBLL.BancoDados(objLogSistemaInfo)

            Throw New Exception("Sub: CartaCorrecaoXMLWebService - " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Signs, validates against a schema, sends and logs one of three destination-side requests
    ''' chosen by pTipoManifestacaoDestinatario. pstrArq serves both as the file name without ".xml"
    ''' and as the id passed to AssinarXML, and invoice number and series are always 0. A type other
    ''' than the three handled is not signed, validated or sent, yet it still receives the
    ''' OKEnviadoRFB and InicioRetornoRFB log entries.
    ''' </summary>
    Private Sub ManifestacaoDestinatarioXMLWebService(ByVal pTipoManifestacaoDestinatario As enuTipoManifestacaoDestinatario, ByVal pstrArq As String, ByVal pdiretorio As ConfigDiretorioInfo, _
    ByVal pstrDiretorio As String, ByVal pstrtpAmb As String, ByVal pstrWebService As String, ByVal pintIdManifestacaoDestinatario As Integer, ByVal pstrModeloNF As String, ByVal pblnJaManifestada As Boolean)

        ' As in the correction letter method, one LogSistemaInfo object carries Hora and Descricao
        ' from each Erro or Sucesso write into the BancoDados write that follows.
        Dim objLogSistemaInfo As New LogSistemaInfo
        Dim objLogSistemaBLL As New LogSistemaBLL
        Dim strStatusEnvio As String = String.Empty
        ' Tells the Catch that a schema failure was already notified and logged. When the flag is
        ' True, the exception is dropped there and the caller sees a normal return.
        Dim blnValidacaoFalha As Boolean = False

        Try
            ' Signing mode by type: 4 for the destination query, 5 for the manifestation event and
            ' 6 for the download.
            If pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.ConsultaNFDest Then
                LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ConsultaNFeInicioAssinado)

                AssinarXML(4, pstrArq, pdiretorio, 0, 0, pstrDiretorio, pstrArq)
            ElseIf pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.EventoManifestaDestinat Then
                LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.EventoNFeInicioAssinado)

                AssinarXML(5, pstrArq, pdiretorio, 0, 0, pstrDiretorio, pstrArq)
            ElseIf pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.DownloadNFe Then
                LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.DownloadNFeInicioAssinado)

                AssinarXML(6, pstrArq, pdiretorio, 0, 0, pstrDiretorio, pstrArq)
            End If
        Catch ex As Exception
            ' A signing failure is rethrown here with only its message, outside the Try that
            ' checks the flag, so the caller always receives it.
            Throw New Exception(ex.Message)
        End Try

        ' OKEnviadoRFB is written once signing succeeds, before validation or any web service
        ' call.
        LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.OKEnviadoRFB)

        Try
            Dim objWebServiceBLL As New WebServiceBLL

            LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.InicioRetornoRFB)

            ' ValidarXML fills objLogXMLInfo.LogsValidacao, and GeraXMLValidacaoSchema then
            ' receives that object together with the validation folder.
            Dim objLogXMLBLL As New LogXMLBLL
            Dim objLogXMLInfo As New LogXMLInfo

            If pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.ConsultaNFDest Then
                ' The signed file is read from diretorio_xmlassinado\pstrDiretorio\pstrArq.xml.
                ' The query and the download both validate against distDFeInt_v1.01.xsd, and the
                ' event validates against envConfRecebto_v1.00.xsd.
                objLogXMLInfo.LogsValidacao = objLogXMLBLL.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArq & ".xml", RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.ConsultaNFDest) & Path.DirectorySeparatorChar & "distDFeInt_v1.01.xsd", EnumModeloDocumento.NFe)

                'Gera XML de Validação de Schema
                If Not objLogXMLBLL.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, objLogXMLInfo, pstrArq, pstrDiretorio) Then
                    ' A False result from GeraXMLValidacaoSchema is treated as a schema failure,
                    ' and the request is not sent.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroValidacaoRFB)

                    NotificacaoSistema(1000, "Solicitação de Consulta NFe Destinatário [" & pstrArq & "] com erro de validação", enuNotificacaoSistema.Aviso)

                    blnValidacaoFalha = True

                    ' The flag is set before this throw, so the Catch neither writes a 1107 entry
                    ' nor rethrows.
                    Throw New Exception("Solicitação de Consulta NFe Destinatário [" & pstrArq & "] com erro de validação")
                End If

                ' pblnJaManifestada and pintIdManifestacaoDestinatario are only passed through to
                ' the web service call.
                strStatusEnvio = objWebServiceBLL.ConsultaNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArq, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pblnJaManifestada)

                ' Both 137 and 138 count as a successful query. The repeated test below is always
                ' true inside this branch, so ID becomes 1012.
                If (strStatusEnvio = "138" Or strStatusEnvio = "137") Then
                    NotificacaoSistema(1000, "Solicitação de Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Informacao)

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.OKRetornoRFB)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Solicitação de Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                    If (strStatusEnvio = "138" Or strStatusEnvio = "137") Then
                        objLogSistemaInfo.ID = 1012
                    End If

                    objLogSistemaInfo.Descricao = "Ambiente Nacional: " & pstrArq & ".xml"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (strStatusEnvio = "108" Or strStatusEnvio = "109") Then
                    If RalvatraInfo.svrs_ativo Then
                        objLogSistemaInfo.ID = 1109
                    ElseIf RalvatraInfo.svan_ativo Then
                        objLogSistemaInfo.ID = 1110
                    Else
                        objLogSistemaInfo.ID = 1111
                    End If

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Serviço indisponível na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Serviço indisponível na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    ' BancoDados receives the contingency ID chosen above, together with the Hora
                    ' and Descricao just written by Erro, because Descricao is not reassigned in
                    ' between.
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (Convert.ToInt32(strStatusEnvio) >= 201) Then
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Rejeição na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Rejeição na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    ' The database entry uses ID 1108 with a fixed description, separate from the
                    ' per-file text sent to Erro.
                    objLogSistemaInfo.ID = 1108
                    objLogSistemaInfo.Descricao = "Rejeição do Cancelamento no Ambiente Estadual"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                Else
                    ' Any other status ends here and returns early without throwing. For example
                    ' "000" converts to 0, which is below 201.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Falha na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Falha na Consulta NFe Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1107
                    objLogSistemaInfo.Descricao = "Falha na Consulta NFe Destinatário"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                    Exit Sub
                End If
            ElseIf pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.EventoManifestaDestinat Then
                ' The event is validated against its own schema. The file location follows the
                ' same folder rule as the query.
                objLogXMLInfo.LogsValidacao = objLogXMLBLL.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArq & ".xml", RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.EventoManifestaDestinat) & Path.DirectorySeparatorChar & "envConfRecebto_v1.00.xsd", EnumModeloDocumento.NFe)

                'Gera XML de Validação de Schema
                If Not objLogXMLBLL.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, objLogXMLInfo, pstrArq, pstrDiretorio) Then
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroValidacaoRFB)

                    NotificacaoSistema(1000, "Solicitação de Envio do Evento Manifestação do Destinatário [" & pstrArq & "] com erro de validação", enuNotificacaoSistema.Aviso)

                    ' As with the query and download, a schema failure here stops the send.
                    blnValidacaoFalha = True

                    Throw New Exception("Solicitação de Envio do Evento Manifestação do Destinatário [" & pstrArq & "] com erro de validação")
                End If

                ' This is reached only when validation passed, because the throw above stops a
                ' failed event before the send.
                strStatusEnvio = objWebServiceBLL.RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArq, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pstrModeloNF, pblnJaManifestada)

                'Foi um erro na validação do Schema
                If blnValidacaoFalha Then
                    ' The Catch swallows this because the flag is set.
                    Throw New Exception("Solicitação de Envio do Evento Manifestação do Destinatário [" & pstrArq & "] com erro de validação")
                End If

                ' Both 135 and 136 count as a successful event, and the inner repeated test sets
                ' ID 1012.
                If strStatusEnvio = "135" Or strStatusEnvio = "136" Then
                    NotificacaoSistema(1000, "Solicitação de Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Informacao)

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.OKRetornoRFB)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Solicitação de Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                    If strStatusEnvio = "135" Or strStatusEnvio = "136" Then
                        objLogSistemaInfo.ID = 1012
                    End If

                    objLogSistemaInfo.Descricao = "Ambiente Nacional: " & pstrArq & ".xml"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (strStatusEnvio = "108" Or strStatusEnvio = "109") Then
                    ' The same contingency rule applies: svrs_ativo first, then svan_ativo,
                    ' otherwise 1111.
                    If RalvatraInfo.svrs_ativo Then
                        objLogSistemaInfo.ID = 1109
                    ElseIf RalvatraInfo.svan_ativo Then
                        objLogSistemaInfo.ID = 1110
                    Else
                        objLogSistemaInfo.ID = 1111
                    End If

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Serviço indisponível no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Serviço indisponível no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (Convert.ToInt32(strStatusEnvio) >= 201) Then
                    ' A rejection is logged with ID 1108. A non-numeric status makes the
                    ' conversion throw into the Catch instead.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Rejeição no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Rejeição no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1108
                    objLogSistemaInfo.Descricao = "Rejeição no Envio do Evento Manifestação do Destinatário"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                Else
                    ' An unmatched low status is a failure with ID 1107 and an early return.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Falha no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Falha no Envio do Evento Manifestação do Destinatário [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1107
                    objLogSistemaInfo.Descricao = "Falha no Envio do Evento Manifestação do Destinatário"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                    Exit Sub
                End If
            ElseIf pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.DownloadNFe Then

                ' The download request uses the same schema file as the query, but takes its
                ' schema folder from the DownloadNFe type.
                objLogXMLInfo.LogsValidacao = objLogXMLBLL.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArq & ".xml", RetornaDiretorioSchemas(enuTipoManifestacaoDestinatario.DownloadNFe) & Path.DirectorySeparatorChar & "distDFeInt_v1.01.xsd", EnumModeloDocumento.NFe)

                'Gera XML de Validação de Schema
                If Not objLogXMLBLL.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, objLogXMLInfo, pstrArq, pstrDiretorio) Then
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroValidacaoRFB)

                    NotificacaoSistema(1000, "Solicitação de Download da Manifestação de Destinatário [" & pstrArq & "] com erro de validação", enuNotificacaoSistema.Aviso)

                    blnValidacaoFalha = True

                    Throw New Exception("Solicitação de Download da Manifestação de Destinatário [" & pstrArq & "] com erro de validação")
                End If

                ' Unlike the event branch, the download branch does not check the validation flag
                ' after sending.
                strStatusEnvio = objWebServiceBLL.DownloadNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArq, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pstrModeloNF, pblnJaManifestada)

                ' Both 137 and 138 count as success, and ID 1012 is set without a second test.
                If strStatusEnvio = "138" Or strStatusEnvio = "137" Then
                    NotificacaoSistema(1000, "Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Informacao)

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.OKRetornoRFB)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1012
                    objLogSistemaInfo.Descricao = "Ambiente Nacional: " & pstrArq & ".xml"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (strStatusEnvio = "108" Or strStatusEnvio = "109") Then
                    If RalvatraInfo.svrs_ativo Then
                        ' The same contingency ID rule as the other branches: svrs_ativo first,
                        ' then svan_ativo, otherwise 1111.
                        objLogSistemaInfo.ID = 1109
                    ElseIf RalvatraInfo.svan_ativo Then
                        objLogSistemaInfo.ID = 1110
                    Else
                        objLogSistemaInfo.ID = 1111
                    End If

                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Serviço indisponível de Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Serviço indisponível de Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (Convert.ToInt32(strStatusEnvio) >= 201) Then
                    ' The numeric test comes before the "000" test. "000" converts to 0, which is
                    ' below 201, so it still reaches the next branch.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Rejeição na Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Rejeição na Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1108
                    objLogSistemaInfo.Descricao = "Rejeição da Solicitação de Download"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)
                ElseIf (strStatusEnvio = "000") Then
                    ' "000" means the file is not available for download yet. It is written as
                    ' Sucesso in the system log but as ID 1108 in the database, and the method
                    ' returns normally.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.DownloadManifestNaoDisp)

                    NotificacaoSistema(1000, "Arquivo [" & pstrArq & "] ainda não disponível para download.", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Arquivo [" & pstrArq & "] ainda não disponível para download."
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1108
                    objLogSistemaInfo.Descricao = "Arquivo [" & pstrArq & "] ainda não disponível para download."
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                Else
                    ' Any other status is a failure with ID 1107 and an early return.
                    LogNFe(pstrArq, 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                    NotificacaoSistema(1000, "Falha na Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                    objLogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Falha na Solicitação de Download [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    objLogSistemaInfo.ID = 1107
                    objLogSistemaInfo.Descricao = "Falha na Solicitação de Download"
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' When the flag is set, the schema failure exception stops here with nothing more
            ' logged or thrown. Otherwise, errors from the send or from the status conversion are
            ' written as 1107 and rethrown with the method name.
            If Not blnValidacaoFalha Then
                ' GetFileNameWithoutExtension drops any extension, so this entry's name matches
                ' the earlier entries only when pstrArq has none. For example, "abc.1" is logged
                ' as "abc".
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), 0, 0, pstrWebService, enuTipoLogNFe.ErroRetornoRFB)

                objLogSistemaInfo.ID = 1107
                objLogSistemaInfo.Descricao = "Ambiente Nacional: " & ex.Message
                objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                Throw New Exception("Sub: ManifestacaoDestinatarioXMLWebService - " & ex.Message)
            End If
        End Try

    End Sub

End Class
