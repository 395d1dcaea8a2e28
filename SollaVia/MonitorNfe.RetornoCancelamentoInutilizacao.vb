' Turns the status codes returned by WebServiceBLL into user notifications, entries in the NF-e
' history log (LogNFe) and LogSistemaBLL records, for three flows: an authorization reply query, a
' cancellation and a number-range voiding (inutilização). Each method writes a start marker with
' LogNFe, calls the matching WebServiceBLL method, then branches on the status string. The
' cancellation and voiding flows first sign the request through AssinarXML, using kind 1 or 2. On
' approval, the authorization flow builds the DANFE and emails it. On a 204 or 539 duplicate
' rejection, it reads the stored protocol reply and calls itself again with the recovered receipt
' and key. Exceptions are logged with IDs 1137 or 1107 and rethrown with the method name
' prepended.
Imports System.IO
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.Modelos
Imports SollaVia.BLL
Imports DevExpress.XtraReports.UI
Imports SollaVia.DdlWinApi
Imports SollaVia.AccessDataController
Imports System.Xml
Imports SollaVia.WinApi
Imports System.Data.SqlClient
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form
    'contém os eventos e subrotinas provenientes da rotina de monitoramento
    Private Function RetornoXMLWebService(pstrArq As String, _
                                     pdiretorio As ConfigDiretorioInfo, _
                                     pintNotaFiscal As Integer, _
                                     pintSerie As Integer, _
                                     pstrDiretorioSerieNota As String, _
                                     pstrIdChaveNFe As String, _
                                     pstrVersao As String, _
                                     pstrtpAmb As String, _
                                     pintUF As Integer, _
                                     pstrWebService As String, _
                                     pstrnRec As String, _
                                     pintIdXmlReceita As Integer, _
                                     pstrModeloNF As String) As String 'retorna e trata o XML gerado
        ' Returns the status string from RetornoEnvioXMLWebService, or, after a duplicate
        ' recovery, the status of the recursive re-query. logInfo is one object reused for every
        ' log call in a branch. Later assignments change only the fields they set, so Hora set for
        ' the Sucesso or Erro call is still present in the following BancoDados call.
        Dim logInfo As New Modelos.LogSistemaInfo
        Dim logBLL As New BLL.LogSistemaBLL
        Dim strRetWebService As String = String.Empty
        ' Holds the authorized access key read from the stored reply. It is used only in the 204
        ' and 539 recovery path.
        Dim strChNFeAut As String = String.Empty

        Try
            Dim webserviceBLL As New WebServiceBLL

            ' The start marker is written before the webservice call, so the history file shows
            ' the attempt even when the call throws and the Catch writes the error marker.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                           pintNotaFiscal, _
                           pintSerie, _
                           pstrWebService, _
                           enuTipoLogNFe.InicioRetornoRFB)
            ' The status comes back as text, and every test below compares strings. Only the
            ' rejection test converts the status to a number.
            strRetWebService = webserviceBLL.RetornoEnvioXMLWebService(pdiretorio, _
                                                                       pstrDiretorioSerieNota, _
                                                                       pstrIdChaveNFe, _
                                                                       pstrVersao, _
                                                                       pstrtpAmb, _
                                                                       pintUF, _
                                                                       pstrWebService, _
                                                                       pstrnRec, _
                                                                       pintIdXmlReceita, _
                                                                       pstrModeloNF)

            If strRetWebService = "100" Or strRetWebService = "110" Or strRetWebService = "150" Then '100 = Autorizado; 110 = Denegada; 150 = Autorizado mesmo forado prazo de 24 horas
                NotificacaoSistema(1000, _
                                   "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] " & _
                                   IIf(strRetWebService = "110", "denegada", "aprovada") & _
                                   " pela Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Informacao)

                'grava a transação no arquivo histórico.txt
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.OKRetornoRFB)

                ' Hora and Descricao are set here for the Sucesso record. Descricao is overwritten
                ' further down for the database record, and Hora carries over.
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] " & _
                                    IIf(strRetWebService = "110", "denegada", "aprovada") & _
                                    " pela Receita Federal do Brasil"
                logBLL.Sucesso(logInfo)

                'gerar o DANFE da NFe
                If strRetWebService = "100" Or strRetWebService = "150" Then
                    ' The DANFE is built only for 100 and 150, so a denied note (110) gets
                    ' notified and logged but gets no DANFE or email.
                    Dim strArqDanfe As String = String.Empty 'string onde será carregada o arquivo da NFe (Danfe)

                    ' criapasta_entrada = 1 puts the file under a per-series subfolder, and any
                    ' other value uses the input root. Example: root R, series folder S, key K and
                    ' version V give R\S\K_vV-procNFe.xml, or R\K_vV-procNFe.xml when the flag is
                    ' not 1.
                    If pdiretorio.criapasta_entrada = 1 Then
                        strArqDanfe = pdiretorio.diretorio_entrada & Path.DirectorySeparatorChar & pstrDiretorioSerieNota
                    Else
                        strArqDanfe = pdiretorio.diretorio_entrada
                    End If

                    'carrega o arquivo da NFe (Danfe) e envia para ser gerado o Danfe
                    strArqDanfe = strArqDanfe & Path.DirectorySeparatorChar & pstrIdChaveNFe & "_v" & pstrVersao & "-procNFe.xml"

                    ' The customer email is sent only when VisualizacaoDanfe returns True, so a
                    ' failed DANFE build also skips the email for this note.
                    If VisualizacaoDanfe(enuDanfe.NFe, _
                                         False, _
                                         strArqDanfe, _
                                         pintNotaFiscal, _
                                         pintSerie) = True Then
                        NotificacaoSistema(1000, _
                                           "DANFE NF-e da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] gerado com sucesso", _
                                           enuNotificacaoSistema.Informacao)

                        'envia o email para o cliente com o XML e o DANFE
                        EnviarEmail(enuDanfe.NFe, strArqDanfe, pintNotaFiscal, pintSerie)
                    End If
                End If

                ' Picks the database log ID from the same status: 1015 for 100 and 150, 1016 for
                ' 110.
                If strRetWebService = "100" Or strRetWebService = "150" Then
                    logInfo.ID = 1015
                ElseIf strRetWebService = "110" Then
                    logInfo.ID = 1016
                End If
                ' The database record stores the receipt number in place of the note description.
                logInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                logBLL.BancoDados(logInfo)
            ElseIf strRetWebService = "105" Then 'se o nrec retornado estiver com prcessando, tornar a consulta de aprovação da nota
                'grava a transação no arquivo histórico.txt
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.ProcessandoRetornoRFB)
            ElseIf strRetWebService = "108" Or strRetWebService = "109" Then 'erro de comunicação com o webservice
                ' Selects log ID 1139, 1140 or 1141 from the RalvatraInfo flags, checked in this
                ' order, so svrs_ativo wins when both are set. Only ID is assigned in this branch.
                ' Hora and Descricao stay as the new LogSistemaInfo left them.
                If RalvatraInfo.svrs_ativo Then
                    logInfo.ID = 1139
                ElseIf RalvatraInfo.svan_ativo Then
                    logInfo.ID = 1140
                Else
                    logInfo.ID = 1141
                End If
                logBLL.BancoDados(logInfo)
            ElseIf Convert.ToInt32(strRetWebService) >= 201 Then 'retorno REJEICAO
                ' This branch is reached only when the status parses as a number of 201 or more. A
                ' non-numeric status makes Convert.ToInt32 throw on the test above, and the Catch
                ' at the end handles it. Codes 204 and 539 start the recovery of the original
                ' note, and any other code is a plain rejection.
                If strRetWebService = "204" Or strRetWebService = "539" Then 'nota já emitida antes - chave repetida ou não válida
                    ' Recovery needs the stored -pro-rec-ret.xml reply in the communication
                    ' folder. Without it, a 204 or 539 produces no notification or log here, and
                    ' the rejection code is returned unchanged.
                    If System.IO.File.Exists(pdiretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & _
                                            pstrDiretorioSerieNota & Path.DirectorySeparatorChar & _
                                            pstrIdChaveNFe & "-pro-rec-ret.xml") = True Then
                        'verificar qual é o número do recibo original e fazer o comando p/ ir buscar o retorno autorizado da NF
                        Dim dseArquivo As New DataSet
                        ' DataSet.ReadXml infers one table per repeating element, so the protocol
                        ' data is read from the infProt table, first row only.
                        dseArquivo.ReadXml(pdiretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & _
                                            pstrDiretorioSerieNota & Path.DirectorySeparatorChar & _
                                            pstrIdChaveNFe & "-pro-rec-ret.xml")
                        'neste ponto é verificado se comunicação feita é com o ambiente estadual ou nacional
                        pstrtpAmb = dseArquivo.Tables("infProt").Rows(0)("tpAmb").ToString
                        'neste ponto é verificado qual é o retorno emitido pela nota fiscal no ambiente estadual ou nacional
                        pstrnRec = dseArquivo.Tables("infProt").Rows(0)("xMotivo").ToString.Substring(dseArquivo.Tables("infProt").Rows(0)("xMotivo").ToString.IndexOf("[nRec:") + 6, 15)
                        ' Receipt and key are cut out of the xMotivo text by marker. The receipt
                        ' starts after "[nRec:" (6 characters) and is 15 characters long; the key
                        ' starts after "[chNFe:" (7 characters) and is 44 characters long, the
                        ' length of an NF-e access key. Example: with "[nRec:" at index 20,
                        ' Substring(26, 15) is read. Text too short for the slice makes Substring
                        ' throw, and the Catch handles it.
                        strChNFeAut = dseArquivo.Tables("infProt").Rows(0)("xMotivo").ToString.Substring(dseArquivo.Tables("infProt").Rows(0)("xMotivo").ToString.IndexOf("[chNFe:") + 7, 44)
                        ' When infProt has a chNFe column, its value replaces the key cut from
                        ' xMotivo.
                        If webserviceBLL.VerificaSeColunaExisteDataRow(dseArquivo.Tables("infProt").Select, "chNFe") = True Then
                            strChNFeAut = dseArquivo.Tables("infProt").Rows(0)("chNFe").ToString
                        End If


                        ' Duplicate recovery is announced as a warning and logged through
                        ' logBLL.Erro before any suspension or re-query runs.
                        NotificacaoSistema(1000, _
                                           "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] rejeitada pela a Receita Federal do Brasil por duplicidade de envio. Iniciando processo de recuperação da Nota Fiscal original.", _
                                           enuNotificacaoSistema.Aviso)
                        logInfo.Hora = DateTime.Now.ToLongTimeString
                        logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] rejeitada pela a Receita Federal do Brasil por duplicidade de envio. Iniciando processo de recuperação da Nota Fiscal original."
                        logBLL.Erro(logInfo)

                        'suspende o processo de duplicidade
                        If strRetWebService = "204" Then
                            ' For 204 the duplicate is suspended with the current key only. The
                            ' 539 branch below also passes the authorized key.
                            webserviceBLL.SuspendeRetornoDuplicado(pdiretorio, _
                                                                   pstrDiretorioSerieNota, _
                                                                   pstrIdChaveNFe)
                        ElseIf strRetWebService = "539" Then 'este retorno 'chave de acesso inválida' é emitido pela receita quando o verificador da chave de acesso está com um número divergente do cálculo do modulo 11. Ex.: quando isto acontece a NFe é autorizada em ambiente de homologação, porém, todas as informações são rejeitadas por não estarem compatíveis com o que deveria ser a chave de acesso do documento.
                            ' The "NFe" prefix is stripped so the message shows both keys as bare
                            ' access keys.
                            NotificacaoSistema(1000, _
                                               "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] gerada com a Chave da NF-e [" & pstrIdChaveNFe.Replace("NFe", String.Empty) & "] que não tem autorização válida. A chave da NF-e válida autorizada pela Receita Federal do Brasil [" & strChNFeAut & "].", _
                                               enuNotificacaoSistema.Aviso)
                            logInfo.Hora = DateTime.Now.ToLongTimeString
                            logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] gerada com a Chave da NF-e [" & pstrIdChaveNFe.Replace("NFe", String.Empty) & "] que não tem autorização válida. A chave da NF-e válida autorizada pela Receita Federal do Brasil [" & strChNFeAut & "]."
                            logBLL.Erro(logInfo)

                            'suspende o processo de duplicidade
                            webserviceBLL.SuspendeRetornoDuplicado(pdiretorio, _
                                                                   pstrDiretorioSerieNota, _
                                                                   pstrIdChaveNFe, _
                                                                   strChNFeAut)
                            ' The whole key is replaced, so the recursive call queries with "NFe"
                            ' followed by the authorized key. Example: key "NFeA" with strChNFeAut
                            ' "B" becomes "NFeB". For 204 the key stays as received.
                            pstrIdChaveNFe = pstrIdChaveNFe.Replace(pstrIdChaveNFe, "NFe" & strChNFeAut)
                        End If

                        ' Re-enters this method with the tpAmb and receipt read from the stored
                        ' reply. A 100, 110 or 150 answer then goes through the normal branch,
                        ' including DANFE and email for 100 and 150. Another 204 or 539 answer
                        ' re-enters this branch. Its status replaces the 204 or 539, so only an
                        ' approval or a denial is told as the recovery's outcome below.
                        strRetWebService = RetornoXMLWebService(pstrArq, _
                                             pdiretorio, _
                                             pintNotaFiscal, _
                                             pintSerie, _
                                             pstrDiretorioSerieNota, _
                                             pstrIdChaveNFe, _
                                             pstrVersao, _
                                             pstrtpAmb, _
                                             pintUF, _
                                             pstrWebService, _
                                             pstrnRec, _
                                             pintIdXmlReceita, _
                                             pstrModeloNF)

                        ' The recursive call has already notified and logged its own approval or
                        ' denial. This adds a second, recovery-specific notification and Sucesso
                        ' entry for the same outcome.
                        If strRetWebService = "100" Or strRetWebService = "110" Or strRetWebService = "150" Then
                            NotificacaoSistema(1000, _
                                               "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] " & _
                                               IIf(strRetWebService = "110", "denegada", "aprovada") & _
                                               " pela Receita Federal do Brasil no processo de recuperação da Nota Fiscal original.", _
                                               enuNotificacaoSistema.Informacao)

                            logInfo.Hora = DateTime.Now.ToLongTimeString
                            logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] " & _
                                                IIf(strRetWebService = "110", "denegada", "aprovada") & _
                                                " pela Receita Federal do Brasil no processo de recuperação da Nota Fiscal original."
                            logBLL.Sucesso(logInfo)
                        End If
                    End If
                Else
                    'grava a transação no arquivo histórico.txt
                    LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                           pintNotaFiscal, _
                           pintSerie, _
                           pstrWebService, _
                           enuTipoLogNFe.ErroRetornoRFB)

                    ' Any other rejection code is reported as a warning, logged as Erro, and then
                    ' stored in the database under ID 1138 with the receipt number.
                    NotificacaoSistema(1000, _
                                       "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] rejeitada pela a Receita Federal do Brasil", _
                                       enuNotificacaoSistema.Aviso)
                    logInfo.Hora = DateTime.Now.ToLongTimeString
                    logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] rejeitada pela a Receita Federal do Brasil"
                    logBLL.Erro(logInfo)
                    logInfo.ID = 1138
                    logInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                    logBLL.BancoDados(logInfo)
                End If
            Else 'quaisquer outras possibilidades
                'grava a transação no arquivo histórico.txt
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.ErroRetornoRFB)

                ' Statuses below 201 that match none of the known codes are treated as a
                ' communication failure, recorded under ID 1137 with the receipt number.
                NotificacaoSistema(1000, _
                                   "Falha no retorno da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com a Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Aviso)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Falha no retorno da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com a Receita Federal do Brasil"
                logBLL.Erro(logInfo)
                logInfo.ID = 1137
                logInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                logBLL.BancoDados(logInfo)
                ' Both this early return and the final return give back the same strRetWebService
                ' value.
                Return strRetWebService
            End If

        Catch ex As Exception
            ' Writes the error marker to the history file and a 1137 database record holding the
            ' exception message, then rethrows. In a recursive call, a failure is logged at each
            ' level. The message also gains the "Sub: RetornoXMLWebService - " prefix once per
            ' level.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), _
                           pintNotaFiscal, _
                           pintSerie, _
                           pstrWebService, _
                           enuTipoLogNFe.ErroRetornoRFB)
            logInfo.ID = 1137
            logInfo.Descricao = "Ambiente Estadual: " & ex.Message
            logBLL.BancoDados(logInfo)
            Throw New Exception("Sub: RetornoXMLWebService - " & ex.Message)
        End Try
        Return strRetWebService
    End Function
    ''' <summary>
    ''' Signs the cancellation request, sends it, and reports the result. Signing runs in its own
    ''' Try, so a signing failure is rethrown before WebServiceBLL.CancelamentoXMLWebService is
    ''' called. History entries use the "canc-" prefix, which keeps them apart from the
    ''' authorization entries of the same file.
    ''' </summary>
    Private Sub CancelamentoXMLWebService(pstrArq As String, _
                                          pdiretorio As ConfigDiretorioInfo, _
                                          pintNotaFiscal As Integer, _
                                          pintSerie As Integer, _
                                          pstrDiretorioSerieNota As String, _
                                          pstrIdChaveNFe As String, _
                                          pstrVersao As String, _
                                          pstrtpAmb As String, _
                                          pintUF As Integer, _
                                          pstrWebService As String, _
                                          pstrnRec As String, _
                                          pintIdXmlReceita As Integer, _
                                          pstrModeloNF As String) 'intercepta as váriaveis para monitorar, assinar e etapas de geração do cancelamento da NF-e
        Dim logInfo As New Modelos.LogSistemaInfo
        Dim logBLL As New BLL.LogSistemaBLL
        Dim strRetWebService As String = String.Empty

        'monitora o arquivo de cancelamento da NF-e para assinar quando ele estiver sido criado
        Try
            LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   pintNotaFiscal, _
                   pintSerie, _
                   pstrWebService, _
                   enuTipoLogNFe.CancInicioAssinado)
            ' Kind 1 selects the cancellation request. The series folder and access key identify
            ' the file to sign.
            AssinarXML(1, _
                       "canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pdiretorio, _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrDiretorioSerieNota, _
                       pstrIdChaveNFe)
        Catch ex As Exception
            ' Only the message is kept. This rethrow writes no log, unlike failures in the sending
            ' step.
            Throw New Exception(ex.Message)
        End Try

        'envia o arquivo para o webservice de cancelamento da NFe assinar quando ele estiver sido criado
        Try
            Dim webserviceBLL As New WebServiceBLL

            LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.InicioRetornoRFB)

            ' Same parameter set as the authorization query, but the status comes from the
            ' cancellation service.
            strRetWebService = webserviceBLL.CancelamentoXMLWebService(pdiretorio, _
                                                                       pstrDiretorioSerieNota, _
                                                                       pstrIdChaveNFe, _
                                                                       pstrVersao, _
                                                                       pstrtpAmb, _
                                                                       pintUF, _
                                                                       pstrWebService, _
                                                                       pstrnRec, _
                                                                       pintIdXmlReceita, _
                                                                       pstrModeloNF)

            ' Both 135 and 155 count as an accepted cancellation.
            If strRetWebService = "135" Or strRetWebService = "155" Then 'aprovado cancelamento
                NotificacaoSistema(1000, _
                                   "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] cancelada pela Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Informacao)
                'envia email ao cliente confirmando o cancelamento
                Dim strArqDanfe As String = String.Empty 'string onde será carregada o arquivo da NFe (Danfe)

                ' Uses the same folder rule as the DANFE path in RetornoXMLWebService: a
                ' per-series subfolder only when criapasta_entrada = 1.
                If pdiretorio.criapasta_entrada = 1 Then
                    strArqDanfe = pdiretorio.diretorio_entrada & Path.DirectorySeparatorChar & pstrDiretorioSerieNota
                Else
                    strArqDanfe = pdiretorio.diretorio_entrada
                End If
                ' The version part of the file name is fixed as "_v1.00". It does not come from
                ' pstrVersao. Example: key K gives <entrada>\K_v1.00-procCancNFe.xml.
                strArqDanfe = strArqDanfe & Path.DirectorySeparatorChar & pstrIdChaveNFe & "_v1.00-procCancNFe.xml"
                ' The email is sent before the OK marker and the logs are written. If EnviarEmail
                ' throws, control goes to the Catch, which records the cancellation as failed.
                EnviarEmail(enuDanfe.Cancelamento, strArqDanfe, pintNotaFiscal, pintSerie)

                LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   pintNotaFiscal, _
                   pintSerie, _
                   pstrWebService, _
                   enuTipoLogNFe.OKRetornoRFB)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] cancelada pela Receita Federal do Brasil"
                logBLL.Sucesso(logInfo)

                ' Stores the cancellation in the database under ID 1012, with the receipt number
                ' as description.
                If strRetWebService = "135" Or strRetWebService = "155" Then
                    logInfo.ID = 1012
                End If
                logInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                logBLL.BancoDados(logInfo)
            ElseIf strRetWebService = "105" Then 'se o nrec retornado estiver com prcessando, tornar a consulta de aprovação da nota
                'grava a transação no arquivo histórico.txt
                LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.ProcessandoRetornoRFB)
            ElseIf strRetWebService = "108" Or strRetWebService = "109" Then 'erro de comunicação com o webservice
                ' Uses the same flag order as the authorization flow, with IDs 1109, 1110 and
                ' 1111.
                If RalvatraInfo.svrs_ativo Then
                    logInfo.ID = 1109
                ElseIf RalvatraInfo.svan_ativo Then
                    logInfo.ID = 1110
                Else
                    logInfo.ID = 1111
                End If
                logBLL.BancoDados(logInfo)
            ElseIf Convert.ToInt32(strRetWebService) >= 201 Then
                ' A numeric rejection of 201 or more is logged as Erro and stored under ID 1108.
                ' The database description is fixed text here, not the receipt number.
                LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, _
                                   "Rejeição no cancelamento da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] cancelada pela a Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Aviso)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Rejeição no cancelamento da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] pela a Receita Federal do Brasil"
                logBLL.Erro(logInfo)
                logInfo.ID = 1108
                logInfo.Descricao = "Rejeição do Cancelamento no Ambiente Estadual"
                logBLL.BancoDados(logInfo)
            Else
                LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pintNotaFiscal, _
                       pintSerie, _
                       pstrWebService, _
                       enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, _
                                   "Falha no cancelamento da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com a Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Aviso)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Falha no cancelamento da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com a Receita Federal do Brasil"
                logBLL.Erro(logInfo)
                ' An unmatched status below 201 is stored under ID 1107. This is the same ID the
                ' Catch uses, so the two cases share a database code.
                logInfo.ID = 1107
                logInfo.Descricao = "Falha de Cancelamento no Ambiente Estadual"
                logBLL.BancoDados(logInfo)
                Exit Sub
            End If

        Catch ex As Exception
            ' Marks the error in the history file, stores ID 1107 with the exception message, and
            ' rethrows with the method name prepended.
            LogNFe("canc-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   pintNotaFiscal, _
                   pintSerie, _
                   pstrWebService, _
                   enuTipoLogNFe.ErroRetornoRFB)
            logInfo.ID = 1107
            logInfo.Descricao = "Ambiente Estadual: " & ex.Message
            logBLL.BancoDados(logInfo)
            Throw New Exception("Sub: CancelamentoXMLWebService - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Signs and sends a voiding (inutilização) request for notes pintNotaInicial to pintNotaFinal,
    ''' then reports the result in the same shape as the cancellation flow. The range is used only
    ''' in message text. History and signing calls pass 0 for note and series, because the request
    ''' covers a range rather than one note.
    ''' </summary>
    Private Sub InutilizacaoXMLWebService(pstrArq As String, _
                                          pdiretorio As ConfigDiretorioInfo, _
                                          pstrDiretorio As String, _
                                          pintNotaInicial As Integer, _
                                          pintNotaFinal As Integer, _
                                          pintSerie As Integer, _
                                          pstrVersao As String, _
                                          pstrtpAmb As String, _
                                          pintUF As Integer, _
                                          pstrWebService As String, _
                                          pstrnRec As String, _
                                          pintIdXmlReceita As Integer, _
                                          pstrModeloNF As String)
        Dim logInfo As New Modelos.LogSistemaInfo
        Dim logBLL As New BLL.LogSistemaBLL
        Dim strRetWebService As String = String.Empty

        'monitora o arquivo de inutilização da NF-e para assinar quando ele estiver sido criado
        Try
            LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   0, _
                   0, _
                   pstrWebService, _
                   enuTipoLogNFe.InutInicioAssinado)
            ' Kind 2 selects the voiding request. pstrDiretorio and pstrArq take the places where
            ' cancellation passes the series folder and the access key.
            AssinarXML(2, _
                       "inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       pdiretorio, _
                       0, _
                       0, _
                       pstrDiretorio, _
                       pstrArq)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        'envia o arquivo assinado para o webservice de inutilização da NFe
        Try
            Dim webserviceBLL As New WebServiceBLL

            LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   0, _
                   0, _
                   pstrWebService, _
                   enuTipoLogNFe.InicioRetornoRFB)

            ' The request file and its folder are passed directly, because there is no single
            ' access key for a range.
            strRetWebService = webserviceBLL.InutilizacaoXMLWebService(pdiretorio, _
                                                                       pstrDiretorio, _
                                                                       pstrArq, _
                                                                       pstrVersao, _
                                                                       pstrtpAmb, _
                                                                       pintUF, _
                                                                       pstrWebService, _
                                                                       pstrnRec, _
                                                                       pintIdXmlReceita, _
                                                                       pstrModeloNF)

            ' Only 102 counts as an accepted voiding. Example: notes 10 to 15 of series 1 give the
            ' message "Nota Fiscal [10 até 15] - Série [1] inutilizada".
            If strRetWebService = "102" Then 'aprovado inutilização
                NotificacaoSistema(1000, _
                                   "Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] inutilizada pela Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Informacao)
                LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       0, _
                       0, _
                       pstrWebService, _
                       enuTipoLogNFe.OKRetornoRFB)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] inutilizada pela Receita Federal do Brasil"
                logBLL.Sucesso(logInfo)

                If strRetWebService = "102" Then
                    ' A successful voiding is stored under ID 1012, the same ID the cancellation
                    ' flow uses, with the receipt number as description.
                    logInfo.ID = 1012
                End If
                logInfo.Descricao = "Ambiente Estadual: " & pstrnRec
                logBLL.BancoDados(logInfo)
            ElseIf strRetWebService = "105" Then 'se o nrec retornado estiver com prcessando, tornar a consulta de aprovação da nota
                'grava a transação no arquivo histórico.txt
                LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       0, _
                       0, _
                       pstrWebService, _
                       enuTipoLogNFe.ProcessandoRetornoRFB)
            ElseIf strRetWebService = "108" Or strRetWebService = "109" Then 'erro de comunicação com o webservice
                ' Selects ID 1109, 1110 or 1111 from the same flags, in the same order as the
                ' cancellation flow.
                If RalvatraInfo.svrs_ativo Then
                    logInfo.ID = 1109
                ElseIf RalvatraInfo.svan_ativo Then
                    logInfo.ID = 1110
                Else
                    logInfo.ID = 1111
                End If
                logBLL.BancoDados(logInfo)
            ElseIf Convert.ToInt32(strRetWebService) >= 201 Then
                ' A numeric rejection of 201 or more is logged as Erro and stored under ID 1108,
                ' with fixed description text.
                LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       0, _
                       0, _
                       pstrWebService, _
                       enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, _
                                   "Rejeição da inutilização da Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] pela Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Aviso)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Rejeição da inutilização da Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] pela Receita Federal do Brasil"
                logBLL.Erro(logInfo)
                logInfo.ID = 1108
                logInfo.Descricao = "Rejeição de Inutilização da NFe no Ambiente Estadual"
                logBLL.BancoDados(logInfo)
            Else
                LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                       0, _
                       0, _
                       pstrWebService, _
                       enuTipoLogNFe.ErroRetornoRFB)
                NotificacaoSistema(1000, _
                                   "Falha na inutilização da Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] na Receita Federal do Brasil", _
                                   enuNotificacaoSistema.Aviso)
                logInfo.Hora = DateTime.Now.ToLongTimeString
                logInfo.Descricao = "Falha na inutilização da Nota Fiscal [" & pintNotaInicial.ToString & " até " & pintNotaFinal.ToString & "] - Série [" & pintSerie.ToString & "] na Receita Federal do Brasil"
                logBLL.Erro(logInfo)
                ' An unmatched status below 201 is stored under ID 1107, the same ID the Catch
                ' below uses.
                logInfo.ID = 1107
                logInfo.Descricao = "Falha de Inutilização da NFe no Ambiente Estadual"
                logBLL.BancoDados(logInfo)
                Exit Sub
            End If

        Catch ex As Exception
            ' Logs the error marker, stores ID 1107 with the exception message, and rethrows with
            ' the method name prepended.
            LogNFe("inut-" & Path.GetFileNameWithoutExtension(pstrArq), _
                   0, _
                   0, _
                   pstrWebService, _
                   enuTipoLogNFe.ErroRetornoRFB)
            logInfo.ID = 1107
            logInfo.Descricao = "Ambiente Estadual: " & ex.Message
            logBLL.BancoDados(logInfo)
            Throw New Exception("Sub: InutilizacaoXMLWebService - " & ex.Message)
        End Try
    End Sub

End Class
