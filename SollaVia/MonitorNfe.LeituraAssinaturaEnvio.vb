' The partial MonitorNfe form takes an NF-e through its processing steps. It reads a
' pipe-delimited text file into a NotaFiscalInfo and its child lists, converts that model to XML,
' signs the XML with the selected certificate, then validates the signed file and sends it to the
' web service. ConverteTXTtoXML hands back the access key and series folder ByRef, and AssinarXML
' and ValidacaoEnvioXMLWebService take those two values as input, so the steps must run in that
' order. Each step writes a start entry and then an OK or error entry through LogNFe, and success
' entries through LogSistemaBLL. On failure each step rethrows a new Exception whose message
' starts with its own Sub name.
Imports System.IO
Imports System.IO.File
Imports SollaVia.BLL
Imports SollaVia.BLL.CfopBLL
Imports SollaVia.BLL.NcmBLL
Imports SollaVia.BLL.EstadoBLL
Imports SollaVia.BLL.CidadeBLL
Imports SollaVia.BLL.PaisBLL
Imports SollaVia.BLL.EmpresaBLL
Imports SollaVia.BLL.ConfiguracoesBLL
Imports SollaVia.BLL.ImpostoBLL
Imports SollaVia.BLL.AliquotaBLL
Imports SollaVia.BLL.UnidadeMedidaBLL
Imports SollaVia.BLL.AnexoIINCMBLL
Imports SollaVia.BLL.DcrDi
Imports SollaVia.BLL.ConfigDiretorioBLL
Imports SollaVia.BLL.CoCitUnidade
Imports SollaVia.BLL.ConfigCertificadoBLL
Imports SollaVia.BLL.NotaFiscalClienteBLL
Imports SollaVia.BLL.NotaFiscalPedidoBLL
Imports SollaVia.BLL.NotaFiscalEnvioEmailBLL
Imports SollaVia.BLL.NotaFiscalTxtBLL
Imports SollaVia.BLL.NotaFiscalXmlBLL
Imports SollaVia.BLL.ConfiguracoesProjetoBLL
Imports SollaVia.Modelos
Imports SollaVia.Modelos.Constantes
Imports SollaVia.Util
Imports DevExpress.XtraEditors
Imports System.Xml.Serialization
Imports SollaVia.BLL.UsuarioBLL

Partial Public Class MonitorNfe
    Inherits Form

