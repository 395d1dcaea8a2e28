' Sends two kinds of CT-e requests and imports fiscal XML documents, and moves e-mail recipient
' list files. Sending runs in fixed order: sign the file, schema-check the signed copy, call the
' web service, then map the returned status code to log entries. Importing runs in fixed order:
' check that the document belongs to the company, back it up, import it, log success, then delete
' the source file. Every path reports through the same outputs: a per-file status trail via
' LogNFe, a NotificacaoSistema message, and LogSistemaBLL entries that pair a Sucesso or Erro call
' with a BancoDados record.
Imports System.IO
Imports System.Xml
Imports SollaVia.BLL
Imports SollaVia.Modelos

Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signs, schema-checks and transmits one CT-e request named pstrArq (without extension) from
    ''' subfolder pstrDiretorio, then turns the service's status code into status entries, a
    ''' notification and two system log entries. Success, rejection, failure and schema errors all
    ''' return normally. Signing failures and unexpected errors after signing are thrown. A type
    ''' other than the two handled ones skips signing and validation and writes only the two status
    ''' entries that follow signing.
    ''' </summary>
    Private Sub EnviaCTe(ByVal pTipoCte As enuTipoCTe,
                         pstrArq As String,
                         pdiretorio As ConfigDiretorioInfo,
                         pstrDiretorio As String,
                         pstrtpAmb As String,
                         ByVal pintIdCte As Integer)
        ' One log object is reused for each outcome. Hora is set once, then ID and Descricao
        ' change between the Sucesso/Erro call and the BancoDados call, so both entries share the
        ' timestamp.
        Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
        Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

        Dim strRejeicao As String

        ' Marks a schema failure so the closing catch can tell it apart from other errors and
        ' return quietly instead of logging and rethrowing.
        Dim blnCTeComErro As Boolean = False

        Try
            ' The two types write different stage sets before signing and pass different leading
            ' numbers to AssinarXML: three stages and 7 for delivery proof, two stages and 8 for
            ' the disagreement event.
            If pTipoCte = enuTipoCTe.ComprovanteEntrega Then
                LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKArquivoTXT)
                LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKConvertidoXML)
                LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKAssinado)
                AssinarXML(7, pstrArq, pdiretorio, 0, 0, pstrDiretorio, pstrArq)
            ElseIf pTipoCte = enuTipoCTe.Desacordo Then
                LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKArquivoTXT)
                LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKConvertidoXML)

                AssinarXML(8, pstrArq, pdiretorio, 0, 0, pstrDiretorio, pstrArq)
            End If
        Catch ex As Exception
            ' Only the message survives this rethrow. This Try is separate from the one below, so
            ' a signing failure writes no error entries.
            Throw New Exception(ex.Message)
        End Try

        ' Written before validation or sending, so this stage appears in the trail even when
        ' validation later fails.
        LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKEnviadoRFB)
        Try

            Dim _webService As New WebServiceBLL

            LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.InicioRetornoRFB)

            Dim _logXMLBLL As New LogXMLBLL
            Dim _logXMLInfo As New LogXMLInfo
            If pTipoCte = enuTipoCTe.ComprovanteEntrega Then
                ' The path is built as diretorio_xmlassinado, pstrDiretorio, then pstrArq plus
                ' ".xml". For example, folder "lote1" and file "cte01" give ...lote1, cte01.xml,
                ' which is checked against distDFeInt_v1.00.xsd in this type's schema folder.
                _logXMLInfo.LogsValidacao = _logXMLBLL.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArq & ".xml", RetornaDiretorioSchemas(enuTipoCTe.ComprovanteEntrega) & Path.DirectorySeparatorChar & "distDFeInt_v1.00.xsd", EnumModeloDocumento.NFSe)
                ' A False result from GeraXMLValidacaoSchema, which receives the collected
                ' validation log, counts as a schema failure and stops before any web service
                ' call.
                If Not _logXMLBLL.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, _logXMLInfo, pstrArq, pstrDiretorio) Then
                    LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroValidacaoRFB)
                    NotificacaoSistema(1000, "Solicitação de Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] com erro de validação", enuNotificacaoSistema.Aviso)
                    ' Because the flag is set before the throw, the outer catch swallows this
                    ' exception. The caller sees a normal return, and only the ErroValidacaoRFB
                    ' entry and the notification record the failure.
                    blnCTeComErro = True
                    Throw New Exception("Solicitação de Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] com erro de validação")
                Else
                    ' The status code comes back as a string. It is compared as text for success
                    ' and converted to an integer only in the other branches.
                    strRejeicao = _webService.ComprovanteEntregaCTe(pdiretorio, pstrDiretorio, pstrArq, pstrtpAmb, "1", pintIdCte)

                    ' Codes 137 and 138 are taken as success here. Any other value falls to the
                    ' numeric ranking below.
                    If strRejeicao = "138" Or strRejeicao = "137" Then
                        NotificacaoSistema(1000, "Solicitação de Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Informacao)
                        LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKRetornoRFB)

                        ' Sucesso receives whatever ID the new object holds. ID 1012 is assigned
                        ' only for the database entry that follows.
                        _logInfo.Hora = Date.Now.ToLongTimeString
                        _logInfo.Descricao = "Solicitação de Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                        _logBLL.Sucesso(_logInfo)

                        If strRejeicao = "138" Or strRejeicao = "137" Then
                            _logInfo.ID = 1012
                        End If

                        _logInfo.Descricao = "Ambiente Nacional: " & pstrArq & ".xml"
                        _logBLL.BancoDados(_logInfo)
                    Else
                        ' A non-numeric code makes Convert.ToInt32 throw, which sends control to
                        ' the outer catch, where it is logged with ID 1107 and rethrown. Codes of
                        ' 201 and above are rejections: "215" gives 215 and ID 1108. Lower codes
                        ' such as "100" are failures with ID 1107.
                        If Convert.ToInt32(strRejeicao) >= 201 Then
                            LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                            NotificacaoSistema(1000, "Rejeição na Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                            _logInfo.Hora = Date.Now.ToLongTimeString
                            _logInfo.Descricao = "Rejeição na Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                            _logBLL.Erro(_logInfo)

                            _logInfo.ID = 1108
                            _logInfo.Descricao = "Rejeição da Consulta de Comprovante de Entrega de CT-e"
                            _logBLL.BancoDados(_logInfo)

                        Else
                            LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                            NotificacaoSistema(1000, "Falha na Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                            _logInfo.Hora = Date.Now.ToLongTimeString
                            _logInfo.Descricao = "Falha na Consulta de Comprovante de Entrega CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                            _logBLL.Erro(_logInfo)

                            _logInfo.ID = 1107
                            _logInfo.Descricao = "Falha na Consulta de Comprovante de Entrega CT-e"
                            _logBLL.BancoDados(_logInfo)

                            ' Ends the sub normally, so the failure is reported only through the
                            ' status entry, the notification and the two log entries.
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf pTipoCte = enuTipoCTe.Desacordo Then
                ' Uses the same path rule as the delivery proof branch, validated against
                ' eventoCTe_v3.00.xsd from the disagreement schema folder.
                _logXMLInfo.LogsValidacao = _logXMLBLL.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArq & ".xml", RetornaDiretorioSchemas(enuTipoCTe.Desacordo) & Path.DirectorySeparatorChar & "eventoCTe_v3.00.xsd", EnumModeloDocumento.NFSe)
                If Not _logXMLBLL.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, _logXMLInfo, pstrArq, pstrDiretorio) Then
                    LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroValidacaoRFB)
                    NotificacaoSistema(1000, "Solicitação de Envio de Evento de Desacordo de CT-e [" & pstrArq & "] com erro de validação", enuNotificacaoSistema.Aviso)
                    blnCTeComErro = True
                End If

                ' A schema error ends the sub before the send, through the quiet branch of the
                ' outer catch.
                If blnCTeComErro Then
                    Throw New Exception("Solicitação de Envio de Evento de Desacordo de CT-e [" & pstrArq & "] com erro de validação")
                End If

                ' Reached only when the schema check passed.
                strRejeicao = _webService.DesacordoCTe(pdiretorio, pstrDiretorio, pstrArq, pstrtpAmb, "1", pintIdCte)

                ' Codes 135 and 136 are success for the disagreement event. Other codes are ranked
                ' exactly as in the delivery proof branch.
                If strRejeicao = "135" Or strRejeicao = "136" Then
                    NotificacaoSistema(1000, "Solicitação de Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Informacao)
                    LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.OKRetornoRFB)

                    _logInfo.Hora = Date.Now.ToLongTimeString
                    _logInfo.Descricao = "Solicitação de Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                    _logBLL.Sucesso(_logInfo)

                    If strRejeicao = "135" Or strRejeicao = "136" Then
                        _logInfo.ID = 1012
                    End If

                    _logInfo.Descricao = "Ambiente Nacional: " & pstrArq & ".xml"
                    _logBLL.BancoDados(_logInfo)
                Else
                    ' Same ranking as above: a non-numeric code throws into the outer catch, 201
                    ' and above gives ID 1108, and anything lower gives ID 1107.
                    If Convert.ToInt32(strRejeicao) >= 201 Then
                        LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                        NotificacaoSistema(1000, "Rejeição no Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                        _logInfo.Hora = Date.Now.ToLongTimeString
                        _logInfo.Descricao = "Rejeição no Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                        _logBLL.Erro(_logInfo)

                        _logInfo.ID = 1108
                        _logInfo.Descricao = "Rejeição no Envio de Evento de Desacordo de CT-e"
                        _logBLL.BancoDados(_logInfo)

                    Else
                        LogNFe(pstrArq, 0, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                        NotificacaoSistema(1000, "Falha no Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil", enuNotificacaoSistema.Aviso)

                        _logInfo.Hora = Date.Now.ToLongTimeString
                        _logInfo.Descricao = "Falha no Envio de Evento de Desacordo de CT-e [" & pstrArq & "] realizada pela Receita Federal do Brasil"
                        _logBLL.Erro(_logInfo)

                        _logInfo.ID = 1107
                        _logInfo.Descricao = "Falha no Envio de Evento de Desacordo de CT-e"
                        _logBLL.BancoDados(_logInfo)

                        Exit Sub
                    End If
                End If
            End If


        Catch ex As Exception
            ' Handles any exception except a flagged schema failure, including errors thrown by
            ' the web service call and the code conversion. The status entry uses the file name
            ' without extension. The database entry takes ID 1107, the exception message, and
            ' whatever Hora an earlier step set, if any. The rethrown message is prefixed with
            ' "Sub: ConsultaReciboCTe - ".
            If Not blnCTeComErro Then
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), 0, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                _logInfo.ID = 1107
                _logInfo.Descricao = "Ambiente Nacional: " & ex.Message
                _logBLL.BancoDados(_logInfo)
                Throw New Exception("Sub: ConsultaReciboCTe - " & ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Imports one NF-e file. The first three stages are written up front, ValidacaoXML checks that
    ''' the document belongs to the company, then the file is backed up, imported and logged, and
    ''' the source is deleted last. Because deletion is the final step, any earlier failure leaves
    ''' the original file where it was. The other overloads repeat this sequence for their document
    ''' types.
    ''' </summary>
    Private Sub ArquivoXMLImportacao(pNFe As ImportacaoNFe)
        ' Convert.ToInt32 on Serie runs outside the Try, so a non-numeric series throws here,
        ' unwrapped, before any validation. The stages are written in the order TXT, Assinado,
        ' ConvertidoXML.
        LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.OKArquivoTXT)
        LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.OKAssinado)
        LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.OKConvertidoXML)

        Try

            Dim _importaXMLBLL As New ImportaXMLBLL

            ' A False result writes the two error stages and throws. The catch below rethrows with
            ' the same message, so the caller receives the text about the file not belonging to
            ' the company, and nothing is backed up or deleted.
            If Not _importaXMLBLL.ValidacaoXML(pNFe) Then
                LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.ErroEnviadoRFB)
                LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFe.Arquivo).Name & "] não pertence à empresa", enuNotificacaoSistema.Aviso)
                Throw New Exception("Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFe.Arquivo).Name & "] não pertence à empresa")
            End If

            ' The backup is taken before the import. If ImportacaoXML throws, a backup already
            ' exists and the source file stays in place.
            _importaXMLBLL.FazBackupArquivo(pNFe.Arquivo)
            _importaXMLBLL.ImportacaoXML(pNFe)

            NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFe.Arquivo).Name & "] importado com sucesso", enuNotificacaoSistema.Informacao)
            LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.OKEnviadoRFB)
            LogNFe(pNFe.Arquivo, pNFe.NotaFiscal, Convert.ToInt32(pNFe.Serie), "1", enuTipoLogNFe.OKRetornoRFB)

            Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
            Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

            _logInfo.Hora = Date.Now.ToLongTimeString
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFe.Arquivo).Name & "] importado com sucesso"
            _logBLL.Sucesso(_logInfo)

            _logInfo.ID = 1012
            ' This database entry carries the full path, while the notification and the Sucesso
            ' entry carry only the file name.
            _logInfo.Descricao = "Arquivo [" & pNFe.Arquivo & "] importado com sucesso"
            _logBLL.BancoDados(_logInfo)

            ' Reached only after the import, the notification, both status stages and both log
            ' entries have succeeded.
            My.Computer.FileSystem.DeleteFile(pNFe.Arquivo)

        Catch ex As Exception
            ' Only the message is kept, so callers never see the original exception type.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the NF-e sequence, using the coupon number and SAT series for the status trail.
    ''' Every message here uses the bare file name.
    ''' </summary>
    Private Sub ArquivoXMLImportacao(pCFe As ImportacaoCFe)
        ' SerieSat must convert to an integer, and this conversion runs outside the Try, so a
        ' failure here precedes validation and is not wrapped.
        LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.OKArquivoTXT)
        LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.OKAssinado)
        LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.OKConvertidoXML)

        Try

            Dim _importaXMLBLL As New ImportaXMLBLL

            If Not _importaXMLBLL.ValidacaoXML(pCFe) Then
                LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.ErroEnviadoRFB)
                LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCFe.Arquivo).Name & "] não pertence à empresa", enuNotificacaoSistema.Aviso)
                Throw New Exception("Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCFe.Arquivo).Name & "] não pertence à empresa")
            End If

            _importaXMLBLL.FazBackupArquivo(pCFe.Arquivo)
            _importaXMLBLL.ImportacaoXML(pCFe)

            NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCFe.Arquivo).Name & "] importado com sucesso", enuNotificacaoSistema.Informacao)
            LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.OKEnviadoRFB)
            LogNFe(pCFe.Arquivo, pCFe.CupomFiscal, Convert.ToInt32(pCFe.SerieSat), "1", enuTipoLogNFe.OKRetornoRFB)

            Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
            Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

            _logInfo.Hora = Date.Now.ToLongTimeString
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCFe.Arquivo).Name & "] importado com sucesso"
            _logBLL.Sucesso(_logInfo)

            _logInfo.ID = 1012
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCFe.Arquivo).Name & "] importado com sucesso"
            _logBLL.BancoDados(_logInfo)

            My.Computer.FileSystem.DeleteFile(pCFe.Arquivo)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the NF-e sequence for a CT-e file, keyed on NotaFiscal and Serie. Both log entries
    ''' and the notification use the bare file name.
    ''' </summary>
    Private Sub ArquivoXMLImportacao(pCTe As ImportacaoCTe)
        LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.OKArquivoTXT)
        LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.OKAssinado)
        LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.OKConvertidoXML)

        Try

            Dim _importaXMLBLL As New ImportaXMLBLL

            If Not _importaXMLBLL.ValidacaoXML(pCTe) Then
                LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.ErroEnviadoRFB)
                LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCTe.Arquivo).Name & "] não pertence à empresa", enuNotificacaoSistema.Aviso)
                Throw New Exception("Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCTe.Arquivo).Name & "] não pertence à empresa")
            End If

            _importaXMLBLL.FazBackupArquivo(pCTe.Arquivo)
            _importaXMLBLL.ImportacaoXML(pCTe)

            NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCTe.Arquivo).Name & "] importado com sucesso", enuNotificacaoSistema.Informacao)
            LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.OKEnviadoRFB)
            LogNFe(pCTe.Arquivo, pCTe.NotaFiscal, Convert.ToInt32(pCTe.Serie), "1", enuTipoLogNFe.OKRetornoRFB)

            Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
            Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

            _logInfo.Hora = Date.Now.ToLongTimeString
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCTe.Arquivo).Name & "] importado com sucesso"
            _logBLL.Sucesso(_logInfo)

            _logInfo.ID = 1012
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCTe.Arquivo).Name & "] importado com sucesso"
            _logBLL.BancoDados(_logInfo)

            My.Computer.FileSystem.DeleteFile(pCTe.Arquivo)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the NF-e sequence for a CC-e file. Here the success notification shows the full
    ''' path, while both log entries use the file name.
    ''' </summary>
    Private Sub ArquivoXMLImportacao(pCCe As ImportacaoCCe)
        LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.OKArquivoTXT)
        LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.OKAssinado)
        LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.OKConvertidoXML)

        Try

            Dim _importaXMLBLL As New ImportaXMLBLL

            If Not _importaXMLBLL.ValidacaoXML(pCCe) Then
                LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.ErroEnviadoRFB)
                LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCCe.Arquivo).Name & "] não pertence à empresa", enuNotificacaoSistema.Aviso)
                Throw New Exception("Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCCe.Arquivo).Name & "] não pertence à empresa")
            End If

            _importaXMLBLL.FazBackupArquivo(pCCe.Arquivo)
            _importaXMLBLL.ImportacaoXML(pCCe)

            ' The notification shows pCCe.Arquivo as given, not the name taken from GetFileInfo.
            NotificacaoSistema(1000, "Arquivo [" & pCCe.Arquivo & "] importado com sucesso", enuNotificacaoSistema.Informacao)
            LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.OKEnviadoRFB)
            LogNFe(pCCe.Arquivo, pCCe.NotaFiscal, Convert.ToInt32(pCCe.Serie), "1", enuTipoLogNFe.OKRetornoRFB)

            Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
            Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

            _logInfo.Hora = Date.Now.ToLongTimeString
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCCe.Arquivo).Name & "] importado com sucesso"
            _logBLL.Sucesso(_logInfo)

            _logInfo.ID = 1012
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pCCe.Arquivo).Name & "] importado com sucesso"
            _logBLL.BancoDados(_logInfo)

            My.Computer.FileSystem.DeleteFile(pCCe.Arquivo)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the NF-e sequence, but the status trail gets Numero with a fixed series of 0, so no
    ''' series conversion happens before the Try. The success notification shows the full path.
    ''' </summary>
    Private Sub ArquivoXMLImportacao(pNFSe As ImportacaoNFSe)
        LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.OKArquivoTXT)
        LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.OKAssinado)
        LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.OKConvertidoXML)

        Try

            Dim _importaXMLBLL As New ImportaXMLBLL

            If Not _importaXMLBLL.ValidacaoXML(pNFSe) Then
                LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.ErroEnviadoRFB)
                LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFSe.Arquivo).Name & "] não pertence à empresa", enuNotificacaoSistema.Aviso)
                Throw New Exception("Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFSe.Arquivo).Name & "] não pertence à empresa")
            End If

            _importaXMLBLL.FazBackupArquivo(pNFSe.Arquivo)
            _importaXMLBLL.ImportacaoXML(pNFSe)

            NotificacaoSistema(1000, "Arquivo [" & pNFSe.Arquivo & "] importado com sucesso", enuNotificacaoSistema.Informacao)
            LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.OKEnviadoRFB)
            LogNFe(pNFSe.Arquivo, pNFSe.Numero, 0, "1", enuTipoLogNFe.OKRetornoRFB)

            Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
            Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

            _logInfo.Hora = Date.Now.ToLongTimeString
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFSe.Arquivo).Name & "] importado com sucesso"
            _logBLL.Sucesso(_logInfo)

            _logInfo.ID = 1012
            _logInfo.Descricao = "Arquivo [" & My.Computer.FileSystem.GetFileInfo(pNFSe.Arquivo).Name & "] importado com sucesso"
            _logBLL.BancoDados(_logInfo)

            My.Computer.FileSystem.DeleteFile(pNFSe.Arquivo)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' With pblnArquivoEmail set, moves each e-mail recipient list from diretorio_saida into an
    ''' "envio" folder under the process working directory. Each file is copied, logged with ID 3011
    ''' to both logs, and only then deleted from the output folder. Without the flag, the work goes
    ''' to the single-argument overload.
    ''' </summary>
    Private Sub BuscaArquivos(pdiretorio As ConfigDiretorioInfo, pblnArquivoEmail As Boolean)
        Dim _strArquivos As String()

        If pblnArquivoEmail Then
            ' The two searches differ only in the case of the extension. Union drops paths
            ' returned by both, so a file matched by both patterns is processed once.
            _strArquivos = Directory.GetFiles(pdiretorio.diretorio_saida, "emailsdestinatarios*.txt", SearchOption.TopDirectoryOnly).Union(Directory.GetFiles(pdiretorio.diretorio_saida, "emailsdestinatarios*.TXT", SearchOption.TopDirectoryOnly)).ToArray
            For Each strArquivo In _strArquivos
                Try

                    ' The folder is created on demand, so the first file of a run also creates it,
                    ' relative to whatever the working directory is at that moment.
                    If Not Directory.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio") Then
                        Directory.CreateDirectory(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio")
                    End If

                    ' File.Copy without overwrite fails when the target exists, so an older copy
                    ' with the same name is removed first. The target always gets a lower-case
                    ' ".txt": emailsdestinatarios01.TXT becomes envio, emailsdestinatarios01.txt.
                    If File.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(strArquivo) & ".txt") Then
                        File.Delete(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(strArquivo) & ".txt")
                    End If

                    File.Copy(strArquivo, Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(strArquivo) & ".txt")

                    Dim _logInfo As LogSistemaInfo = New LogSistemaInfo
                    Dim _logBLL As LogSistemaBLL = New LogSistemaBLL

                    _logInfo.ID = 3011
                    _logInfo.Hora = Date.Now.ToLongTimeString
                    _logInfo.Descricao = "Copiando o arquivo [" & Path.GetFileNameWithoutExtension(strArquivo) & "] para ser importados os e-mail''s dos clientes"

                    _logBLL.Sucesso(_logInfo)
                    _logBLL.BancoDados(_logInfo)

                    ' The source is deleted only after copying and logging, so a failed copy
                    ' leaves it in the output folder for a later call.
                    File.Delete(strArquivo)

                Catch ex As Exception
                    ' The rethrow leaves the loop, so files after the failing one stay untouched
                    ' until the next call.
                    Throw New Exception(ex.Message)
                End Try
            Next
        Else
            BuscaArquivos(pdiretorio)
        End If

    End Sub

End Class