#Region "Ler arquivo texto"
    ''' <summary>
    ''' Reads the file one line at a time, splits each line on "|", and gives the first field plus
    ''' the whole array to NotaFiscalTxtBLL. After each line the lists are attached to the model
    ''' again. For example, a line "A|x|y" becomes {"A","x","y"}, and only arrLinha(0) = "A"
    ''' triggers a parse, with all three fields passed along. The ByRef lists are the same objects
    ''' the caller holds, so whatever the BLL adds to them is visible to the caller afterwards.
    ''' </summary>
    Private Sub LeituraTXT(pstrArq As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef plstItensNF As List(Of ItensNF), ByRef plstDuplicatasNF As List(Of DuplicatasNF),
                           ByRef plstCodigoNVE As List(Of CodigoNVE), ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao), ByRef plstAdicoes As List(Of Adicoes),
                           ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao), ByRef plstExpIndireta As List(Of ExpIndireta), ByRef plstAutAcessoXML As List(Of AutAcessoXML),
                           ByRef plstNotaRef As List(Of NotaRef), ByRef plstNotaRef2D As List(Of NotaRef2D), ByRef plstFormaPagtoNF As List(Of FormaPagtoNF))
        Dim srArquivo As StreamReader
        ' The file is decoded as ISO-8859-1, one byte per character, so accented characters in the
        ' text keep their code points; reading it with another encoding would change them before
        ' they reach the XML.
        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")

        ' The reader is opened before the Try so the Catch can close it. If the constructor itself
        ' throws (for example, the file is gone), the exception leaves unwrapped, with no
        ' ErroArquivoTXT entry and no "Sub: LeituraTXT" prefix.
        srArquivo = New StreamReader(pstrArq, objEncoding)

        Try
            NotificacaoSistema(1000, "Processando o arquivo [" & Path.GetFileNameWithoutExtension(pstrArq) & "].", enuNotificacaoSistema.Informacao)

            Dim stLogSistema As LogSistemaInfo
            Dim bllLogSistema As LogSistemaBLL

            While Not srArquivo.EndOfStream
                Dim arrLinha() As String = Split(srArquivo.ReadLine(), "|")

                ' Only index 0 does any work, and setting i to UBound right after the parse ends
                ' the loop, so each line is parsed exactly once however many fields it has.
                For i As Integer = 0 To UBound(arrLinha)
                    If i = 0 Then
                        Dim bllNotaFiscalTxt As New NotaFiscalTxtBLL

                        bllNotaFiscalTxt.LeituraTXT(pNotaFiscal, plstItensNF, plstDuplicatasNF, plstCodigoNVE, plstDeclaracaoImportacao, plstAdicoes,
                                                    plstDeclaracaoExportacao, plstExpIndireta, plstAutAcessoXML, plstNotaRef, plstNotaRef2D, plstFormaPagtoNF,
                                                    arrLinha(i), arrLinha)

                        i = UBound(arrLinha)
                    End If
                Next

                ' These are reference assignments of the same list objects on every line, so the
                ' model always reflects what has been parsed so far.
                pNotaFiscal.ItensNF = plstItensNF
                pNotaFiscal.DuplicatasNF = plstDuplicatasNF
                pNotaFiscal.AutAcessoXML = plstAutAcessoXML
                pNotaFiscal.NotaRef = plstNotaRef
                pNotaFiscal.NotaRef2D = plstNotaRef2D
                pNotaFiscal.FormaPagtoNF = plstFormaPagtoNF

                ' The current import, export and NVE lists are attached only to the last item
                ' read. When this runs, these lists must therefore hold the details of the most
                ' recently read item.
                If plstItensNF.Count > 0 Then
                    pNotaFiscal.ItensNF(plstItensNF.Count - 1).DeclaracaoImportacao = plstDeclaracaoImportacao
                    pNotaFiscal.ItensNF(plstItensNF.Count - 1).DeclaracaoExportacao = plstDeclaracaoExportacao
                    pNotaFiscal.ItensNF(plstItensNF.Count - 1).CodigoNVE = plstCodigoNVE
                End If

                ' This guard checks only the import list, yet it indexes ItensNF(Count - 1). It
                ' relies on at least one item having been read; with none, the index is -1, the
                ' indexer throws, and the Catch turns that into an ErroArquivoTXT entry.
                If plstDeclaracaoImportacao.Count > 0 Then
                    pNotaFiscal.ItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes = plstAdicoes
                End If

                ' Same nesting one level deeper: the indirect-export list goes under the last
                ' export declaration of the last item, with the same reliance on an item existing.
                If plstDeclaracaoExportacao.Count > 0 Then
                    pNotaFiscal.ItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta = plstExpIndireta
                End If
            End While

            ' The reader is closed before File.Delete further down, because deleting a file that
            ' this process still holds open fails on Windows.
            srArquivo.Close()

            stLogSistema = New LogSistemaInfo
            bllLogSistema = New LogSistemaBLL

            stLogSistema.Hora = DateTime.Now.ToLongTimeString
            ' The note number and series come from the model the parser has just filled, so they
            ' describe the last values it set.
            stLogSistema.Descricao = "Nota Fiscal [" & Convert.ToString(pNotaFiscal.B_nNF) & "] - Série [" & Convert.ToString(pNotaFiscal.B_serie) & "] do Arquivo [" & Path.GetFileNameWithoutExtension(pstrArq) & "] processada corretamente."
            bllLogSistema.Sucesso(stLogSistema)

            NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pNotaFiscal.B_nNF) & "] - Série [" & Convert.ToString(pNotaFiscal.B_serie) & "] do Arquivo [" & Path.GetFileNameWithoutExtension(pstrArq) & "] processada corretamente.", enuNotificacaoSistema.Informacao)

            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pNotaFiscal.B_nNF, pNotaFiscal.B_serie, "1", enuTipoLogNFe.OKArquivoTXT)

            ' The source text file is deleted only after parsing and logging have succeeded. On
            ' any exception it stays where it is.
            File.Delete(pstrArq)
        Catch ex As Exception
            ' Closing an already closed StreamReader is harmless, so this also covers exceptions
            ' raised after the Close in the Try.
            srArquivo.Close()

            ' Number and series are logged as 0 here because the model may be only partly filled
            ' when the error happens.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), 0, 0, "1", enuTipoLogNFe.ErroArquivoTXT)

            ' Only the message survives the rethrow; the caller gets a plain Exception whose text
            ' begins with the Sub name.
            Throw New Exception("Sub: LeituraTXT - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps NotaFiscalXmlBLL.ConverteTXTtoXML with NF-e log entries for start, OK and error. For
    ''' example, a schema folder "C:\Schemas" with version "4.00" gives the schema file
    ''' "C:\Schemas\nfe_v4.00.xsd".
    ''' </summary>
    Private Sub ConverteTXTtoXML(pstrArq As String, pdiretorio As ConfigDiretorioInfo, pNotaFiscal As NotaFiscalInfo, pstrDiretorioSchemas As String, pstrVersao As String,
                                 ByRef pstrDiretorioSerieNota As String, ByRef pstrIdChaveNFe As String)
        Try
            Dim bllNotaFiscalXml As New NotaFiscalXmlBLL

            ' The start entry is written before the conversion, so a failed conversion leaves
            ' InicioConvertidoXML followed by ErroConvertidoXML.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pNotaFiscal.B_nNF, pNotaFiscal.B_serie, "1", enuTipoLogNFe.InicioConvertidoXML)

            NotificacaoSistema(1000, "Convertendo a Nota Fiscal [" & Convert.ToString(pNotaFiscal.B_nNF) & "] - Série [" & Convert.ToString(pNotaFiscal.B_serie) & "] para XML", enuNotificacaoSistema.Informacao)

            ' The schema path is the schema folder plus the separator, "nfe_v", the version and ".xsd". The key
            ' and the series folder are passed ByRef, so the values left in them here are the ones
            ' used later for signing and sending.
            bllNotaFiscalXml.ConverteTXTtoXML(pNotaFiscal, pdiretorio, pstrDiretorioSchemas & Path.DirectorySeparatorChar & "nfe_v" & pstrVersao & ".xsd", pstrIdChaveNFe, pstrDiretorioSerieNota)

            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pNotaFiscal.B_nNF, pNotaFiscal.B_serie, "1", enuTipoLogNFe.OKConvertidoXML)

            Dim stLogSistema As New LogSistemaInfo
            Dim bllLogSistema As New LogSistemaBLL

            stLogSistema.Hora = DateTime.Now.ToLongTimeString
            stLogSistema.Descricao = "Nota Fiscal [" & Convert.ToString(pNotaFiscal.B_nNF) & "] - Série [" & Convert.ToString(pNotaFiscal.B_serie) & "] convertida para XML com sucesso."
            bllLogSistema.Sucesso(stLogSistema)
        Catch ex As Exception
            ' The error entry can use the real number and series here because LeituraTXT has
            ' already filled them in.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pNotaFiscal.B_nNF, pNotaFiscal.B_serie, "1", enuTipoLogNFe.ErroConvertidoXML)

            Throw New Exception("Sub: ConverteTXTtoXML - " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Assinar XML"
    ''' <summary>
    ''' Builds a file name that is used only in messages, then passes the type, key, directory
    ''' configuration and series folder to ConfigCertificadoBLL.Assinatura. The result depends on
    ''' the type: 0 gives key + "-nfe.xml", 3 gives key + "-car.xml", and 1, 2 and 4 through 8 give
    ''' key + ".xml". Any other value leaves the name empty. With key "K" and type 3, the messages
    ''' name "K-car.xml".
    ''' </summary>
    Private Sub AssinarXML(pintTipoNFe As Integer, pstrArq As String, pdiretorio As ConfigDiretorioInfo, pintNotaFiscal As Integer,
                           pintSerie As Integer, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String)
        Try
            Dim bllConfigCertificado As ConfigCertificadoBLL
            ' This name is never passed to Assinatura; it serves only the notifications and log
            ' descriptions below.
            Dim stringsArqAssinar As String = String.Empty

            'Tipo NFE
            If pintTipoNFe = 0 Then
                stringsArqAssinar = pstrIdChaveNFe & "-nfe.xml"
            ElseIf pintTipoNFe = 1 Then
                stringsArqAssinar = pstrIdChaveNFe & "-can.xml"
                stringsArqAssinar = pstrIdChaveNFe & ".xml"
            ElseIf pintTipoNFe = 3 Then
                stringsArqAssinar = pstrIdChaveNFe & "-car.xml"
            ElseIf (pintTipoNFe >= 4 And pintTipoNFe <= 8) Or pintTipoNFe = 2 Then
                stringsArqAssinar = pstrIdChaveNFe & ".xml"
            End If

            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, "1", enuTipoLogNFe.InicioAssinado)

            bllConfigCertificado = New ConfigCertificadoBLL

            ' The first branch holds for types 0, 1 and 3 and for any negative value, and names
            ' the note and series. The other branches name the kind of request instead.
            If pintTipoNFe < 4 And Not pintTipoNFe = 2 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "].", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 2 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para Inutilização de números de Notas Fiscais da NFe.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 4 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para Consulta da Manifestação do Destinatário.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 5 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para Evento da Manifestação do Destinatário.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 6 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para solicitação de Download da NFe.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 7 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para solicitação de Consulta do Recibo de CT-e.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 8 Then
                NotificacaoSistema(1000, "Assinando o arquivo [" & stringsArqAssinar & "] para solicitação de Desacordo de CT-e.", enuNotificacaoSistema.Informacao)
            End If

            ' The certificate check comes after the "Assinando" notification but before any
            ' signing. Its exception is caught below, logged as ErroAssinado, and rethrown with
            ' the Sub prefix.
            If SollaVia.Modelos.RalvatraInfo.semcertificado Then
                Throw New Exception("Não existe nenhum certificado selecionado.")
            End If

            ' Signing is fully delegated, and the key and series folder must be the values
            ' ConverteTXTtoXML produced for this note.
            bllConfigCertificado.Assinatura(pintTipoNFe, pstrIdChaveNFe, pdiretorio, pstrDiretorioSerieNota)

            ' The success messages use the same branching as the start messages, so a type outside
            ' 0 to 8 gets no notification at all.
            If pintTipoNFe < 4 And Not pintTipoNFe = 2 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 2 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para Inutilização de números de Notas Fiscais da NFe assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 4 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para Consulta da Manifestação do Destinatário assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 5 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para Evento da Manifestação do Destinatário assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 6 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para solicitação de Download da NFe assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 7 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para solicitação de Consulta de Recibo de CT-e assinado com sucesso.", enuNotificacaoSistema.Informacao)
            ElseIf pintTipoNFe = 8 Then
                NotificacaoSistema(1000, "Arquivo [" & stringsArqAssinar & "] para solicitação de Desacordo de CT-e assinado com sucesso.", enuNotificacaoSistema.Informacao)
            End If

            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, "1", enuTipoLogNFe.OKAssinado)

            Dim stLogSistema As New LogSistemaInfo
            Dim bllLogSistema As New LogSistemaBLL

            stLogSistema.Hora = DateTime.Now.ToLongTimeString

            ' For a type outside 0 to 8, Descricao is never set before Sucesso is called.
            If pintTipoNFe < 4 And Not pintTipoNFe = 2 Then
                stLogSistema.Descricao = "Chave NF-e [" & pstrIdChaveNFe & "] da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] assinado com sucesso."
            ElseIf pintTipoNFe = 2 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para Inutilização de números de Notas Fiscais da NFe assinado com sucesso."
            ElseIf pintTipoNFe = 4 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para Consulta da Manifestação do Destinatário assinado com sucesso."
            ElseIf pintTipoNFe = 5 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para Evento da Manifestação do Destinatário assinado com sucesso."
            ElseIf pintTipoNFe = 6 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para solicitação de Download da NFe assinado com sucesso."
            ElseIf pintTipoNFe = 7 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para solicitação de Consulta de Recibo de CT-e assinado com sucesso."
            ElseIf pintTipoNFe = 8 Then
                stLogSistema.Descricao = "Arquivo [" & stringsArqAssinar & "] para solicitação de Desacordo de CT-e assinado com sucesso."
            End If

            bllLogSistema.Sucesso(stLogSistema)
        Catch ex As Exception
            ' The error is logged with the number and series the caller supplied, not ones read
            ' from a model.
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, "1", enuTipoLogNFe.ErroAssinado)

            Throw New Exception("Sub: AssinarXML - " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Validação e Envio XML Webservice"
    ''' <summary>
    ''' Validates the signed "-nfe.xml" file against the enviNFe schema, writes the validation
    ''' result, optionally shows the DANFE for confirmation, sends the file and sorts the returned
    ''' status code. pstrStatus changes only once sending has happened. After a validation failure,
    ''' an exception or a user abort it keeps the value the caller gave it.
    ''' </summary>
    Private Sub ValidacaoEnvioXMLWebService(pstrArq As String, pdiretorio As ConfigDiretorioInfo, pintNotaFiscal As Integer, pintSerie As Integer,
                                            pstrDiretorioSchemas As String, pstrVersao As String, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String,
                                            pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pintIdXmlReceita As Integer, ByRef pstrStatus As String, pstrModeloNF As String)

        ' These are declared outside the Try so the Catch can write to the same log objects.
        ' pblnErroValidacao tells the Catch that the failure was a validation failure that has
        ' already been logged.
        Dim stLogSistema As New LogSistemaInfo
        Dim bllLogSistema As New LogSistemaBLL
        Dim pstrRetornoEnvioXMLWebService As String = String.Empty
        Dim pstrRetornoWebService As String = String.Empty
        Dim pblnErroValidacao As Boolean = False

        Try
            Dim bllWebService As WebServiceBLL

            bllWebService = New WebServiceBLL

            ' Unlike the other steps, this one passes pstrWebService in the slot where they pass
            ' "1".
            LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.InicioEnviadoRFB)

            Dim bllLogXML As New LogXMLBLL
            Dim stLogXML As New LogXMLInfo
            'Validação do schema do XML gerado

            stLogXML.LogsValidacao = bllLogXML.ValidarXML(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-nfe.xml", pstrDiretorioSchemas & Path.DirectorySeparatorChar & "enviNFe_v" & pstrVersao & ".xsd", EnumModeloDocumento.modelo_nfe)

            ' For example, diretorio_xmlassinado "D:\Assinados", series folder "S1" and key "K"
            ' validate "D:\Assinados\S1\K-nfe.xml" against enviNFe_v plus the version plus ".xsd".
            ' A False return from GeraXMLValidacaoSchema is treated as a schema failure.
            If bllLogXML.GeraXMLValidacaoSchema(pdiretorio.diretorio_validacao, stLogXML, pstrIdChaveNFe, pstrDiretorioSerieNota) = False Then
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroValidacaoRFB)

                NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com erro de validação", enuNotificacaoSistema.Aviso)

                ' The flag is set before the Throw so the Catch skips the send-error entry and
                ' record 1127. The message is still wrapped and rethrown.
                pblnErroValidacao = True

                Throw New Exception("Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] com erro de validação")
            End If

            NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] validada com sucesso", enuNotificacaoSistema.Informacao)

            stLogSistema.Hora = DateTime.Now.ToLongTimeString
            stLogSistema.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] validada com sucesso."
            bllLogSistema.Sucesso(stLogSistema)

            ' When the preview option is on and VisualizacaoDanfe returns False, that counts as a
            ' user abort. Exit Sub then returns normally without throwing, so the caller sees no
            ' exception and pstrStatus keeps its old value.
            If RalvatraInfo.visualizardanfe_antes_enviorfb Then
                If Not VisualizacaoDanfe(enuDanfe.NFe, True, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-nfe.xml", pintNotaFiscal, pintSerie) Then
                    NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] abortado pelo usuário o envio para a Receita Federal", enuNotificacaoSistema.Aviso)

                    LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroEnviadoRFB)

                    stLogSistema.Hora = DateTime.Now.ToLongTimeString
                    stLogSistema.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] abortado pelo usuário o envio para a Receita Federal"
                    bllLogSistema.Erro(stLogSistema)

                    Exit Sub
                End If
            End If

            ' pstrRetornoWebService goes in empty, and the value it has after the call becomes the
            ' "Ambiente Estadual" text in the database entries below.
            pstrRetornoEnvioXMLWebService = bllWebService.EnvioXMLWebService(pdiretorio,
                                                                                 pstrDiretorioSerieNota,
                                                                                 pstrIdChaveNFe,
                                                                                 pstrVersao,
                                                                                 pstrtpAmb,
                                                                                 pintUF,
                                                                                 pstrWebService,
                                                                                 pstrRetornoWebService,
                                                                                 pintIdXmlReceita,
                                                                                 pstrModeloNF)

            ' The status is copied before it is sorted, so the caller gets the returned code
            ' whether it counts as success, processing or failure.
            pstrStatus = pstrRetornoEnvioXMLWebService

            ' Codes 100, 110 and 150 count as success. After the Sucesso entry, the same log
            ' object is reused with ID 1014 and the returned text.
            If pstrRetornoEnvioXMLWebService = "100" Or pstrRetornoEnvioXMLWebService = "110" Or pstrRetornoEnvioXMLWebService = "150" Then
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.OKEnviadoRFB)
                NotificacaoSistema(1000, "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] transmitida/retornada com sucesso para Receita Federal do Brasil", enuNotificacaoSistema.Informacao)

                stLogSistema.Hora = DateTime.Now.ToLongTimeString

                stLogSistema.Descricao = "Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] transmitida/retornada com sucesso para Receita Federal do Brasil"

                bllLogSistema.Sucesso(stLogSistema)

                stLogSistema.ID = CStr(1014)
                stLogSistema.Descricao = "Ambiente Estadual: " & pstrRetornoWebService
                bllLogSistema.BancoDados(stLogSistema)
            ElseIf pstrRetornoEnvioXMLWebService = "103" Or pstrRetornoEnvioXMLWebService = "105" Then
                ' Codes 103 and 105 only record the processing state in the NF-e log; no
                ' notification or system log entry is written for them.
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ProcessandoEnviadoRFB)
            ElseIf pstrRetornoEnvioXMLWebService = "108" Or pstrRetornoEnvioXMLWebService = "109" Then
                ' For 108 and 109 the ID depends on the flags: svrs_ativo is checked first, then
                ' svan_ativo, and 1131 is the fallback. Hora and Descricao are not reset, so the
                ' record keeps the values from the validation entry.
                If RalvatraInfo.svrs_ativo Then
                    stLogSistema.ID = CStr(1129)
                ElseIf RalvatraInfo.svan_ativo Then
                    stLogSistema.ID = CStr(1130)
                Else
                    stLogSistema.ID = CStr(1131)
                End If

                bllLogSistema.BancoDados(stLogSistema)
            Else
                ' Any other code is logged as an error with record 1128. Exit Sub then returns
                ' without throwing, so this failure reaches the caller only through the logs and
                ' pstrStatus.
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroEnviadoRFB)
                NotificacaoSistema(1000, "Falha no envio da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] para a Receita Federal do Brasil", enuNotificacaoSistema.Aviso)
                stLogSistema.Hora = DateTime.Now.ToLongTimeString
                stLogSistema.Descricao = "Falha no envio da Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] para a Receita Federal do Brasil"
                bllLogSistema.Erro(stLogSistema)

                stLogSistema.ID = CStr(1128)
                stLogSistema.Descricao = "Ambiente Estadual: " & pstrRetornoWebService
                bllLogSistema.BancoDados(stLogSistema)

                Exit Sub
            End If
        Catch ex As Exception
            ' For failures other than validation, such as a send exception or a DANFE error, the
            ' error is logged with record 1127 and the exception message.
            If Not pblnErroValidacao Then
                LogNFe(Path.GetFileNameWithoutExtension(pstrArq), pintNotaFiscal, pintSerie, pstrWebService, enuTipoLogNFe.ErroEnviadoRFB)

                stLogSistema.ID = CStr(1127)
                stLogSistema.Descricao = "Ambiente Estadual: " & ex.Message
                bllLogSistema.BancoDados(stLogSistema)
            End If

            ' Every exception is rethrown, validation failures included, with the Sub name put in
            ' front of the message.
            Throw New Exception("Sub: ValidacaoEnvioXMLWebService - " & ex.Message)
        End Try
    End Sub
#End Region

End Class
