Imports System.IO
Imports System.Text
Imports System.Xml
Imports SollaVia.Modelos
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.WS
Imports System.Security.Cryptography
Imports System.Security.Claims
Imports System.IO.Compression
Imports System.CodeDom
Imports MySql.Data.MySqlClient
''' <summary>
''' Sends and records NF-e and CTe requests. Each public method picks the certificate, prepares
''' the send file and calls the authority. It then reads the return file and updates the MySQL
''' row of the current client profile. Every failure is rethrown as a plain Exception that keeps
''' only the original message.
''' </summary>
Public Class WebServiceDAL : Implements IWebService

    ''' <summary>
    ''' Sends one note and records the outcome. The steps are: certificate check, copy and load of
    ''' the signed note, service check and send in RecepcaoNFe, then RecepcaoNFeDB reading the send
    ''' return. A pintIdXmlReceita of 0 means a first submission, which inserts a tracking row, and
    ''' a positive id re-sends an existing row. The result is the batch status from
    ''' &lt;key&gt;-env-lot-ret.xml, the service status when the service was not 107, or an empty
    ''' string when no send return file was found.
    ''' </summary>
    Public Function EnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                       ByRef pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.EnvioXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            ' SelecionarCertificado fills the new X509Certificate2 it is given and reports success
            ' as a Boolean. A False result throws before any file is copied, so a missing
            ' certificate leaves the send folder and the database untouched.
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 0 copies <key>-nfe.xml from the signed folder of the series to
            ' <key>-env-lot.xml in the send folder and loads that copy into xmlDocNFe. The same
            ' document is what Recepcao sends and what a new tracking row stores in nfe_envio_xml.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, 0)
            ' RecepcaoNFe runs first as the argument and sends the note. RecepcaoNFeDB then
            ' reads the send return and records it. pstrnRec comes back filled only when the
            ' batch was received.
            strRetorno = RecepcaoNFeDB(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrnRec, pstrWebService, pintIdXmlReceita, RecepcaoNFe(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao,
                                                                                                                                                 pstrtpAmb, pintUF, pstrWebService, pintIdXmlReceita, objCertificado, pstrModeloNF))
            Return strRetorno
        Catch ex As Exception
            ' Any failure, including the certificate check, the file copy or a database error,
            ' leaves as a new Exception with the same message. Work already done, such as an
            ' inserted row or a copied file, stays in place.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks the service status, inserts the tracking row for a new note, then sends the
    ''' batch. The result is the service status, not the batch status.
    ''' </summary>
    Private Function RecepcaoNFe(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pintIdXmlReceita As Integer,
                                 pinfoCertificado As X509Certificate2, pstrModeloNF As String) As String
        Try
            Dim objRecepcaoWS As New RecepcaoWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            ' pstrModeloNF reaches only the status check below. Recepcao is given strModelo
            ' instead, whose starting value is the one kept on a re-send.
            Dim strModelo As String = "55"
            ' The status is cached per version, environment and web service number. pstrVersao,
            ' pstrtpAmb and pstrWebService therefore also choose which cache row decides whether
            ' this send goes out.
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, pstrVersao, pintUF, objStatusServico, pstrModeloNF)
            ' Nothing is sent unless the service status is 107. Any other status is returned
            ' to the caller as the result.
            If objStatusServico.cStat = "107" Then
                ' A zero row id means a new submission. A row is inserted with send status 1
                ' and no receipt before the request goes out. RecepcaoNFeDB later finds that
                ' row again by series, environment, number and recipient document, so those
                ' values must match what it filters on.
                If (pintIdXmlReceita = 0) Then
                    Dim strSQLAtualizar As String = String.Empty
                    Dim objDbCommandAtualizar As MySqlCommand
                    Dim dst1 As New DataSet
                    ' Without the send file, nothing is inserted or sent and the service
                    ' status is returned.
                    If Not System.IO.File.Exists(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot.xml") Then Return objStatusServico.cStat
                    ' ReadXml turns each element of the send file into a table named after it, so
                    ' dest, enviNFe and ide are reached by those element names. Only row 0 of each
                    ' is read, so a batch holding more than one note is recorded from its first.
                    dst1.ReadXml(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot.xml")
                    Dim strCnpj As String = String.Empty
                    ' The recipient document prefers CNPJ and falls back to CPF. Without a dest
                    ' table the value stays empty, and RecepcaoNFeDB repeats this same logic so
                    ' that its lookup matches the stored value, empty or not.
                    If (dst1.Tables("dest") IsNot Nothing) Then
                        If (dst1.Tables("dest").Columns("CNPJ") IsNot Nothing) Then
                            strCnpj = dst1.Tables("dest").Rows(0)("CNPJ").ToString
                        ElseIf dst1.Tables("dest").Columns("CPF") IsNot Nothing Then
                            strCnpj = dst1.Tables("dest").Rows(0)("CPF").ToString
                        End If
                    End If
                    Dim intLote As Integer = 0
                    If (dst1.Tables("enviNFe") IsNot Nothing) Then
                        If (dst1.Tables("enviNFe").Columns("idLote") IsNot Nothing) Then
                            ' idLote is parsed with Convert.ToInt32, so a non-numeric batch id or
                            ' one beyond the Int32 range throws and no row is inserted. Without
                            ' the table or the column, the lot stays 0.
                            intLote = Convert.ToInt32(dst1.Tables("enviNFe").Rows(0)("idLote").ToString)
                        End If
                    End If
                    ' The model is read from the note only for a new row. When a row id is
                    ' given, the model sent stays "55".
                    strModelo = dst1.Tables("ide").Rows(0)("mod").ToString
                    ' Series, environment and number are bound as parameters. The emission date,
                    ' recipient document and name, key and XML are escaped and concatenated. The
                    ' key is stored with "NFe" removed, the form every later update filters
                    ' chave_nfe on. The recipient name is read from dest without a check, so this
                    ' insert needs a dest table. The row starts with send status 1, one attempt,
                    ' envio_inicio set to now, no receipt and contingencia 1.
                    strSQLAtualizar = "insert into xml_receita (nf_serie, tipo_ambiente, nota_fiscal, data_emissao, cnpj, nome_cliente, chave_nfe, " + _
                        "id_perfil_cliente, nfe_envio_xml, lote, nfe_envio_status, envio_inicio, envio_tentativas, recibo_envio, recibo_data, contingencia) " + _
                        "values (@serie,@tpAmb,@nNF,'" + _
                        MySqlHelper.EscapeString(dst1.Tables("ide").Rows(0)("dhEmi").ToString) + "','" + MySqlHelper.EscapeString(strCnpj) + "','" + MySqlHelper.EscapeString(dst1.Tables("dest").Rows(0)("xNome").ToString) + "','" + MySqlHelper.EscapeString(pstrIdChaveNFe.Replace("NFe", String.Empty)) + "'," + _
                        RalvatraInfo.id_perfil_cliente.ToString + ",'" + MySqlHelper.EscapeString(pxmlDocNFe.OuterXml) + "'," + intLote.ToString + ",1, now(), 1, null, null, 1) "

                    If strSQLAtualizar <> String.Empty Then
                        ' CriarCommand creates the command with the profile's database user and
                        ' password from RalvatraInfo. The three named placeholders are then bound
                        ' as text values taken from ide row 0.
                        objDbCommandAtualizar = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                        objDbCommandAtualizar.Parameters.AddWithValue("@serie", dst1.Tables("ide").Rows(0)("serie").ToString)
                        objDbCommandAtualizar.Parameters.AddWithValue("@tpAmb", dst1.Tables("ide").Rows(0)("tpAmb").ToString)
                        objDbCommandAtualizar.Parameters.AddWithValue("@nNF", dst1.Tables("ide").Rows(0)("nNF").ToString)
                        ' The insert is executed before the request goes out. If Recepcao then
                        ' fails and throws, RecepcaoNFeDB does not run for this attempt, and the
                        ' row stays with send status 1 and no receipt.
                        Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
                    End If
                End If
                ' The loaded document is passed as it is. The send return that RecepcaoNFeDB reads
                ' afterwards is looked up in diretorio_comunicacao as <key>-env-lot-ret.xml.
                blnRetorno = objRecepcaoWS.Recepcao(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, pstrVersao, strModelo)
                If Not blnRetorno Then Throw New Exception("Falha na Recepção da NFe")
                ' Both branches give back the service status. A successful send is therefore
                ' reported as 107, and RecepcaoNFeDB tells a sent batch from a skipped one only by
                ' that value.
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Polls the receipt of an earlier send and records the protocol result.
    ''' </summary>
    Public Function RetornoEnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                       pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.RetornoEnvioXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim strtpAmb As String = String.Empty
            Dim strnRec As String = String.Empty
            ' Without a receipt, both receipt and environment come from the send return file.
            ' If that file is missing, both stay empty and the poll is sent with an empty
            ' nRec.
            If (pstrnRec = String.Empty) Then
                RetornaReciboXmlDocNFe(strtpAmb, strnRec, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe)
            Else
                ' When a receipt is given, the caller's environment is used unchanged. Otherwise
                ' the environment read from the send return replaces pstrtpAmb for both the status
                ' check and the poll.
                strtpAmb = pstrtpAmb
                strnRec = pstrnRec
            End If
            ' RetRecepcao runs first as the argument and sends the poll. RetRecepcaoNFeDB then
            ' reads <key>-pro-rec-ret.xml. It does not look at the status it receives, so the poll
            ' return on disk decides what is recorded.
            strRetorno = RetRecepcaoNFeDB(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pintIdXmlReceita, RetRecepcao(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, strtpAmb, pintUF, pstrWebService, strnRec, objCertificado, pstrModeloNF))
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends one receipt poll. The status check uses the same version, environment and UF as the
    ''' poll, and the consReciNFe body from NFeDadosMsg is built only when the status is 107. The
    ''' result is the service status. It throws only when the service was 107 and the poll call
    ''' returned False.
    ''' </summary>
    Private Function RetRecepcao(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                 pstrnRec As String, pinfoCertificado As X509Certificate2, pstrModeloNF As String) As String
        Try
            Dim objRetRecepcaoNFeWS As New RetRecepcaoWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, pstrVersao, pintUF, objStatusServico, pstrModeloNF)
            If objStatusServico.cStat = "107" Then
                blnRetorno = objRetRecepcaoNFeWS.RetRecepcao(pinfoCertificado, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, pstrVersao, NFeDadosMsg(pstrVersao, pstrtpAmb, pstrnRec), pstrModeloNF)
                If Not blnRetorno Then Throw New Exception("Falha no Retorno da Recepção da NFe")
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Voids a number range through the same three steps as a send: copy and load, service check
    ''' and request in Inutilizacao, then RetInutilizacaoNFeDB reading the reply. pstrDiretorio
    ''' takes the place of the series folder, and pstrIdChaveNFe names the files. pstrnRec is passed
    ''' by value, so the protocol held in the reply is not returned to the caller.
    ''' </summary>
    Public Function InutilizacaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String,
                                              pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.InutilizacaoXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 2 copies <key>.xml from the signed folder to <key>-ped.xml in the send folder,
            ' the request name XMLProcNFe reads later.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrIdChaveNFe, 2)
            ' RetInutilizacaoNFeDB does not use the status argument, so what it records comes only
            ' from <key>-ret.xml.
            strRetorno = RetInutilizacaoNFeDB(pdiretorio, pstrDiretorio, pstrIdChaveNFe, pstrnRec, pstrWebService, pintIdXmlReceita, Inutilizacao(xmlDocNFe, pdiretorio, pstrDiretorio, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, objCertificado, pstrModeloNF))
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Cancels a note. The certificate is also passed on to RetCancelamentoNFeDB, because a 573
    ''' reply makes that method consult the note's situation itself before recording anything.
    ''' </summary>
    Public Function CancelamentoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String,
                                              pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.CancelamentoXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 1 copies <key>-can.xml to <key>-ped-can.xml. XMLProcNFe later reads that
            ' request name for the procCancNFe file.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, 1)
            strRetorno = RetCancelamentoNFeDB(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrnRec, pstrWebService, pintIdXmlReceita, Cancelamento(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, objCertificado, pstrModeloNF), objCertificado)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the voiding request once the status is 107, and throws when the call returns False.
    ''' With any other service status nothing is sent, and that status goes back to the caller.
    ''' </summary>
    Private Function Inutilizacao(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                       pinfoCertificado As X509Certificate2, pstrModeloNF As String) As Boolean
        Try
            Dim objInutilizacao As New InutilizacaoWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, pstrVersao, pintUF, objStatusServico, pstrModeloNF)
            If objStatusServico.cStat = "107" Then
                blnRetorno = objInutilizacao.Inutilizacao(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, pstrVersao, pstrModeloNF)
                If Not blnRetorno Then Throw New Exception("Falha na Inutilização da NFe")
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the cancellation event when the status is 107. The status check still uses pstrVersao,
    ''' so the cache row consulted depends on the caller's version even though the event itself goes
    ''' out under a fixed one.
    ''' </summary>
    Private Function Cancelamento(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                       pinfoCertificado As X509Certificate2, pstrModeloNF As String) As Boolean
        Try
            Dim objCancelamento As New CancelamentoWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, pstrVersao, pintUF, objStatusServico, pstrModeloNF)
            If objStatusServico.cStat = "107" Then
                ' The cancellation event is always sent as version "1.00", whatever pstrVersao
                ' says.
                blnRetorno = objCancelamento.Cancelamento(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, "1.00", pstrModeloNF)
                If Not blnRetorno Then Throw New Exception("Falha no Cancelamento da NFe")
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends a correction letter and records it. Type 3 files are used: &lt;key&gt;-car.xml becomes
    ''' &lt;key&gt;-ped-car.xml, and RetCartaCorrecaoNFeDB reads &lt;key&gt;-car-ret.xml afterwards.
    ''' </summary>
    Public Function CartaCorrecaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String,
                                              pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.CartaCorrecaoXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, 3)
            strRetorno = RetCartaCorrecaoNFeDB(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrnRec, pstrWebService, pintIdXmlReceita, CartaCorrecao(xmlDocNFe, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, objCertificado, pstrModeloNF))
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the correction letter when the status is 107 and throws if the call fails. Otherwise
    ''' only the service status is returned, and nothing is sent.
    ''' </summary>
    Private Function CartaCorrecao(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String,
                                       pinfoCertificado As X509Certificate2, pstrModeloNF As String) As Boolean
        Try
            Dim objCartaCorrecao As New CartaCorrecaoWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, pstrVersao, pintUF, objStatusServico, pstrModeloNF)
            If objStatusServico.cStat = "107" Then
                ' The correction letter is always sent as version "1.00".
                blnRetorno = objCartaCorrecao.CartaCorrecao(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, "1.00", pstrModeloNF)
                If Not blnRetorno Then Throw New Exception("Falha no Envio da Carta de Correção da NFe")
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds a cabecMsg header. pstrVersao goes into versaoDados, while the header's own versao
    ''' attribute stays "1.02". For example, "1.10" gives
    ''' &lt;versaoDados&gt;1.10&lt;/versaoDados&gt; inside a versao="1.02" header.
    ''' </summary>
    Private Function NFeCabecMsg(pstrVersao As String) As XmlDocument
        Try
            Dim strXml As String = String.Empty
            ' Only versions starting with "1" get a header. Any other version leaves the
            ' string empty, and LoadXml throws.
            If Left(pstrVersao, 1) = "1" Then
                strXml = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" +
                    "<cabecMsg xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.02"">" +
                        "<versaoDados>" + pstrVersao + "</versaoDados>" +
                    "</cabecMsg>"
            End If
            Dim xmlDocCabecMsg As New XmlDocument : xmlDocCabecMsg.LoadXml(strXml)
            Return xmlDocCabecMsg
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the consStatServ request. Values are concatenated without escaping, so they must hold
    ''' no XML markup characters or LoadXml throws. For example, version "4.00", tpAmb "2" and UF 35
    ''' give versao="4.00", &lt;tpAmb&gt;2&lt;/tpAmb&gt; and &lt;cUF&gt;35&lt;/cUF&gt;, and xServ is
    ''' always STATUS.
    ''' </summary>
    Private Function NFeStatusServico(pstrVersao As String, pstrtpAmb As String, pintUF As Integer) As XmlDocument
        Try
            Dim strXml As String = String.Empty
            strXml = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" +
                    "<consStatServ xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""" + pstrVersao + """>" +
                        "<tpAmb>" + pstrtpAmb + "</tpAmb>" +
                        "<cUF>" + pintUF.ToString + "</cUF>" +
                        "<xServ>STATUS</xServ>" +
                    "</consStatServ>"
            Dim xmlDocStatusServico As New XmlDocument : xmlDocStatusServico.LoadXml(strXml)
            Return xmlDocStatusServico
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds consReciNFe for a receipt poll. An empty receipt still yields a well-formed
    ''' &lt;nRec&gt;&lt;/nRec&gt;, so the poll is sent and the authority's reply decides the
    ''' outcome.
    ''' </summary>
    Private Function NFeDadosMsg(pstrVersao As String, pstrTpAmb As String, pstrRec As String) As XmlDocument
        Try
            Dim strXml As String = String.Empty
            strXml = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" +
                        "<consReciNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""" + pstrVersao + """>" +
                            "<tpAmb>" + pstrTpAmb + "</tpAmb>" +
                            "<nRec>" + pstrRec + "</nRec>" +
                    "</consReciNFe>"
            Dim xmlDocNFeDadosMsg As New XmlDocument : xmlDocNFeDadosMsg.LoadXml(strXml)
            Return xmlDocNFeDadosMsg
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the send return, records it on the tracking row, and returns the batch status, or
    ''' the service status when nothing was sent.
    ''' </summary>
    Private Function RecepcaoNFeDB(ByRef pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, ByRef pstrnRec As String, pstrWebService As String,
                                   pintIdXmlReceita As Integer, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            ' The literal text "null" is placed into the SQL as is, so it must never be
            ' quoted.
            Dim strRecibo_data As String = "null"
            Dim dst1 As New DataSet
            ' The return file is read only after a real send. For any other service status, that
            ' status becomes the result and goes through the same row handling below. For example,
            ' a service status of 108 skips the file, becomes strRetorno and then takes the
            ' contingency path when a row is found.
            If pstrStatusServico = "107" Then
                ' Without the send return file, an empty status is returned and no row is
                ' touched.
                If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot-ret.xml") Then Return strRetorno
                dst1.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot-ret.xml")
                ' Only row 0 of retEnviNFe is read. Its cStat is the batch status that selects the
                ' update built below.
                strRetorno = dst1.Tables.Item("retEnviNFe").Rows(0).Item("cStat").ToString
            Else
                strRetorno = pstrStatusServico
            End If
            Dim strSQLAtualizar As String = String.Empty
            Dim objDbCommandAtualizar As MySqlCommand
            ' intAction is set to 2 only when a row that may still take this result is found. With
            ' 0, the received, processing and contingency statuses are returned without any
            ' update.
            Dim intAction As Integer = 0
            ' Without a row id, this looks up the row inserted just before sending. The filter
            ' matches that insert: tipo 0, send status 1, recibo_envio null, the same series,
            ' environment, number and recipient CNPJ/CPF. If nothing matches, intAction stays
            ' 0 and no analysed status is written.
            If (pintIdXmlReceita = 0) Then
                Dim dst2 As New DataSet
                ' A missing send file returns the status here before any row lookup, so nothing is
                ' written even for a final status.
                If Not System.IO.File.Exists(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot.xml") Then Return strRetorno
                dst2.ReadXml(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot.xml")


                Dim strCnpj As String = String.Empty
                If (dst2.Tables("dest") IsNot Nothing) Then
                    If (dst2.Tables("dest").Columns("CNPJ") IsNot Nothing) Then
                        strCnpj = dst2.Tables("dest").Rows(0)("CNPJ").ToString
                    ElseIf dst2.Tables("dest").Columns("CPF") IsNot Nothing Then
                        strCnpj = dst2.Tables("dest").Rows(0)("CPF").ToString
                    End If
                End If
                Dim intLote As Integer = 0
                If (dst2.Tables("enviNFe") IsNot Nothing) Then
                    If (dst2.Tables("enviNFe").Columns("idLote") IsNot Nothing) Then
                        intLote = Convert.ToInt32(dst2.Tables("enviNFe").Rows(0)("idLote").ToString)
                    End If
                End If
                ' The CNPJ or CPF is escaped into the text, while series, environment and number
                ' are bound. tipo 0 and suspensa 0 limit the match to active submission rows, and
                ' limit 1 takes one of them when several share these values.
                strSQLAtualizar = "select id_xml_receita from xml_receita where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and tipo = 0 and suspensa = 0 and nf_serie = @serie and nfe_envio_status = 1 and tipo_ambiente = @tpAmb and nota_fiscal = @nNF and cnpj = '" + MySqlHelper.EscapeString(strCnpj) + "' and recibo_envio is null limit 1 "
                If strSQLAtualizar <> String.Empty Then
                    objDbCommandAtualizar = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                    objDbCommandAtualizar.Parameters.AddWithValue("@serie", dst2.Tables("ide").Rows(0)("serie").ToString())
                    objDbCommandAtualizar.Parameters.AddWithValue("@tpAmb", dst2.Tables("ide").Rows(0)("tpAmb").ToString())
                    objDbCommandAtualizar.Parameters.AddWithValue("@nNF", dst2.Tables("ide").Rows(0)("nNF").ToString())
                    ' The reader is disposed by Using before the update command is created further
                    ' down, so the connection is free for it.
                    Using objDbDataReaderSerial As MySqlDataReader = DataBase.ExecuteReader(objDbCommandAtualizar)
                        If objDbDataReaderSerial.Read() Then
                            ' The id found here replaces the zero passed in. The suspension
                            ' branch below tests pintIdXmlReceita > 0, so it can then close
                            ' this row too.
                            pintIdXmlReceita = CInt(objDbDataReaderSerial.Item("id_xml_receita"))
                            intAction = 2
                        End If
                    End Using
                End If
                strSQLAtualizar = String.Empty
            Else
                ' The given id is accepted only if the row belongs to this profile, is an active
                ' submission row and has no return status yet.
                strSQLAtualizar = "select count(*) as qtd from xml_receita where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and tipo = 0 and suspensa = 0 and id_xml_receita = " + pintIdXmlReceita.ToString + " and nfe_retorno_status is null"
                If strSQLAtualizar <> String.Empty Then
                    objDbCommandAtualizar = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                    Using objDbDataReaderSerial As MySqlDataReader = DataBase.ExecuteReader(objDbCommandAtualizar)
                        If objDbDataReaderSerial.Read Then
                            ' A known row is only updated while it still has no return status.
                            ' Once a return is recorded, a later send result cannot overwrite
                            ' it.
                            If objDbDataReaderSerial("qtd") > 0 Then
                                intAction = 2
                            End If
                        End If
                    End Using
                End If
                strSQLAtualizar = String.Empty
            End If
            'returns being analyzed
            If strRetorno = "103" Or strRetorno = "105" Or strRetorno = "108" Or strRetorno = "109" Then
                ' 105 LOTE EM PROCESSAMENTO
                ' 103 LOTE RECEBIDO COM SUCESSO
                If (strRetorno = "103") Then
                    ' The receipt goes back to the caller through pstrnRec and is stored as a
                    ' quoted SQL literal.
                    pstrnRec = dst1.Tables("infRec").Rows(0).Item("nRec").ToString
                    strRecibo_data = "'" + MySqlHelper.EscapeString(pstrnRec) + "'"
                End If
                Dim strFieldReciboEnvio As String = String.Empty
                Dim strFieldContingencia As String = String.Empty
                Dim strFieldReciboData As String = String.Empty
                ' Without a usable row, the received, processing, 108 and 109 results leave the
                ' database as it is, and only the status is returned.
                If intAction = 2 Then
                    'retornos para retornar contingencia
                    If (strRetorno = "108" Or strRetorno = "109") Then
                        ' Contingency choice runs through the active alternatives in order
                        ' against the current web service number. For example, with
                        ' pstrWebService "2" and svrs and svan both active, the first test
                        ' fails (2 > 1) and the second sets contingencia = 3. If none applies,
                        ' the value falls back to 1.
                        If (RalvatraInfo.svrs_ativo And Convert.ToInt32(pstrWebService) <= 1) Then
                            ' Each contingency fragment ends in a comma and a space, because it is
                            ' spliced into the SET list just before recibo_envio.
                            strFieldContingencia = "contingencia = 2, "
                        ElseIf (RalvatraInfo.svan_ativo And Convert.ToInt32(pstrWebService) <= 2) Then
                            strFieldContingencia = "contingencia = 3, "
                        ElseIf (RalvatraInfo.scan_ativo And Convert.ToInt32(pstrWebService) <= 3) Then
                            strFieldContingencia = "contingencia = 4, "
                        Else
                            strFieldContingencia = "contingencia = 1, "
                        End If
                    End If
                    If (strRetorno = "103") Then
                        ' The "T" between date and time becomes a space for MySQL. For
                        ' example, "AAAA-MM-DDThh:mm:ss" becomes "AAAA-MM-DD hh:mm:ss".
                        strFieldReciboData = "'" + MySqlHelper.EscapeString(dst1.Tables("retEnviNFe").Rows(0).Item("dhRecbto").ToString.Replace("T", " ")) + "'"
                        strRecibo_data = "'" + MySqlHelper.EscapeString(dst1.Tables("infRec").Rows(0).Item("nRec").ToString) + "'"
                    Else
                        ' For 105, 108 and 109, both the receipt and its date are written as SQL
                        ' null. RetRecepcaoNFeDB only updates rows that have a receipt, so a row
                        ' left here without one is not closed by a later poll.
                        strRecibo_data = "null"
                        strFieldReciboData = "null"
                    End If
                    ' Worked example for 103 with receipt R and date D: set nfe_envio_status =
                    ' '103', envio_tentativas = envio_tentativas + 1, recibo_envio = 'R',
                    ' recibo_data = 'D', filtered by profile, tipo 0, suspensa 0 and the row id.
                    ' The attempt counter rises by one on each analysed result.
                    strSQLAtualizar = "update xml_receita set nfe_envio_status = @cStat, envio_tentativas = envio_tentativas + 1, " + strFieldContingencia + " recibo_envio = " + strRecibo_data + ", recibo_data = " + strFieldReciboData + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and tipo = 0 and suspensa = 0 and id_xml_receita = " + pintIdXmlReceita.ToString
                End If
            Else
                ' Any other batch status is final. The row is suspended with that status and
                ' envio_fim is set. When no id was given and none was found, pintIdXmlReceita is
                ' still 0 and nothing is written.
                If (pintIdXmlReceita > 0) Then
                    strSQLAtualizar = "update xml_receita set nfe_envio_status = @cStat, envio_tentativas = envio_tentativas + 1, suspensa = 1, envio_fim = Now() where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and tipo = 0 and suspensa = 0 and id_xml_receita = " + pintIdXmlReceita.ToString
                End If
            End If
            ' @cStat is bound to strRetorno whichever statement was built, so the stored status
            ' always equals the value this method returns.
            If strSQLAtualizar <> String.Empty Then
                objDbCommandAtualizar = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
                Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records the poll result. Authorized notes get the protocol and the procNFe XML, while
    ''' other results either keep the row for a retry or suspend it.
    ''' </summary>
    Private Function RetRecepcaoNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrWebService As String,
                                   pintIdXmlReceita As Integer, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst1 As New DataSet
            ' The poll return is read from diretorio_comunicacao. When it is missing, nothing is
            ' updated and an empty status is returned.
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml") Then Return strRetorno
            dst1.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml")
            ' The first status read is the batch status in retConsReciNFe row 0. It decides which
            ' branch builds the SET list.
            strRetorno = dst1.Tables("retConsReciNFe").Rows(0).Item("cStat").ToString
            Dim strUpdate As String = String.Empty
            Dim strSQLAtualizar As String
            Dim objDbCommandAtualizar As MySqlCommand
            If (strRetorno = "104") Then
                ' Status 104 only says the batch was processed. The status that decides the
                ' note comes from the protocol row and replaces strRetorno from here on, so
                ' the update and the caller see the protocol status.
                strRetorno = dst1.Tables("infProt").Rows(0).Item("cStat").ToString
                If (strRetorno = "100" Or strRetorno = "110") Then
                    ' XMLProcNFe type 0 builds nfeProc from <key>-env-lot.xml and this poll
                    ' return, writes it to the input folder and returns the document stored in
                    ' nfe_retorno_xml. The version passed is the reply's versao attribute, which
                    ' also names the output file.
                    Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(0, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, dst1.Tables("infProt").Rows(0).Item("nProt").ToString, dst1.Tables("retConsReciNFe").Rows(0).Item("versao").ToString)
                    strUpdate = "nro_protocolo = '" + MySqlHelper.EscapeString(dst1.Tables("infProt").Rows(0).Item("nProt").ToString) + "', " +
                        "nfe_retorno_status = @cStat, " +
                        "nfe_retorno_xml = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "', " +
                        "envio_fim = now() "
                Else
                    ' For these two protocol statuses the method returns without any update.
                    ' The row stays active with its receipt, so it can be polled again.
                    If (strRetorno = "204" Or strRetorno = "539") Then Return strRetorno
                    ' Any other protocol status is final for the row. It is stored as the return
                    ' status, and the row is suspended.
                    strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
                End If
            ElseIf (strRetorno = "106" Or strRetorno = "105") Then
                ' These statuses keep the row active and count a retry. 106 also clears the
                ' receipt, so the note can be sent again.
                strUpdate = "nfe_envio_status = @cStat, " + "envio_tentativas = envio_tentativas + 1 "
                If (strRetorno = "106") Then
                    strUpdate += ", recibo_envio = null "
                End If
            ElseIf (strRetorno = "108" Or strRetorno = "109") Then
                ' This contingency fragment has no trailing comma because it ends the SET list.
                ' The receipt is left in place, unlike the 106 case.
                strUpdate = "nfe_envio_status = @cStat, " +
                    "envio_tentativas = envio_tentativas + 1, "
                If (RalvatraInfo.svrs_ativo And Convert.ToInt32(pstrWebService) <= 1) Then
                    strUpdate += "contingencia = 2"
                ElseIf (RalvatraInfo.svan_ativo And Convert.ToInt32(pstrWebService) <= 2) Then
                    strUpdate += "contingencia = 3"
                ElseIf (RalvatraInfo.scan_ativo And Convert.ToInt32(pstrWebService) <= 3) Then
                    strUpdate += "contingencia = 4"
                Else
                    strUpdate += "contingencia = 1"
                End If
            Else
                ' Every other batch status is stored as the return status and suspends the row.
                strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
            End If
            Dim whereId As String = String.Empty
            ' With id 0 the update is not limited to one row. Every active submission row of this
            ' key that has a receipt and no return status is changed.
            If pintIdXmlReceita > 0 Then
                whereId = "and id_xml_receita = " + pintIdXmlReceita.ToString + " "
            End If
            ' Batch status 104 also restricts the update to the receipt number in the response.
            ' strRetorno holds the protocol status by now, so the batch status is read again. A
            ' poll result then only closes the row that was sent under that receipt, even when
            ' the same key has other rows.
            If (dst1.Tables("retConsReciNFe").Rows(0).Item("cStat").ToString = "104") Then
                whereId += "and recibo_envio = '" + MySqlHelper.EscapeString(dst1.Tables("retConsReciNFe").Rows(0).Item("nRec").ToString) + "' "
            End If
            strSQLAtualizar = String.Empty
            ' Worked example for batch 104 with receipt R, key "NFeK" and id 12: update
            ' xml_receita set ... where id_perfil_cliente = P and chave_nfe = 'K' and tipo = 0 and
            ' suspensa = 0 and recibo_envio is not null and nfe_retorno_status is null and
            ' id_xml_receita = 12 and recibo_envio = 'R'.
            strSQLAtualizar = "update xml_receita set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(pstrIdChaveNFe.Replace("NFe", String.Empty)) +
                "' and tipo = 0 and suspensa = 0 and recibo_envio is not null and nfe_retorno_status is null " + whereId
            objDbCommandAtualizar = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            ' When no row matches, for example because it was already closed, the statement
            ' changes nothing and the status is still returned.
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a cancellation result. A duplicate (573) starts recovery of the earlier
    ''' cancellation from the note's situation.
    ''' </summary>
    Private Function RetCancelamentoNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrnRec As String,
                                          pstrWebService As String, pintIdXmlReceita As Integer, pstrStatusServico As String, pinfoCertificado As X509Certificate2) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst As New DataSet
            ' The cancellation reply is <key>-can-ret.xml in the communication folder. Without it,
            ' an empty status is returned and no row changes.
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml") Then Return strRetorno
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml")
            ' The event status is read from infEvento row 0, the first event in the reply.
            strRetorno = dst.Tables("infEvento").Rows(0).Item("cStat").ToString
            Dim strUpdate As String = String.Empty
            If (strRetorno = "135" Or strRetorno = "155") Then
                ' pstrnRec is a by-value parameter, so the protocol placed here stays local to
                ' this call.
                pstrnRec = dst.Tables("infEvento").Rows(0).Item("nProt").ToString
                ' XMLProcNFe type 1 writes the procCancNFe file from <key>-ped-can.xml and the
                ' reply, and gives back the reply alone for nfe_retorno_xml. The reply's retEvento
                ' versao names the file.
                Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(1, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, dst.Tables("infEvento").Rows(0).Item("nProt").ToString, dst.Tables("retEvento").Rows(0).Item("versao").ToString)
                strUpdate = "nro_protocolo = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("nProt").ToString) + "', " +
                    "nfe_retorno_status = @cStat, " +
                    "nfe_retorno_xml = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "', " +
                    "envio_fim = now() "
            ElseIf (strRetorno = "106") Then
                ' 106 keeps the row active, clears its receipt and counts one more attempt.
                strUpdate = "nfe_envio_status = @cStat, " + "envio_tentativas = envio_tentativas + 1, " + "recibo_envio = null "
            ElseIf (strRetorno = "108" Or strRetorno = "109") Then
                strUpdate = "nfe_envio_status = @cStat, " +
                    "envio_tentativas = envio_tentativas + 1, "
                If (RalvatraInfo.svrs_ativo And Convert.ToInt32(pstrWebService) <= 1) Then
                    strUpdate += "contingencia = 2"
                ElseIf (RalvatraInfo.svan_ativo And Convert.ToInt32(pstrWebService) <= 2) Then
                    strUpdate += "contingencia = 3"
                ElseIf (RalvatraInfo.scan_ativo And Convert.ToInt32(pstrWebService) <= 3) Then
                    strUpdate += "contingencia = 4"
                Else
                    strUpdate += "contingencia = 1"
                End If
            ElseIf strRetorno = "573" Then
                ' The log entry is written before the consultation, so it remains even when the
                ' recovery throws afterwards.
                Dim objLogSistemaInfo As New LogSistemaInfo
                Dim objLogSistemaDAL As New LogSistemaDAL
                objLogSistemaInfo.Hora = System.DateTime.Now.ToLongTimeString
                objLogSistemaInfo.Descricao = "Cancelamento da NFe com a chave[" + pstrIdChaveNFe.Replace("NFe", String.Empty) + "] rejeitada pela a Receita Federal do Brasil por duplicidade de envio. Iniciando processo de recuperação do cancelamento original."
                objLogSistemaDAL.Erro(objLogSistemaInfo)

                ' A duplicate cancellation is recovered by asking the authority for the note's
                ' current situation. The environment and the organ code come from the rejected
                ' event, and the organ code is used as the UF.
                strRetorno = ConsultaSituacaoNFe(pinfoCertificado, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, dst.Tables("infEvento").Rows(0).Item("tpAmb").ToString, dst.Tables("infEvento").Rows(0).Item("cOrgao"))
                If (strRetorno = "135" Or strRetorno = "155") Then
                    ' The consultation reply is read here as a DataSet for the protocol and the
                    ' date, and again below as raw XML for the stored event.
                    If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-con-sit-nfe.xml") Then Return strRetorno
                    Dim dst1 As New DataSet
                    dst1.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-con-sit-nfe.xml")
                    ' The relation id is read as text and converted to Integer implicitly, then
                    ' written back into the Select filter as a number.
                    Dim intRetEvento As Integer = dst1.Tables("retEvento").Rows(0).Item("retEvento_Id").ToString
                    ' ReadXml adds a retEvento_Id column to link nested rows to their parent.
                    ' This keeps only the events under the first retEvento.
                    Dim dr() As DataRow = dst1.Tables("infEvento").Select("retEvento_Id = " + intRetEvento.ToString)
                    Dim intCount As Integer
                    Dim dtCancelamentoAnterior As Date?
                    ' dtCancelamentoAnterior is a nullable date. When no event row matches, the
                    ' loop never runs, pstrnRec keeps its earlier value and the date stays
                    ' Nothing, which String.Format turns into an empty string in data_emissao
                    ' below.
                    For intCount = 0 To dr.GetUpperBound(0)
                        ' Columns 16 and 17 are read by position, so the result depends on the
                        ' column order ReadXml infers from the consultation file. The loop
                        ' stops at the first row with a non-empty protocol. The last date read
                        ' is the one written.
                        dtCancelamentoAnterior = CDate(String.Format("{0:dd/MM/yyyy}", dr(intCount).Item(16)))
                        pstrnRec = dr(intCount).Item(17).ToString
                        If Not String.IsNullOrEmpty(pstrnRec) Then Exit For
                    Next
                    ' The same reply is loaded again as raw XML, because the recovered event has
                    ' to be copied as markup rather than rebuilt from DataSet rows.
                    Dim procCancelamentoprot As New XmlDocument : procCancelamentoprot.Load(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-con-sit-nfe.xml")
                    ' The recovered event is taken by position: the last procEventoNFe of the
                    ' consultation root (the cancellation), then its child 1, the retEvento.
                    Dim procCancelamento As New XmlDocument : procCancelamento.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><procEventoNfe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.00""><retEnvEvento>" + procCancelamentoprot.DocumentElement.LastChild.ChildNodes.Item(1).OuterXml + "</retEnvEvento></procEventoNfe>")
                    ' Other cancellation rows for this key that already hold 135 are suspended
                    ' before this row is updated. Only one active cancellation row keeps the
                    ' protocol.
                    SuspendeRetornoDuplicado(pintIdXmlReceita, pstrIdChaveNFe.Replace("NFe", String.Empty))
                    ' The version in the file name is fixed at 1.00, the version under which
                    ' Cancelamento sends the event.
                    Dim strNomeArquivo As String = pstrIdChaveNFe + "_v1.00-procCancNFe.xml"
                    Dim strArquivoDiretorio As String = String.Empty
                    ' Same folder rule as XMLProcNFe. With criapasta_entrada = 1 the file goes to
                    ' a series subfolder of diretorio_entrada, which is created if needed.
                    If pdiretorio.criapasta_entrada = 1 Then
                        If Not System.IO.Directory.Exists(pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                            System.IO.Directory.CreateDirectory(pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
                        End If
                        strArquivoDiretorio = pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strNomeArquivo
                    Else
                        strArquivoDiretorio = pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + strNomeArquivo
                    End If
                    ' XmlTextWriter on a path creates or truncates the file, so an earlier
                    ' procCancNFe of the same key is replaced.
                    Dim objXmlTextWriterGerado As New XmlTextWriter(strArquivoDiretorio, New System.Text.UTF8Encoding)
                    objXmlTextWriterGerado.Formatting = Formatting.None
                    procCancelamento.Save(objXmlTextWriterGerado)
                    objXmlTextWriterGerado.Close()
                    ' The same log object is reused for the success entry, with a fresh time.
                    objLogSistemaInfo.Hora = System.DateTime.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "NFe com a chave[" + pstrIdChaveNFe.Replace("NFe", String.Empty) + "] cancelada pela a Receita Federal do Brasil no processo de recuperação do cancelamento original."
                    objLogSistemaDAL.Sucesso(objLogSistemaInfo)
                    ' In recovery, data_emissao is overwritten with the date of the earlier
                    ' cancellation. It is parsed as dd/MM/yyyy and written as yyyy-MM-dd.
                    strUpdate = "data_emissao = '" + String.Format("{0:yyyy-MM-dd}", dtCancelamentoAnterior) + "', "
                    ' The stored protocol is the one found in the consultation loop. The stored
                    ' XML is the rebuilt procEventoNfe, not the rejected reply.
                    strUpdate += "nro_protocolo = '" + MySqlHelper.EscapeString(pstrnRec) + "', " +
                    "nfe_retorno_status = @cStat, " +
                    "nfe_retorno_xml = '" + MySqlHelper.EscapeString(procCancelamento.OuterXml) + "', " +
                    "envio_fim = now() "
                Else
                    ' A consultation status other than 135 or 155 closes and suspends the row with
                    ' that status.
                    strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
                End If

            Else
                ' Every cancellation result not handled above is final, and the row is suspended
                ' with that status.
                strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
            End If

            Dim whereId As String = String.Empty
            ' With id 0 the update reaches every active cancellation row of the key.
            If pintIdXmlReceita > 0 Then
                whereId = "and id_xml_receita = " + pintIdXmlReceita.ToString + " "
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' Cancellation rows are tipo 1, matching type 1 in RetornaXmlDocNFe and
            ' XMLProcNFe. Submission, voiding and correction use 0, 2 and 3.
            strSQLAtualizar = "update xml_receita set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(pstrIdChaveNFe.Replace("NFe", String.Empty)) +
                "' and tipo = 1 and suspensa = 0 " + whereId
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a voiding result on tipo 2 rows. 102 stores the protocol and the return XML, 106
    ''' clears the receipt, 108 and 109 choose a contingency, and any other status suspends the
    ''' rows. Files are named from pstrIdChaveNFe under pstrDiretorio.
    ''' </summary>
    Private Function RetInutilizacaoNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrIdChaveNFe As String, pstrnRec As String, pstrWebService As String,
                                          pintIdXmlReceita As Integer, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst As New DataSet
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-ret.xml") Then Return strRetorno
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-ret.xml")
            ' The status comes from infInut row 0, not from infEvento as in the event replies.
            strRetorno = dst.Tables("infInut").Rows(0).Item("cStat").ToString
            Dim strUpdate As String = String.Empty
            If (strRetorno = "102") Then
                pstrnRec = dst.Tables("infInut").Rows(0).Item("nProt").ToString
                ' XMLProcNFe type 2 keeps only the return element under an XML declaration and
                ' writes it as procInutNFe.
                Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(2, pdiretorio, pstrDiretorio, pstrIdChaveNFe, dst.Tables("infInut").Rows(0).Item("nProt").ToString, dst.Tables("retInutNFe").Rows(0).Item("versao").ToString)
                strUpdate = "nro_protocolo = '" + MySqlHelper.EscapeString(dst.Tables("infInut").Rows(0).Item("nProt").ToString) + "', " +
                    "nfe_retorno_status = @cStat, " +
                    "nfe_retorno_xml = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "', " +
                    "envio_fim = now() "
            ElseIf (strRetorno = "106") Then
                strUpdate = "nfe_envio_status = @cStat, " + "envio_tentativas = envio_tentativas + 1, " + "recibo_envio = null "
            ElseIf (strRetorno = "108" Or strRetorno = "109") Then
                strUpdate = "nfe_envio_status = @cStat, " +
                    "envio_tentativas = envio_tentativas + 1, "
                If (RalvatraInfo.svrs_ativo And Convert.ToInt32(pstrWebService) <= 1) Then
                    strUpdate += "contingencia = 2"
                ElseIf (RalvatraInfo.svan_ativo And Convert.ToInt32(pstrWebService) <= 2) Then
                    strUpdate += "contingencia = 3"
                ElseIf (RalvatraInfo.scan_ativo And Convert.ToInt32(pstrWebService) <= 3) Then
                    strUpdate += "contingencia = 4"
                Else
                    strUpdate += "contingencia = 1"
                End If
            Else
                strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
            End If
            Dim whereId As String = String.Empty
            If pintIdXmlReceita > 0 Then
                whereId = "and id_xml_receita = " + pintIdXmlReceita.ToString + " "
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' Voiding has no key filter. Without a row id, the update reaches every active
            ' tipo 2 row of the profile.
            strSQLAtualizar = "update xml_receita set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and tipo = 2 and suspensa = 0 " + whereId
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a correction letter result on tipo 3 rows of the key. Only 135 counts as success
    ''' here, so a 155, which the cancellation path accepts, falls through to the suspending branch.
    ''' </summary>
    Private Function RetCartaCorrecaoNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrnRec As String,
                                           pstrWebService As String, pintIdXmlReceita As Integer, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst As New DataSet
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml") Then Return strRetorno
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml")
            ' The status is read from infEvento row 0 of <key>-car-ret.xml.
            strRetorno = dst.Tables("infEvento").Rows(0).Item("cStat").ToString
            Dim strUpdate As String = String.Empty
            If (strRetorno = "135") Then
                pstrnRec = dst.Tables("infEvento").Rows(0).Item("nProt").ToString
                ' XMLProcNFe type 3 writes the procEventoNFe file from <key>-ped-car.xml and the
                ' reply, and returns the reply alone for storage.
                Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(3, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, dst.Tables("infEvento").Rows(0).Item("nProt").ToString, dst.Tables("retEvento").Rows(0).Item("versao").ToString)
                strUpdate = "nro_protocolo = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("nProt").ToString) + "', " +
                    "nfe_retorno_status = @cStat, " +
                    "nfe_retorno_xml = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "', " +
                    "envio_fim = now() "
            ElseIf (strRetorno = "106") Then
                strUpdate = "nfe_envio_status = @cStat, " + "envio_tentativas = envio_tentativas + 1, " + "recibo_envio = null "
            ElseIf (strRetorno = "108" Or strRetorno = "109") Then
                strUpdate = "nfe_envio_status = @cStat, " +
                    "envio_tentativas = envio_tentativas + 1, "
                If (RalvatraInfo.svrs_ativo And Convert.ToInt32(pstrWebService) <= 1) Then
                    strUpdate += "contingencia = 2"
                ElseIf (RalvatraInfo.svan_ativo And Convert.ToInt32(pstrWebService) <= 2) Then
                    strUpdate += "contingencia = 3"
                ElseIf (RalvatraInfo.scan_ativo And Convert.ToInt32(pstrWebService) <= 3) Then
                    strUpdate += "contingencia = 4"
                Else
                    strUpdate += "contingencia = 1"
                End If
            Else
                strUpdate = "nfe_retorno_status = @cStat, envio_fim = now(), suspensa = 1 "
            End If
            Dim whereId As String = String.Empty
            If pintIdXmlReceita > 0 Then
                whereId = "and id_xml_receita = " + pintIdXmlReceita.ToString + " "
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' Without a row id, every active correction row of the key takes the result.
            strSQLAtualizar = "update xml_receita set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(pstrIdChaveNFe.Replace("NFe", String.Empty)) +
                "' and tipo = 3 and suspensa = 0 " + whereId
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a recipient query and registers each returned summary or full note as a
    ''' reception event.
    ''' </summary>
    Private Function RetConsultaDestNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrWebService As String,
                                          pintIdManifestacaoDestinatario As Integer, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst As New DataSet
            ' Files here are named after pstrArquivo, not a note key, and the reply is
            ' <pstrArquivo>-ret.xml.
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml") Then Return strRetorno
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
            ' The query status is read from retDistDFeInt row 0.
            strRetorno = dst.Tables("retDistDFeInt").Rows(0).Item("cStat").ToString
            Dim strUpdate As String = String.Empty
            ' 137 and 138 store the last NSU and the return. statussolicitacao 1 marks success
            ' and 2 marks failure. A schema error (106) records only the status.
            If (strRetorno = "137" Or strRetorno = "138") Then
                ' XMLProcNFe type 4 wraps <pstrArquivo>-ped.xml and the reply in a
                ' ManifestacaoDestinatario document and writes it to the input folder. The stored
                ' xmlretorno is that wrapped document.
                Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(4, pdiretorio, pstrDiretorio, pstrArquivo, dst.Tables("retDistDFeInt").Rows(0).Item("ultNSU").ToString, dst.Tables("retDistDFeInt").Rows(0).Item("versao").ToString)
                strUpdate = "ultimonsu = '" + MySqlHelper.EscapeString(dst.Tables("retDistDFeInt").Rows(0).Item("ultNSU").ToString) + "', " +
                 "statusretorno = '" + MySqlHelper.EscapeString(strRetorno) + "', " +
                 "descricaostatusretorno = '" + MySqlHelper.EscapeString(dst.Tables("retDistDFeInt").Rows(0).Item("xMotivo").ToString) + "', " +
                 "datahoraretorno = now(), " +
                 "statussolicitacao = 1, " +
                 "xmlretorno = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "' "
            Else
                If strRetorno = "106" Then 'Schema Inválido
                    strUpdate = "statusretorno = @cStat "
                Else
                    strUpdate = "statusretorno = @cStat, " +
                                "descricaostatusretorno = '" + MySqlHelper.EscapeString(dst.Tables("retDistDFeInt").Rows(0).Item("xMotivo").ToString) + "', " +
                 "datahoraretorno = now(), " +
                 "statussolicitacao = 2 "
                End If
            End If
            Dim strSQLAtualizar As String = String.Empty
            strSQLAtualizar = String.Empty
            ' The query row is found by its own id within the profile. Here
            ' pintIdManifestacaoDestinatario is an nfeconsultadest id.
            strSQLAtualizar = "update nfeconsultadest set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and id_nfeconsultadest = " + pintIdManifestacaoDestinatario.ToString
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            ' The query row is written before any document is unpacked, so a failure while
            ' unpacking leaves the status already recorded.
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            ' Documents are only unpacked for 138. The send request is read once, before the
            ' loop, for the summaries.
            If (strRetorno = "138") Then
                Dim dstpedido As New DataSet
                ' When the request file is absent, dstpedido stays without tables, and the load of
                ' the same file inside the loop throws.
                If System.IO.File.Exists(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ped.xml") Then
                    dstpedido.ReadXml(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ped.xml")
                End If
                ' Every docZip entry is written to the same -resu.xml file, which the next
                ' entry overwrites. Each entry must therefore be fully handled within its own
                ' pass of the loop.
                For x As Integer = 0 To dst.Tables("docZip").Rows.Count - 1
                    Dim strDocumentoGeracao As String = String.Empty
                    ' ReadXml names the text of an element that also has attributes
                    ' "<element>_Text". That column holds the base64 gzip payload.
                    Dim byteDocu As Byte() = Convert.FromBase64String(dst.Tables("docZip").Rows.Item(x).Item("docZip_Text"))
                    ' Each payload goes from base64 to bytes, then through GZipStream to text, is
                    ' parsed as XML and is saved as UTF-8 without formatting.
                    Using objGzipStream As New MemoryStream(byteDocu)
                        Using objGeraXML As New System.IO.Compression.GZipStream(objGzipStream, CompressionMode.Decompress)
                            Using sr As New StreamReader(objGeraXML)
                                strDocumentoGeracao = pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-resu.xml"
                                If System.IO.File.Exists(strDocumentoGeracao) Then System.IO.File.Delete(strDocumentoGeracao)
                                Dim objXmlTextWriterGerado As New XmlTextWriter(strDocumentoGeracao, New System.Text.UTF8Encoding)
                                Dim xmlDocGerado As New XmlDocument
                                objXmlTextWriterGerado.Formatting = Formatting.None
                                xmlDocGerado.LoadXml(sr.ReadToEnd())
                                xmlDocGerado.Save(objXmlTextWriterGerado)
                                objXmlTextWriterGerado.Close()
                            End Using
                        End Using
                    End Using

                    Dim strTipoAmbiente As String = String.Empty
                    Dim strCnpjDestinatario As String = String.Empty
                    Dim strCnpjEmitente As String = String.Empty
                    Dim strNomeEmitente As String = String.Empty
                    Dim strChaveNFe As String = String.Empty
                    Dim datDataEmissao As String = String.Empty
                    Dim strTipoNF As String = String.Empty
                    Dim datDataAutorizacao As String = String.Empty
                    Dim strSituacaoNfe As String = String.Empty
                    Dim strSituacaoManifestacao As String = String.Empty
                    Dim strTipoEvento As String = String.Empty
                    Dim strStatusRetorno As String = String.Empty
                    Dim strDescricaoRetorno As String = String.Empty
                    Dim strDataHoraRetorno As String = String.Empty
                    Dim strProtocolo As String = String.Empty
                    Dim strXmlEnvio As String = String.Empty
                    Dim strXmlRetorno As String = String.Empty
                    ' 3 is the request status a new event row gets without automatic
                    ' manifestation.
                    Dim intStatusSolicitacao As Integer = 3
                    Dim intNSU As Integer = 0
                    Dim decValorNF As Decimal = 0
                    ' Summaries always create or fill an event row. Full documents do so only
                    ' after the download check below.
                    Dim blnInsereEvento As Boolean = False

                    ' The unpacked file is read twice: as a DataSet for field lookups and as an
                    ' XmlDocument for the stored return XML.
                    Dim dstXmlDownload As New DataSet : dstXmlDownload.ReadXml(strDocumentoGeracao)
                    Dim xmlDocPedido As New XmlDocument : xmlDocPedido.Load(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ped.xml")
                    Dim xmlDocRetorno As New XmlDocument : xmlDocRetorno.Load(strDocumentoGeracao)
                    ' Only the first six or seven characters of the schema name are compared,
                    ' so any suffix is ignored. A schema value shorter than that throws.
                    If (Convert.ToString(dst.Tables("docZip").Rows.Item(x).Item("schema")).Substring(0, 6) = "resNFe") Then
                        ' A column that never appears in the summary is absent from the table
                        ' rather than empty, so presence is tested on the columns before CNPJ is
                        ' read. When CNPJ is absent, the ElseIf reads Item("CPF"), which throws if
                        ' that column is absent too.
                        If VerificaSeColunaExisteDataRow(dstXmlDownload.Tables("resNFe").Select, "CNPJ") Then
                            strCnpjEmitente = dstXmlDownload.Tables("resNFe").Rows(0).Item("CNPJ")
                        ElseIf (dstXmlDownload.Tables("resNFe").Rows(0).Item("CPF") IsNot Nothing) Then
                            strCnpjEmitente = dstXmlDownload.Tables("resNFe").Rows(0).Item("CPF")
                        End If
                        ' For a summary, the environment and the recipient are taken from
                        ' distDFeInt row 0 of the request.
                        strTipoAmbiente = Convert.ToString(dstpedido.Tables("distDFeInt").Rows(0).Item("tpAmb"))
                        strCnpjDestinatario = Convert.ToString(dstpedido.Tables("distDFeInt").Rows(0).Item("CNPJ"))
                        ' A summary takes the NSU of the whole response. A full document takes
                        ' its own NSU. The table is found through the collection's
                        ' case-insensitive name lookup.
                        intNSU = Convert.ToInt32(dst.Tables("RetDistDFeInt").Rows(0).Item("ultNSU"))
                        strChaveNFe = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("chNFe"))
                        strNomeEmitente = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("xNome"))
                        datDataEmissao = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("dhEmi"))
                        strTipoNF = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("tpNF"))
                        datDataAutorizacao = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("dhRecbto"))
                        ' Dots become commas before Convert.ToDecimal, so the value is parsed
                        ' under a culture with a comma decimal separator. For example,
                        ' "1234.56" becomes "1234,56", which is 1234.56. The insert below
                        ' turns the comma back into a dot for SQL.
                        decValorNF = Convert.ToDecimal(Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("vNF")).Replace(".", ","))
                        ' For a summary, both situation fields get cSitNFe, and there is no return
                        ' status, protocol or XML. strDataHoraRetorno is therefore the SQL literal
                        ' null.
                        strSituacaoNfe = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("cSitNFe"))
                        strSituacaoManifestacao = Convert.ToString(dstXmlDownload.Tables("resNFe").Rows(0).Item("cSitNFe"))
                        strStatusRetorno = String.Empty
                        strDataHoraRetorno = "null"
                        strProtocolo = String.Empty
                        strXmlEnvio = String.Empty
                        strXmlRetorno = String.Empty
                        blnInsereEvento = True
                    ElseIf Convert.ToString(dst.Tables("docZip").Rows.Item(x).Item("schema")).Substring(0, 7) = "procNFe" Then
                        If VerificaSeColunaExisteDataRow(dstXmlDownload.Tables("emit").Select, "CNPJ") Then
                            strCnpjEmitente = dstXmlDownload.Tables("emit").Rows(0).Item("CNPJ")
                        ElseIf (dstXmlDownload.Tables("emit").Rows(0).Item("CPF") IsNot Nothing) Then
                            strCnpjEmitente = dstXmlDownload.Tables("emit").Rows(0).Item("CPF")
                        End If
                        If (dstXmlDownload.Tables("dest").Rows(0).Item("CNPJ") IsNot Nothing) Then
                            strCnpjDestinatario = dstXmlDownload.Tables("dest").Rows(0).Item("CNPJ")
                        ElseIf (dstXmlDownload.Tables("dest").Rows(0).Item("CPF") IsNot Nothing) Then
                            strCnpjDestinatario = dstXmlDownload.Tables("dest").Rows(0).Item("CPF")
                        End If
                        ' For a full document every field comes from the note: environment,
                        ' emission date and type from ide, parties from emit and dest, key, date
                        ' and protocol from infProt, and the amount from ICMSTot.
                        strTipoAmbiente = Convert.ToString(dstXmlDownload.Tables("ide").Rows(0).Item("tpAmb"))
                        intNSU = Convert.ToInt32(dst.Tables("docZip").Rows.Item(x).Item("NSU"))
                        strChaveNFe = Convert.ToString(dstXmlDownload.Tables("infProt").Rows(0).Item("chNFe"))
                        strNomeEmitente = Convert.ToString(dstXmlDownload.Tables("emit").Rows(0).Item("xNome"))
                        datDataEmissao = Convert.ToString(dstXmlDownload.Tables("ide").Rows(0).Item("dhEmi"))
                        strTipoNF = Convert.ToString(dstXmlDownload.Tables("ide").Rows(0).Item("tpNF"))
                        datDataAutorizacao = Convert.ToString(dstXmlDownload.Tables("infProt").Rows(0).Item("dhRecbto"))
                        ' Same comma conversion as for summaries, applied to the ICMSTot total.
                        decValorNF = Convert.ToDecimal(Convert.ToString(dstXmlDownload.Tables("ICMSTot").Rows(0).Item("vNF")).Replace(".", ","))
                        ' A full document is recorded as situation 1 with return status 135,
                        ' return time now(), the request XML and the unpacked document.
                        strSituacaoNfe = "1"
                        strSituacaoManifestacao = "1"
                        strStatusRetorno = "135"
                        strDataHoraRetorno = "now()"
                        strProtocolo = Convert.ToString(dstXmlDownload.Tables("infProt").Rows(0).Item("nProt"))
                        strXmlEnvio = xmlDocPedido.OuterXml
                        strXmlRetorno = xmlDocRetorno.OuterXml
                        ' This variable holds the row count from the query below, not an id.
                        Dim intIdManifestacaoDest As Integer = 0
                        ' A full document is only recorded when no manifestation row for the
                        ' key already has a download with pedidodownload above 1. A document
                        ' that was already downloaded is not registered again.
                        Dim strSQLManifestacaoDestinatario As String = "select count(*) as quantidade from manifestacaodestinatario where id_perfil_cliente = " + Convert.ToString(RalvatraInfo.id_perfil_cliente) + " and chavenfe = '" + MySqlHelper.EscapeString(strChaveNFe) + "' and coalesce(xmldownload,'') <> '' and coalesce(pedidodownload,0) > 1 "
                        Dim objDbCommandManifestacaoDest As MySqlCommand = DataBase.CriarCommand(strSQLManifestacaoDestinatario, "app_user", "DB_PASSWORD_PLACEHOLDER")
                        Using objDbDataReaderSerial As MySqlDataReader = DataBase.ExecuteReader(objDbCommandManifestacaoDest)
                            While objDbDataReaderSerial.Read
                                ' A count query returns one row, so the loop reads a single value.
                                intIdManifestacaoDest = Convert.ToInt32(objDbDataReaderSerial.Item("quantidade"))
                            End While
                        End Using
                        If intIdManifestacaoDest = 0 Then blnInsereEvento = True
                    End If
                    If blnInsereEvento Then
                        ' With automatic manifestation on, the event row is created with
                        ' request status 0 and event type 210210, so it will be picked up for
                        ' sending. Otherwise both keep their defaults of 3 and empty.
                        If Convert.ToBoolean(RalvatraInfo.manifestacaoautomatica) Then
                            intStatusSolicitacao = 0
                            strTipoEvento = "210210"
                        End If
                        ' The lookup is by key and environment. When several rows match, the
                        ' last id read is used.
                        Dim intIdNferecepcaoevento As Integer = RetornaIdRecepcaoEvento(strChaveNFe, strTipoAmbiente)
                        Dim strSQLAtualizar2 As String = String.Empty
                        ' No row exists yet for this key and environment, so a full event row is
                        ' inserted.
                        If intIdNferecepcaoevento = 0 Then
                            ' strDataHoraRetorno is written unquoted, so it is either the SQL null
                            ' or now(). The amount goes back to text with any comma turned into a
                            ' dot, so "1234,56" becomes 1234.56 in the statement.
                            strSQLAtualizar2 = "insert into nferecepcaoevento (id_perfil_cliente, tipoambiente, cnpjdestinatario, statussolicitacao, nsu, chavenfe, cnpjcpfemitente, nomeemitente, " +
                                            "dataemissao, tiponf, valornf, dataautorizacaonfe, situacaonfe, situacaomanifestacao, tipoevento, statusretorno, datahoraretorno, xmlenvio, xmlretorno, protocolo) " +
                                            "values (" + RalvatraInfo.id_perfil_cliente.ToString + ", '" + MySqlHelper.EscapeString(strTipoAmbiente) + "', '" + MySqlHelper.EscapeString(strCnpjDestinatario) + "', " + Convert.ToString(intStatusSolicitacao) + ", " + Convert.ToString(intNSU) + ", '" + MySqlHelper.EscapeString(strChaveNFe) + "', '" + MySqlHelper.EscapeString(strCnpjEmitente) + "', " +
                                            "'" + MySqlHelper.EscapeString(strNomeEmitente) + "', '" + MySqlHelper.EscapeString(datDataEmissao) + "', '" + MySqlHelper.EscapeString(strTipoNF) + "', " + Convert.ToString(decValorNF).Replace(",", ".") + ", '" + MySqlHelper.EscapeString(datDataAutorizacao) + "', '" + MySqlHelper.EscapeString(strSituacaoNfe) + "', " +
                                            "'" + MySqlHelper.EscapeString(strSituacaoManifestacao) + "', '" + MySqlHelper.EscapeString(strTipoEvento) + "', '" + MySqlHelper.EscapeString(strStatusRetorno) + "', " + strDataHoraRetorno + ", '" + MySqlHelper.EscapeString(strXmlEnvio) + "', '" + MySqlHelper.EscapeString(strXmlRetorno) + "', '" + MySqlHelper.EscapeString(strProtocolo) + "');"
                        ElseIf intIdNferecepcaoevento > 0 Then
                            ' An existing event row is only filled in, never overwritten. Each
                            ' field keeps its non-empty value, and nsu takes the larger one.
                            ' For example, a stored 50 with a new 70 becomes 70, and a stored
                            ' 50 with a new 40 stays 50.
                            strSQLAtualizar2 = "update nferecepcaoevento set " +
                                                    "statussolicitacao = case when coalesce(statussolicitacao,0) = 0 then " + Convert.ToString(intStatusSolicitacao) + " else coalesce(statussolicitacao,0) end, " +
                                                    "tipoevento = case when coalesce(tipoevento,'') = '' then '" + MySqlHelper.EscapeString(strTipoEvento) + "' else coalesce(tipoevento,'') end, " +
                                                    "nsu = case when coalesce(nsu,0) < " + Convert.ToString(intNSU) + " then " + Convert.ToString(intNSU) + " else coalesce(nsu,0) end, " +
                                                    "datahoraretorno = case when datahoraretorno is null then " + strDataHoraRetorno + " else datahoraretorno end, " +
                                                    "protocolo = case when coalesce(protocolo,'') = '' then '" + MySqlHelper.EscapeString(strProtocolo) + "' else coalesce(protocolo,'') end, " +
                                                    "xmlenvio = case when coalesce(xmlenvio,'') = '' then '" + MySqlHelper.EscapeString(strXmlEnvio) + "' else coalesce(xmlenvio,'') end, " +
                                                    "xmlretorno = case when coalesce(xmlretorno,'') = '' then '" + MySqlHelper.EscapeString(strXmlRetorno) + "' else coalesce(xmlretorno,'') end " +
                                                "where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and id_nferecepcaoevento = " + Convert.ToString(intIdNferecepcaoevento) + ";"
                        End If
                        If Not String.IsNullOrEmpty(strSQLAtualizar2) Then
                            Dim objDbCommandAtualizar2 As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar2, "app_user", "DB_PASSWORD_PLACEHOLDER")
                            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar2)
                        End If
                    End If
                Next
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a manifestation result and, on 135, copies the event into
    ''' manifestacaodestinatario.
    ''' </summary>
    Private Function RetEventoDestNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrWebService As String,
                                          pintIdManifestacaoDestinatario As Integer, pblnJaManifestada As Boolean, pstrStatusServico As String) As String
        Try
            Dim strRetorno As String = String.Empty
            Dim dst As New DataSet
            ' An already manifested note sends nothing and has no return file, so it is
            ' treated as 135.
            If Not pblnJaManifestada Then
                ' The reply is <pstrArquivo>-ret.xml. Without it, an empty status is returned and
                ' no row is updated.
                If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml") Then Return strRetorno
                dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
                ' Without an infEvento table, the status is taken from retConsNFeDest row 0
                ' instead.
                If dst.Tables("infEvento") Is Nothing Then
                    If (dst.Tables("infEvento") Is Nothing) Then
                        strRetorno = dst.Tables("retConsNFeDest").Rows(0).Item("cStat").ToString
                    Else
                        strRetorno = dst.Tables("retEnvEvento").Rows(0).Item("cStat").ToString
                    End If
                Else
                    strRetorno = dst.Tables("infEvento").Rows(0).Item("cStat").ToString
                End If
            Else
                strRetorno = "135"
            End If
            Dim strUpdate As String = String.Empty
            ' When the note is already manifested, only the request status is set to 1, and no
            ' reply fields change.
            If (pblnJaManifestada) Then
                strUpdate = "statussolicitacao = 1 "
            Else
                If (strRetorno = "135" Or strRetorno = "136") Then
                    ' XMLProcNFe type 5 wraps <pstrArquivo>-ped.xml and the reply in a
                    ' ManifestacaoDestinatario document and writes it to the input folder. The
                    ' reply's retEvento versao is passed as the version.
                    Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(5, pdiretorio, pstrDiretorio, pstrArquivo, String.Empty, dst.Tables("retEvento").Rows(0).Item("versao").ToString)
                    Dim xmlDocPedido As New XmlDocument : xmlDocPedido.Load(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
                    ' protocolo is set to an empty string. The registration time loses its "T" and
                    ' a "-03:00" suffix, so "AAAA-MM-DDThh:mm:ss-03:00" becomes "AAAA-MM-DD
                    ' hh:mm:ss", while any other offset stays in the text.
                    strUpdate = "protocolo = '" + String.Empty + "', " +
                        "statusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("cStat").ToString) + "', " +
                        "descricaostatusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("xMotivo").ToString) + "', " +
                        "datahoraenvio = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("dhRegEvento").ToString.Replace("T", " ").Replace("-03:00", "")) + "', " +
                        "statusretorno = '" + MySqlHelper.EscapeString(strRetorno) + "', " +
                        "descricaostatusretorno = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("xMotivo").ToString) + "', " +
                        "datahoraretorno = now(), " +
                        "statussolicitacao = 1, " +
                        "xmlretorno = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "', " +
                        "xmlenvio = '" + MySqlHelper.EscapeString(xmlDocPedido.OuterXml) + "' "
                    ' emailDest is written only when that column exists in the reply.
                    If (dst.Tables("infEvento").Columns("emailDest") IsNot Nothing) Then
                        strUpdate += ", emaildestinatario = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("emailDest").ToString) + "' "
                    End If
                Else
                    If (strRetorno = "106") Then 'Schema Inválido
                        ' 106 records only the send status and leaves statussolicitacao unchanged.
                        strUpdate = "statusenvio = @cStat "
                    ElseIf (strRetorno = "215") Then
                        ' 215 records the send status and reason and marks the request failed with
                        ' statussolicitacao 2. The values come from retConsNFeDest when there are
                        ' no events, and from retEnvEvento otherwise.
                        If (dst.Tables("infEvento") Is Nothing) Then
                            strUpdate = "statusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("cStat").ToString) + "', " +
                                "descricaostatusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("xMotivo").ToString) + "', " +
                                "statussolicitacao = 2 "
                        Else
                            strUpdate = "statusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("cStat").ToString) + "', " +
                               "descricaostatusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("xMotivo").ToString) + "', " +
                               "statussolicitacao = 2 "
                        End If
                    Else
                        ' Any other status records both send and return fields and marks the
                        ' request failed. The timestamp drops "T" and "-03:00" in the same way as
                        ' above.
                        If (dst.Tables("infEvento") Is Nothing) Then
                            strUpdate = "statusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("cStat").ToString) + "', " +
                                 "descricaostatusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("xMotivo").ToString) + "', " +
                                 "datahoraenvio = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("dhResp").ToString.Replace("T", " ").Replace("-03:00", "")) + "', " +
                            "statusretorno = @cStat, " +
                            "descricaostatusretorno = '" + MySqlHelper.EscapeString(dst.Tables("retConsNFeDest").Rows(0).Item("xMotivo").ToString) + "', " +
                            "datahoraretorno = now(), " +
                            "statussolicitacao = 2 "
                        Else
                            strUpdate = "statusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("cStat").ToString) + "', " +
                                "descricaostatusenvio = '" + MySqlHelper.EscapeString(dst.Tables("retEnvEvento").Rows(0).Item("xMotivo").ToString) + "', " +
                                "datahoraenvio = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("dhRegEvento").ToString.Replace("T", " ").Replace("-03:00", "")) + "', " +
                            "statusretorno = @cStat, " +
                            "descricaostatusretorno = '" + MySqlHelper.EscapeString(dst.Tables("infEvento").Rows(0).Item("xMotivo").ToString) + "', " +
                            "datahoraretorno = now(), " +
                            "statussolicitacao = 2 "
                        End If

                    End If
                End If
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' Here pintIdManifestacaoDestinatario is an nferecepcaoevento id.
            strSQLAtualizar = "update nferecepcaoevento set " + strUpdate + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and id_nferecepcaoevento = " + pintIdManifestacaoDestinatario.ToString
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strRetorno)
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            ' The manifestation row is copied from the event row just updated. The SELECT
            ' requires statussolicitacao = 1, which the update above sets only on success or
            ' when already manifested, so this must run after it.
            If (strRetorno = "135") Then
                'Grava o evento enviado para manifestação com sucesso
                Dim strSQLInsert As String = String.Empty
                Dim strXmlRetornoInsert As String = "''"
                ' pedidodownload in the new manifestation row is 1 with automatic manifestation
                ' and 0 otherwise. RetConsultaDestNFeDB treats values above 1 as an existing
                ' download, and RetDownloadNFeDB later writes 2 or 3.
                Dim intManifestacaoAut As Integer = 0
                If Convert.ToBoolean(RalvatraInfo.manifestacaoautomatica) Then
                    intManifestacaoAut = 1
                End If
                If (pblnJaManifestada) Then
                    ' When already manifested, the stored xmlretorno column is copied.
                    ' Otherwise an empty string is written.
                    strXmlRetornoInsert = "xmlretorno"
                End If
                ' INSERT ... SELECT copies at most the one event row with this id, and inserts
                ' nothing if its statussolicitacao is not 1.
                strSQLInsert = "INSERT INTO manifestacaodestinatario (id_perfil_cliente, chavenfe, tipoambiente, nsu, dataemissao, situacaonfe, situacaomanifestacao, cnpjcpfemitente, nomeemitente, " +
                            "tiponf, valornf, tipoevento, statusretorno, descricaostatusretorno, datahoraretorno, emaildestinatario, protocolo, cnpjdestinatario, pedidodownload, xmldownload) " +
                            "select id_perfil_cliente, chavenfe, tipoambiente, nsu, dataemissao, situacaonfe, situacaomanifestacao, cnpjcpfemitente, nomeemitente, " +
                            "tiponf, valornf, tipoevento, statusretorno, descricaostatusretorno, datahoraretorno, emaildestinatario, protocolo, cnpjdestinatario, " + intManifestacaoAut.ToString + ", " + strXmlRetornoInsert + " " +
                            "from nferecepcaoevento where statussolicitacao = 1 and id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and id_nferecepcaoevento = " + pintIdManifestacaoDestinatario.ToString
                Dim objDbCommandInserir As MySqlCommand = DataBase.CriarCommand(strSQLInsert, "app_user", "DB_PASSWORD_PLACEHOLDER")
                Call DataBase.ExecuteNonQuery(objDbCommandInserir)
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a download result and keeps the full XML on the manifestation row.
    ''' </summary>
    Private Function RetDownloadNFeDB(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrWebService As String,
                                          pintIdManifestacaoDestinatario As Integer, pblnJaManifestada As Boolean, pstrStatusServico As String) As String
        Try
            ' strRetorno holds the SET clause for the update here, not a status. The status
            ' returned is strStatusRet.
            Dim strRetorno As String = String.Empty
            Dim strStatusRet As String = String.Empty
            ' An already manifested note needs no new request. Status 138 is assumed, and the
            ' stored download XML is written back to -download.xml.
            If (pblnJaManifestada) Then
                strStatusRet = "138"
                ' pedidodownload 2 marks a finished download, and 3 marks a failed one.
                strRetorno = "statusdownloadretorno = '138', " +
                     "descricaostatusdownloadretorno = 'Download disponibilizado', " +
                     "datahoradownloadretorno = now(), " +
                     "pedidodownload = 2 "
                Dim strxmldocdowload As String = String.Empty
                ' The loop keeps the last xmldownload read for the row id.
                Dim strSQLSelect As String = "select xmldownload from manifestacaodestinatario where id_perfil_cliente = " + Convert.ToString(RalvatraInfo.id_perfil_cliente) + " and id_manifestacaodestinatario = " + Convert.ToString(pintIdManifestacaoDestinatario)
                Dim objDbCommandSelect As MySqlCommand = DataBase.CriarCommand(strSQLSelect, "app_user", "DB_PASSWORD_PLACEHOLDER")
                Using objDbDataReaderSerial As MySqlDataReader = DataBase.ExecuteReader(objDbCommandSelect)
                    While objDbDataReaderSerial.Read
                        strxmldocdowload = Convert.ToString(objDbDataReaderSerial.Item("xmldownload"))
                    End While
                End Using
                ' With no stored XML, no file is written, but the row is still marked 138 below.
                If Not String.IsNullOrEmpty(strxmldocdowload) Then
                    Dim strArquivoDiretorio As String = pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio
                    If Not System.IO.Directory.Exists(strArquivoDiretorio) Then System.IO.Directory.CreateDirectory(strArquivoDiretorio)
                    strArquivoDiretorio = strArquivoDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-download.xml"
                    If System.IO.File.Exists(strArquivoDiretorio) Then System.IO.File.Delete(strArquivoDiretorio)
                    Dim objXmlTextWriterGerado As New XmlTextWriter(strArquivoDiretorio, New System.Text.UTF8Encoding)
                    Dim xmlDocNFe As New XmlDocument
                    objXmlTextWriterGerado.Formatting = Formatting.None
                    ' The stored text is parsed again so that the file is written as UTF-8 without
                    ' formatting.
                    xmlDocNFe.LoadXml(strxmldocdowload)
                    xmlDocNFe.Save(objXmlTextWriterGerado)
                    objXmlTextWriterGerado.Close()
                End If
            Else
                Dim dst As New DataSet
                ' Without a return file, nothing is updated and an empty status is returned.
                If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml") Then Return strStatusRet
                dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
                ' The status is read from retDistDFeInt row 0 of the reply.
                strStatusRet = dst.Tables("retDistDFeInt").Rows(0).Item("cStat").ToString
                Dim strUpdate As String = String.Empty
                If (strStatusRet = "138") Then
                    ' Each entry deletes and rewrites the same -download.xml.
                    For x As Integer = 0 To dst.Tables("docZip").Rows.Count - 1
                        Dim strDocumentoGeracao As String = String.Empty
                        Dim byteDocu As Byte() = Convert.FromBase64String(dst.Tables("docZip").Rows.Item(x).Item("docZip_Text"))
                        Using objGzipStream As New MemoryStream(byteDocu)
                            Using objGeraXML As New System.IO.Compression.GZipStream(objGzipStream, CompressionMode.Decompress)
                                Using sr As New StreamReader(objGeraXML)
                                    strDocumentoGeracao = pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-download.xml"
                                    If System.IO.File.Exists(strDocumentoGeracao) Then System.IO.File.Delete(strDocumentoGeracao)
                                    Dim objXmlTextWriterGerado As New XmlTextWriter(strDocumentoGeracao, New System.Text.UTF8Encoding)
                                    Dim xmlDocGerado As New XmlDocument
                                    objXmlTextWriterGerado.Formatting = Formatting.None
                                    xmlDocGerado.LoadXml(sr.ReadToEnd())
                                    xmlDocGerado.Save(objXmlTextWriterGerado)
                                    objXmlTextWriterGerado.Close()
                                End Using
                            End Using
                        End Using
                    Next
                    ' The -download.xml file written by the loop is what XMLProcNFe type 6
                    ' reads. The loop must therefore run first, and when there are several
                    ' documents the last one wins.
                    Dim xmlDocProtocolo As New XmlDocument : xmlDocProtocolo = XMLProcNFe(6, pdiretorio, pstrDiretorio, pstrArquivo, String.Empty, dst.Tables("retDistDFeInt").Rows(0).Item("versao").ToString)
                    ' On 138, the stored xmldownload is the unpacked document as XMLProcNFe type 6
                    ' returns it.
                    strRetorno = "statusdownloadretorno = '" + MySqlHelper.EscapeString(strStatusRet) + "', " +
                     "descricaostatusdownloadretorno = '" + MySqlHelper.EscapeString(dst.Tables("retDistDFeInt").Rows(0).Item("xMotivo").ToString) + "', " +
                     "datahoradownloadretorno = now(), " +
                     "pedidodownload = 2, " +
                     "xmldownload = '" + MySqlHelper.EscapeString(xmlDocProtocolo.OuterXml) + "' "
                Else
                    If strStatusRet = "106" Then 'Schema Inválido
                        strRetorno = "statusdownloadretorno = @cStat "
                    Else
                        ' Other failures record the status and reason and set pedidodownload to 3.
                        strRetorno = "statusdownloadretorno = @cStat, " +
                         "descricaostatusdownloadretorno = '" + MySqlHelper.EscapeString(dst.Tables("retDistDFeInt").Rows(0).Item("xMotivo").ToString) + "', " +
                         "datahoradownloadretorno = now(), " +
                         "pedidodownload = 3 "
                    End If
                End If
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' The row is addressed as a manifestacaodestinatario id within the profile.
            strSQLAtualizar = "update manifestacaodestinatario set " + strRetorno + " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and id_manifestacaodestinatario = " + pintIdManifestacaoDestinatario.ToString
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", strStatusRet)
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            Return strStatusRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a CTe delivery receipt reply on its ctecomprovanteentrega row and, on 138, unpacks
    ''' every returned document to a numbered file. Returns the reply's status, or an empty string
    ''' when &lt;pstrArquivo&gt;-ret.xml is missing, in which case nothing is updated.
    ''' </summary>
    Private Function RetornaComprovanteEntregaCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pintIdComprovanteEntrega As Integer) As String
        Try
            Dim dst As New DataSet
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml") Then Return String.Empty
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
            Dim strUpdateEnvio As String = String.Empty
            ' Request and response XML are stored only for 137 and 138. Every result still
            ' updates status, reason and statussolicitacao.
            If (Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("cStat")) = "138" Or Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("cStat")) = "137") Then
                Dim xmlDocPedido As New XmlDocument
                ' The request is loaded from the send folder and the reply again from the
                ' communication folder, and both are stored as full XML text.
                xmlDocPedido.Load(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ped.xml")
                Dim xmlDocRetorno As New XmlDocument
                xmlDocRetorno.Load(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
                ' Same timestamp trimming as in RetEventoDestNFeDB: the "T" becomes a space and a
                ' "-03:00" suffix is dropped.
                strUpdateEnvio = ", datahoraenvio = '" + MySqlHelper.EscapeString(Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("dhResp")).Replace("T", " ").Replace("-03:00", "")) + "', " +
                        "xmlenvio = '" + MySqlHelper.EscapeString(xmlDocPedido.OuterXml) + "', " +
                        "xmlretorno = '" + MySqlHelper.EscapeString(xmlDocRetorno.OuterXml) + "' "
            End If
            Dim strSQLAtualizar As String = String.Empty
            ' statussolicitacao becomes 1 for every result here. strUpdateEnvio starts with a
            ' comma so that it can follow it in the SET list.
            strSQLAtualizar = "update ctecomprovanteentrega set statusretorno = @cStat, " +
                                "descricaostatusretorno = '" + MySqlHelper.EscapeString(Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("xMotivo"))) + "', " +
                                "datahoraretorno = now(), " +
                                "statussolicitacao = 1 " + strUpdateEnvio +
                                " where id_perfil_cliente = " + Convert.ToString(RalvatraInfo.id_perfil_cliente) + " and id_ctecomprovanteentrega = " + Convert.ToString(pintIdComprovanteEntrega)
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("cStat")))
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            ' Only 138 extracts documents. Entry x is written to -comprovante{x}.xml, for
            ' example -comprovante0.xml and -comprovante1.xml.
            If (Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("cStat")) = "138") Then
                For x As Integer = 0 To dst.Tables("docZip").Rows.Count - 1
                    Dim strDocumentoGeracao As String = String.Empty
                    Dim byteDocu As Byte() = Convert.FromBase64String(dst.Tables("docZip").Rows.Item(x).Item("docZip_Text"))
                    Using objGzipStream As New MemoryStream(byteDocu)
                        Using objGeraXML As New System.IO.Compression.GZipStream(objGzipStream, CompressionMode.Decompress)
                            Using sr As New StreamReader(objGeraXML)
                                ' Entry x goes to <pstrArquivo>-comprovante<x>.xml and replaces
                                ' any earlier file of that name.
                                strDocumentoGeracao = pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-comprovante" + x.ToString + ".xml"
                                If System.IO.File.Exists(strDocumentoGeracao) Then System.IO.File.Delete(strDocumentoGeracao)
                                Dim objXmlTextWriterGerado As New XmlTextWriter(strDocumentoGeracao, New System.Text.UTF8Encoding)
                                Dim xmlDocGerado As New XmlDocument
                                objXmlTextWriterGerado.Formatting = Formatting.None
                                xmlDocGerado.LoadXml(sr.ReadToEnd())
                                xmlDocGerado.Save(objXmlTextWriterGerado)
                                objXmlTextWriterGerado.Close()
                            End Using
                        End Using
                    End Using
                Next
            End If
            Return Convert.ToString(dst.Tables("retDistDFeInt").Rows(0).Item("cStat"))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a CTe disagreement reply on its ctedesacordo row. Request and reply XML, status and
    ''' reason are stored for every result, and documents are unpacked only on 135. Returns the
    ''' infEvento status, or an empty string when the reply is missing.
    ''' </summary>
    Private Function RetornaDesacordoCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pintIdDesacordo As Integer) As String
        Try
            Dim dst As New DataSet
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml") Then Return String.Empty
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
            Dim xmlDocPedido As New XmlDocument
            ' The request file is loaded without an existence check, so a missing -ped.xml throws
            ' after the reply was found and before any update.
            xmlDocPedido.Load(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ped.xml")
            Dim xmlDocRetorno As New XmlDocument
            xmlDocRetorno.Load(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
            Dim strSQLAtualizar As String = String.Empty
            strSQLAtualizar = "update ctedesacordo set xmlenvio = '" + MySqlHelper.EscapeString(xmlDocPedido.OuterXml) + "', xmlretorno = '" + MySqlHelper.EscapeString(xmlDocRetorno.OuterXml) + "', statusretorno = @cStat, " +
                        "descricaostatusretorno = '" + MySqlHelper.EscapeString(Convert.ToString(dst.Tables("infEvento").Rows(0).Item("xMotivo"))) + "', " +
                        "datahoraretorno = now(), statussolicitacao = 1 " +
                        "where id_perfil_cliente = " + Convert.ToString(RalvatraInfo.id_perfil_cliente) + " and id_ctedesacordo = " + Convert.ToString(pintIdDesacordo)
            Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
            objDbCommandAtualizar.Parameters.AddWithValue("@cStat", Convert.ToString(dst.Tables("infEvento").Rows(0).Item("cStat")))
            Call DataBase.ExecuteNonQuery(objDbCommandAtualizar)
            ' Documents are extracted only on 135, each to its own numbered file.
            If (Convert.ToString(dst.Tables("infEvento").Rows(0).Item("cStat")) = "135") AndAlso dst.Tables("docZip") IsNot Nothing Then
                For x As Integer = 0 To dst.Tables("docZip").Rows.Count - 1
                    Dim strDocumentoGeracao As String = String.Empty
                    Dim byteDocu As Byte() = Convert.FromBase64String(dst.Tables("docZip").Rows.Item(x).Item("docZip_Text"))
                    Using objGzipStream As New MemoryStream(byteDocu)
                        Using objGeraXML As New System.IO.Compression.GZipStream(objGzipStream, CompressionMode.Decompress)
                            Using sr As New StreamReader(objGeraXML)
                                ' These are the same numbered names the delivery receipt uses, so
                                ' both share the -comprovante<x>.xml pattern in their folder.
                                strDocumentoGeracao = pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-comprovante" + x.ToString + ".xml"
                                If System.IO.File.Exists(strDocumentoGeracao) Then System.IO.File.Delete(strDocumentoGeracao)
                                Dim objXmlTextWriterGerado As New XmlTextWriter(strDocumentoGeracao, New System.Text.UTF8Encoding)
                                Dim xmlDocGerado As New XmlDocument
                                objXmlTextWriterGerado.Formatting = Formatting.None
                                xmlDocGerado.LoadXml(sr.ReadToEnd())
                                xmlDocGerado.Save(objXmlTextWriterGerado)
                                objXmlTextWriterGerado.Close()
                            End Using
                        End Using
                    End Using
                Next
            End If
            Return Convert.ToString(dst.Tables("infEvento").Rows(0).Item("cStat"))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the authorized XML of the given type from the request and return files, writes it
    ''' to the input folder, and returns it.
    ''' </summary>
    Private Function XMLProcNFe(pintTipoNFe As Integer, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrnRec As String, pstrVersao As String) As XmlDocument
        Try
            Dim xmlDocProtocolo As New XmlDocument
            Dim strPedido As String = String.Empty
            Dim strRetorno As String = String.Empty
            Dim strDocumentoGeracao As String = String.Empty
            ' Each type maps to a request file in the send folder, a reply file in the
            ' communication folder and an output name: 0 send, 1 cancellation, 2 voiding, 3
            ' correction, and 4 to 6 the recipient operations.
            If (pintTipoNFe = 0) Then
                strPedido = pstrIdChaveNFe + "-env-lot.xml"
                ' The output name carries the reply version. For example, key "NFe123" with
                ' version "4.00" gives "NFe123_v4.00-procNFe.xml".
                strDocumentoGeracao = pstrIdChaveNFe + "_v" + pstrVersao + "-procNFe.xml"
                strRetorno = pstrIdChaveNFe + "-pro-rec-ret.xml"
            ElseIf pintTipoNFe = 1 Then
                strPedido = pstrIdChaveNFe + "-ped-can.xml"
                strDocumentoGeracao = pstrIdChaveNFe + "_v" + pstrVersao + "-procCancNFe.xml"
                strRetorno = pstrIdChaveNFe + "-can-ret.xml"
            ElseIf pintTipoNFe = 2 Then
                strPedido = pstrIdChaveNFe + "-ped.xml"
                strDocumentoGeracao = pstrIdChaveNFe + "_v" + pstrVersao + "-procInutNFe.xml"
                strRetorno = pstrIdChaveNFe + "-ret.xml"
            ElseIf (pintTipoNFe = 3) Then
                strPedido = pstrIdChaveNFe + "-ped-car.xml"
                strDocumentoGeracao = pstrIdChaveNFe + "_v" + pstrVersao + "-procEventoNFe.xml"
                strRetorno = pstrIdChaveNFe + "-car-ret.xml"
            ElseIf (pintTipoNFe >= 4 And pintTipoNFe <= 6) Then
                strPedido = pstrIdChaveNFe + "-ped.xml"
                strDocumentoGeracao = pstrIdChaveNFe + "_v" + pstrVersao + "-ManifestacaoDestinatario.xml"
                If (pintTipoNFe = 6) Then
                    strRetorno = pstrIdChaveNFe + "-download.xml"
                Else
                    strRetorno = pstrIdChaveNFe + "-ret.xml"
                End If

            End If

            ' Request and reply sit in the same subfolder under their two root folders.
            Dim xmlDocPedido As New XmlDocument : xmlDocPedido.Load(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strPedido)
            Dim xmlDocRetorno As New XmlDocument : xmlDocRetorno.Load(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strRetorno)
            Dim strXmlAutorizado As String = String.Empty
            If (pintTipoNFe = 0) Then
                ' nfeProc takes child 2 of the send file's root and child 7 of the poll reply's
                ' root by position, so both files must keep those elements at those indexes. The
                ' versao attribute is the reply's version.
                strXmlAutorizado = "<?xml version=""1.0"" encoding=""UTF-8""?>" +
                    "<nfeProc versao=""" + pstrVersao + """ xmlns= ""http://www.portalfiscal.inf.br/nfe"">" +
                    " " + xmlDocPedido.DocumentElement.ChildNodes(2).OuterXml + xmlDocRetorno.DocumentElement.ChildNodes(7).OuterXml +
                    "</nfeProc>"
            ElseIf (pintTipoNFe = 1 Or pintTipoNFe = 3) Then
                ' For events, the inner XML of the request root's last child is wrapped in a new
                ' evento element, with its namespace declarations removed so that only the wrapper
                ' declares the namespace. The whole reply root follows.
                strXmlAutorizado = "<?xml version=""1.0"" encoding=""UTF-8""?>" +
                    "<procEventoNfe versao=""" + pstrVersao + """ xmlns= ""http://www.portalfiscal.inf.br/nfe"">" +
                    " <evento xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""" + pstrVersao + """>" +
                    xmlDocPedido.DocumentElement.LastChild.InnerXml.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", String.Empty) + "</evento>" +
                    xmlDocRetorno.DocumentElement.OuterXml +
                    "</procEventoNfe>"
            ElseIf pintTipoNFe = 2 Then
                ' Voiding keeps only the reply root under a new declaration.
                strXmlAutorizado = "<?xml version=""1.0"" encoding=""UTF-8""?>" + xmlDocRetorno.DocumentElement.OuterXml.ToString
            ElseIf pintTipoNFe = 6 Then
                ' A download return is stored as received, with no declaration or wrapper
                ' added.
                strXmlAutorizado = xmlDocRetorno.OuterXml
            Else
                ' Types 4 and 5 place the request root and the reply root side by side inside
                ' ManifestacaoDestinatario.
                strXmlAutorizado = "<?xml version=""1.0"" encoding=""UTF-8""?>" +
                    "<ManifestacaoDestinatario versao=""" + pstrVersao + """ xmlns= ""http://www.portalfiscal.inf.br/nfe"">" +
                    " " + xmlDocPedido.DocumentElement.OuterXml + xmlDocRetorno.DocumentElement.OuterXml +
                    "</ManifestacaoDestinatario>"
            End If

            ' LoadXml checks that the assembled text is well formed before any file is written.
            xmlDocProtocolo.LoadXml(strXmlAutorizado)
            Dim strArquivoDiretorio As String = String.Empty
            ' With criapasta_entrada = 1 each series gets its own subfolder, created on first
            ' use. Otherwise every file goes straight into diretorio_entrada.
            If pdiretorio.criapasta_entrada = 1 Then
                If Not System.IO.Directory.Exists(pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                    System.IO.Directory.CreateDirectory(pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
                End If
                strArquivoDiretorio = pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strDocumentoGeracao
            Else
                strArquivoDiretorio = pdiretorio.diretorio_entrada + Path.DirectorySeparatorChar + strDocumentoGeracao
            End If
            ' XmlTextWriter creates or truncates the output file, so a rerun for the same key
            ' replaces it.
            Dim objXmlTextWriterGerado As New XmlTextWriter(strArquivoDiretorio, New System.Text.UTF8Encoding)
            objXmlTextWriterGerado.Formatting = Formatting.None
            xmlDocProtocolo.Save(objXmlTextWriterGerado)
            objXmlTextWriterGerado.Close()
            ' Cancellation and correction write the full procEventoNfe to disk. The document
            ' returned for the database holds only the authority's return element.
            If pintTipoNFe = 1 Or pintTipoNFe = 3 Then
                xmlDocProtocolo.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?>" + xmlDocRetorno.DocumentElement.OuterXml.ToString)
            End If
            Return xmlDocProtocolo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies the signed file of the given type into the send folder under its request name and
    ''' loads it.
    ''' </summary>
    Private Sub RetornaXmlDocNFe(ByRef pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pintTipoNFe As Integer)
        Try
            Dim strPedidoRetorno As String = String.Empty
            Dim strPedidoEnvio As String = String.Empty
            ' Each type names the signed source file and the request name it is copied to in the
            ' send folder.
            If (pintTipoNFe = 0) Then
                strPedidoRetorno = pstrIdChaveNFe + "-nfe.xml"
                strPedidoEnvio = pstrIdChaveNFe + "-env-lot.xml"
            ElseIf (pintTipoNFe = 1) Then
                strPedidoRetorno = pstrIdChaveNFe + "-can.xml"
                strPedidoEnvio = pstrIdChaveNFe + "-ped-can.xml"
            ElseIf (pintTipoNFe = 2) Then 'Inutilizar XML
                strPedidoRetorno = pstrIdChaveNFe + ".xml"
                strPedidoEnvio = pstrIdChaveNFe + "-ped.xml"
            ElseIf (pintTipoNFe = 3) Then 'Carta de correção
                strPedidoRetorno = pstrIdChaveNFe + "-car.xml"
                strPedidoEnvio = pstrIdChaveNFe + "-ped-car.xml"
            ElseIf (pintTipoNFe >= 4 And pintTipoNFe <= 7) Then 'Manifesto do Destinatário, Download de Manifesto do Destinatário e eventos de CTe
                strPedidoRetorno = pstrIdChaveNFe + ".xml"
                strPedidoEnvio = pstrIdChaveNFe + "-ped.xml"
            End If
            ' Only the top folder of the series is searched. If no signed file matches,
            ' nothing is copied and the load below reads whatever file is already in the send
            ' folder, or throws if there is none.
            Dim colFileOrigem As String() = System.IO.Directory.GetFiles(pdiretorio.diretorio_xmlassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, strPedidoRetorno, SearchOption.TopDirectoryOnly)
            ' The send subfolder of the series is created on first use so that the copy has a
            ' target.
            If Not System.IO.Directory.Exists(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If
            For Each strFileGeracao In colFileOrigem
                ' An existing send file is overwritten, so a re-sent note always goes out from
                ' the current signed XML.
                System.IO.File.Copy(strFileGeracao, pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strPedidoEnvio, True)
            Next
            ' The document is always loaded from the copy in the send folder, never directly from
            ' the signed folder.
            pxmlDocNFe.Load(pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + strPedidoEnvio)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills environment and receipt from &lt;key&gt;-env-lot-ret.xml. When that file is absent,
    ''' both ByRef values keep what the caller passed in.
    ''' </summary>
    Private Sub RetornaReciboXmlDocNFe(ByRef strtpAmb As String, ByRef strnRec As String, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String)
        Try
            Dim dst As New DataSet
            If System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot-ret.xml") Then
                dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot-ret.xml")
                strtpAmb = dst.Tables("retEnviNFe").Rows(0).Item("tpAmb").ToString
                strnRec = dst.Tables("infRec").Rows(0).Item("nRec").ToString
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills pStatusServico from the cache and queries the authority again only when the cache
    ''' is stale or not 107.
    ''' </summary>
    Private Sub RetornaStatusServico(pinfoCertificado As X509Certificate2, pstrWebService As String, pstrtpAmb As String, pstrVersao As String, pintUF As Integer, pStatusServico As StatusServicoInfo, pstrModeloNF As String)
        ' The cache lookup fills pStatusServico in place. When no single cached row matches, the
        ' object keeps the values it was created with, and those decide whether a live query runs.
        BuscaStatusServico(pStatusServico, pstrVersao, pstrtpAmb, pstrWebService)

        ' The cached service status is reused for up to 24 hours while it says 107. For
        ' example, a cached consult from 25 hours ago, or any cached status other than 107,
        ' forces a live query.
        If DateTime.Compare(pStatusServico.dhUltimaCons.AddHours(24), System.DateTime.Now().ToLocalTime) < 0 Or pStatusServico.cStat <> "107" Then
            Dim retRecepcaoOrgao As String = String.Empty
            Dim objRecepcaoWS As New StatusServicoWS
            ' StatusServico returns the reply as XML text. It is parsed and saved to a temporary
            ' file so that RetornaXMLConfiguracao can read it back as a DataSet.
            retRecepcaoOrgao = objRecepcaoWS.StatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, NFeStatusServico(pstrVersao, pstrtpAmb, pintUF), pstrVersao, pintUF, pstrModeloNF)

            Dim xmlDocRecOrgao As New XmlDocument
            xmlDocRecOrgao.LoadXml(retRecepcaoOrgao)

            If System.IO.File.Exists("tempretstatusservico.xml") Then
                System.IO.File.Delete("tempretstatusservico.xml")
            End If

            Dim strArquivo As String = "tempretstatusservico.xml"
            ' The relative path resolves against the process working directory. Every status
            ' query shares this one temporary file, which is deleted first and rewritten each
            ' time.
            Dim objXmlTextWriterGerado As New XmlTextWriter(strArquivo, Encoding.UTF8)
            objXmlTextWriterGerado.Formatting = Formatting.None
            xmlDocRecOrgao.Save(objXmlTextWriterGerado)
            objXmlTextWriterGerado.Close()

            Dim dstRecOrgao As New DataSet
            dstRecOrgao = DataBase.RetornaXMLConfiguracao("tempretstatusservico", "tempretstatusservico.xml")
            ' If the reply has no retConsStatServ table, the method leaves without touching
            ' the cache. The caller then goes by whatever BuscaStatusServico loaded.
            If dstRecOrgao.Tables("retConsStatServ") Is Nothing Then Exit Sub
            Dim dtStatServicoSefazPE As DataView = dstRecOrgao.Tables("retConsStatServ").DefaultView

            ' versao and tpWebService, two of the three cache keys, come from the call rather than
            ' the reply. tpAmb is copied from the reply below.
            pStatusServico.versao = pstrVersao
            ' The consult time is the current local time, the value the 24-hour test compares
            ' against on later calls.
            pStatusServico.dhUltimaCons = System.DateTime.Now().ToLocalTime
            pStatusServico.tpWebService = pstrWebService
            pStatusServico.xObs = String.Empty

            ' Fields are copied only when the reply holds exactly one status row. The cache is
            ' still saved below with the new consult time.
            If dtStatServicoSefazPE.Count = 1 Then
                ' Each field is copied from the single reply row. tMed, dhRetorno and xObs are
                ' copied only when the reply has those columns.
                pStatusServico.tpAmb = dtStatServicoSefazPE.Item(0)("tpAmb")
                pStatusServico.verAplic = dtStatServicoSefazPE.Item(0)("verAplic")
                pStatusServico.cStat = dtStatServicoSefazPE.Item(0)("cStat")
                pStatusServico.xMotivo = dtStatServicoSefazPE.Item(0)("xMotivo")
                pStatusServico.cUF = dtStatServicoSefazPE.Item(0)("cUF")
                pStatusServico.dhRecbto = dtStatServicoSefazPE.Item(0)("dhRecbto")
                If dstRecOrgao.Tables("retConsStatServ").Columns("tMed") IsNot Nothing Then
                    pStatusServico.tMed = dtStatServicoSefazPE.Item(0)("tMed")
                End If
                If dstRecOrgao.Tables("retConsStatServ").Columns("dhRetorno") IsNot Nothing Then
                    pStatusServico.dhRetorno = dtStatServicoSefazPE.Item(0)("dhRetorno")
                End If
                If dstRecOrgao.Tables("retConsStatServ").Columns("xObs") IsNot Nothing Then
                    pStatusServico.xObs = dtStatServicoSefazPE.Item(0)("xObs")
                End If
            End If

            ' The status is saved even when it is not 107. It is then queried live again on
            ' every call until it turns to 107.
            AtualizarStatusServico(pStatusServico, pstrVersao, pstrtpAmb, pstrWebService)
        End If
    End Sub

    ''' <summary>
    ''' Loads retstatusservico.xml from the working directory and copies the single row matching
    ''' version, environment and web service into pStatusServico. The object is changed in place and
    ''' also returned. With no file or no table, it comes back untouched.
    ''' </summary>
    Private Function BuscaStatusServico(pStatusServico As StatusServicoInfo, pstrVersao As String, pstrtpAmb As String, pstrWebService As String) As StatusServicoInfo
        Try
            Dim strTabela As String = "statusservico"
            Dim dst As New DataSet
            dst.DataSetName = "retstatusservico"

            If System.IO.File.Exists("retstatusservico.xml") Then
                dst.ReadXml("retstatusservico.xml")
            Else
                Return pStatusServico
            End If
            If dst.Tables(strTabela) Is Nothing Then Return pStatusServico
            ' The RowFilter does not change the table. It only selects which rows the view shows.
            Dim dvStatusServico As DataView = dst.Tables(strTabela).DefaultView
            ' tpAmb is compared without quotes, so the environment must be a bare number for
            ' the filter to parse. AtualizarStatusServico uses the same filter, and the two
            ' must stay identical or lookups and saves will target different rows.
            dvStatusServico.RowFilter = "versao = '" + pstrVersao + "' and tpAmb = " + pstrtpAmb + " and tpWebService = '" + pstrWebService + "'"

            ' The cache is used only when exactly one row matches version, environment and web
            ' service. With no match or with duplicates, the object keeps its initial values.
            If dvStatusServico.Count = 1 Then
                pStatusServico.versao = pstrVersao
                pStatusServico.tpAmb = dvStatusServico.Item(0)("tpAmb")
                pStatusServico.verAplic = dvStatusServico.Item(0)("verAplic")
                pStatusServico.cStat = dvStatusServico.Item(0)("cStat")
                pStatusServico.xMotivo = dvStatusServico.Item(0)("xMotivo")
                pStatusServico.cUF = dvStatusServico.Item(0)("cUF")
                pStatusServico.dhRecbto = dvStatusServico.Item(0)("dhRecbto")
                pStatusServico.tMed = dvStatusServico.Item(0)("tMed")
                pStatusServico.dhRetorno = dvStatusServico.Item(0)("dhRetorno")
                pStatusServico.xObs = dvStatusServico.Item(0)("xObs")
                ' dhUltimaCons is read from the file as stored and converted to a date on
                ' assignment, so it must parse as a date in the current culture.
                pStatusServico.dhUltimaCons = dvStatusServico.Item(0)("dhUltimaCons")
                pStatusServico.tpWebService = dvStatusServico.Item(0)("tpWebService")
            End If

            Return pStatusServico
        Catch ex As Exception
            ' This method adds its own prefix to the message text.
            Throw New Exception("Erro na busca do Status do Serviço. " + "Descrição: " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes pStatusServico into retstatusservico.xml. It adds a row when none matches version,
    ''' environment and web service, and overwrites the first match otherwise. The values written
    ''' come from pStatusServico, while the filter uses the parameters.
    ''' </summary>
    Private Sub AtualizarStatusServico(pStatusServico As StatusServicoInfo, pstrVersao As String, pstrtpAmb As String, pstrWebService As String)
        Try
            Dim strTabela As String = "statusservico"
            Dim dst As New DataSet
            ' The whole configuration DataSet is read so that every cached row survives the
            ' rewrite.
            dst = DataBase.RetornaXMLConfiguracao("retstatusservico", "retstatusservico.xml")

            ' The first save creates the table with every column as text. Values are then
            ' stored as strings.
            If dst.Tables.IndexOf(strTabela) < 0 Then
                Dim dt1 As New DataTable(strTabela)
                dt1.Columns.Add("versao")
                dt1.Columns.Add("tpAmb")
                dt1.Columns.Add("verAplic")
                dt1.Columns.Add("cStat")
                dt1.Columns.Add("xMotivo")
                dt1.Columns.Add("cUF")
                dt1.Columns.Add("dhRecbto")
                dt1.Columns.Add("tMed")
                dt1.Columns.Add("dhRetorno")
                dt1.Columns.Add("xObs")
                dt1.Columns.Add("dhUltimaCons")
                dt1.Columns.Add("tpWebService")
                dst.Tables.Add(dt1)
            End If

            Dim dvStatusServico As DataView = dst.Tables(strTabela).DefaultView
            dvStatusServico.RowFilter = "versao = '" + pstrVersao + "' and tpAmb = " + pstrtpAmb + " and tpWebService = '" + pstrWebService + "'"

            ' A new combination appends a row, and an existing one is overwritten field by field.
            If dvStatusServico.Count = 0 Then
                Dim dr As DataRow
                dr = dst.Tables(strTabela).NewRow
                dr("versao") = pStatusServico.versao
                dr("tpAmb") = pStatusServico.tpAmb
                dr("verAplic") = pStatusServico.verAplic
                dr("cStat") = pStatusServico.cStat
                dr("xMotivo") = pStatusServico.xMotivo
                dr("cUF") = pStatusServico.cUF
                dr("dhRecbto") = pStatusServico.dhRecbto
                dr("tMed") = pStatusServico.tMed
                dr("dhRetorno") = pStatusServico.dhRetorno
                dr("xObs") = pStatusServico.xObs
                dr("dhUltimaCons") = pStatusServico.dhUltimaCons
                dr("tpWebService") = pStatusServico.tpWebService
                dst.Tables(strTabela).Rows.Add(dr)
            Else
                dvStatusServico.Item(0)("versao") = pStatusServico.versao
                dvStatusServico.Item(0)("tpAmb") = pStatusServico.tpAmb
                dvStatusServico.Item(0)("verAplic") = pStatusServico.verAplic
                dvStatusServico.Item(0)("cStat") = pStatusServico.cStat
                dvStatusServico.Item(0)("xMotivo") = pStatusServico.xMotivo
                dvStatusServico.Item(0)("cUF") = pStatusServico.cUF
                dvStatusServico.Item(0)("dhRecbto") = pStatusServico.dhRecbto
                dvStatusServico.Item(0)("tMed") = pStatusServico.tMed
                dvStatusServico.Item(0)("dhRetorno") = pStatusServico.dhRetorno
                dvStatusServico.Item(0)("xObs") = pStatusServico.xObs
                dvStatusServico.Item(0)("dhUltimaCons") = pStatusServico.dhUltimaCons
                dvStatusServico.Item(0)("tpWebService") = pStatusServico.tpWebService
            End If

            ' The full DataSet is handed to GravaXMLConfiguracao with the same file name that
            ' BuscaStatusServico reads.
            DataBase.GravaXMLConfiguracao(dst, "retstatusservico.xml")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a recipient query and records what came back.
    ''' </summary>
    Public Function ConsultaNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                                                     pintIdManifestacaoDestinatario As Integer, pblnJaManifestada As Boolean) As String Implements IWebService.ConsultaNFeManifestacaoDestinatarioXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 4 copies <pstrArquivo>.xml to <pstrArquivo>-ped.xml under pstrDiretorio and
            ' loads it.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, 4)
            ' ConsultaDestNFe runs first as the argument. RetConsultaDestNFeDB then reads
            ' <pstrArquivo>-ret.xml and does not use the status it is given.
            strRetorno = RetConsultaDestNFeDB(pdiretorio, pstrDiretorio, pstrArquivo, pstrWebService, pintIdManifestacaoDestinatario,
                                              ConsultaDestNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado, pblnJaManifestada))
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends a recipient manifestation event from type 5 files and records it. When
    ''' pblnJaManifestada is True, no event is sent and the row is treated as a 135.
    ''' </summary>
    Public Function RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                                                     pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String Implements IWebService.RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 5 copies <pstrArquivo>.xml to <pstrArquivo>-ped.xml.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, 5)
            strRetorno = RetEventoDestNFeDB(pdiretorio, pstrDiretorio, pstrArquivo, pstrWebService, pintIdManifestacaoDestinatario, pblnJaManifestada,
                                              EventoDestNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado, pstrModeloNF, pblnJaManifestada))
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Asks for a note download, retrying once when only the summary has arrived.
    ''' </summary>
    Public Function DownloadNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                                                     pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String Implements IWebService.DownloadNFeManifestacaoDestinatarioXMLWebService
        Try


            Dim strRetorno As String = String.Empty
            Dim strStatusserv As String = String.Empty

            ' blnCriarPed becomes True once a full document is known to be available, or straight
            ' away for a note already manifested.
            Dim blnCriarPed As Boolean = False
            'Pedido Download
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            ' Type 6 uses the same file names as types 4 and 5.
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, 6)
            Dim intCount As Integer = 1
            ' At most two queries are made. The second runs only if the first did not yield a
            ' full document, and only after a 5 second pause. An already manifested note skips
            ' both checks.
            Do
                If (intCount = 1) Then
                    ' The first query always runs. For an already manifested note, ConsultaDestNFe
                    ' sends nothing and returns only the service status.
                    strStatusserv = ConsultaDestNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado, pblnJaManifestada)
                    If pblnJaManifestada Then
                        blnCriarPed = True
                    Else
                        blnCriarPed = VerificaSeArquivoCompleto(pdiretorio, pstrDiretorio, pstrArquivo)
                    End If
                ElseIf (intCount = 2 And Not blnCriarPed) Then
                    ' The pause blocks the calling thread for 5 seconds before the second query.
                    Threading.Thread.Sleep(5000)
                    strStatusserv = ConsultaDestNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado, pblnJaManifestada)
                    blnCriarPed = VerificaSeArquivoCompleto(pdiretorio, pstrDiretorio, pstrArquivo)
                End If
                ' The loop body runs exactly twice, and the second pass does nothing when the
                ' first already settled blnCriarPed.
                intCount = intCount + 1
            Loop While intCount <= 2
            ' RetDownloadNFeDB is reached only with a full document or an already manifested note.
            If (blnCriarPed) Then
                strRetorno = RetDownloadNFeDB(pdiretorio, pstrDiretorio, pstrArquivo, pstrWebService, pintIdManifestacaoDestinatario,
                                              pblnJaManifestada, strStatusserv)
            Else
                ' "000" signals that no full document arrived after both queries. No download
                ' row is updated in that case.
                strRetorno = "000"
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends a CTe delivery receipt request from type 7 files and records the reply. No service
    ''' status check is made on this path, and the request is sent straight away.
    ''' </summary>
    Public Function ComprovanteEntregaCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                                                     pintIdComprovanteEntrega As Integer) As String Implements IWebService.ComprovanteEntregaCTe
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, 7)
            ' EventoComprovanteEntregaCTe throws on failure, so the reply is only read after a
            ' successful send.
            EventoComprovanteEntregaCTe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado)
            strRetorno = RetornaComprovanteEntregaCTe(pdiretorio, pstrDiretorio, pstrArquivo, pintIdComprovanteEntrega)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends a CTe disagreement event from type 7 files and records the reply, also without a
    ''' service status check.
    ''' </summary>
    Public Function DesacordoCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                                                     pintIdDesacordoCte As Integer) As String Implements IWebService.DesacordoCTe
        Try
            Dim strRetorno As String = String.Empty
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            Dim objCertificado As New X509Certificate2
            If Not (objConfigCertificadoDAL.SelecionarCertificado(objCertificado, False)) Then Throw New Exception("Certificado não identificado")
            Dim xmlDocNFe As New XmlDocument
            RetornaXmlDocNFe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, 7)
            EventoDesacordoCTe(xmlDocNFe, pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, objCertificado)
            strRetorno = RetornaDesacordoCTe(pdiretorio, pstrDiretorio, pstrArquivo, pintIdDesacordoCte)
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Tells whether &lt;pstrArquivo&gt;-ret.xml of a distribution query holds a full document.
    ''' Only the schema of its first docZip entry is judged.
    ''' </summary>
    Private Function VerificaSeArquivoCompleto(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String) As Boolean
        Try
            Dim blnRet As Boolean = False
            Dim dst As New DataSet
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorio + Path.DirectorySeparatorChar + pstrArquivo + "-ret.xml")
            If dst.Tables("docZip") IsNot Nothing Then
                ' True only when the first document is not a summary, meaning the full note is
                ' available. A reply without docZip gives false. A missing return file makes
                ' ReadXml throw.
                If (Convert.ToString(dst.Tables("docZip").Rows.Item(0).Item("schema")).Substring(0, 6) <> "resNFe") Then
                    blnRet = True
                End If
            End If
            Return blnRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the distribution query after a status check, and sends nothing for a note already
    ''' manifested. It throws when the query call fails and returns the service status otherwise.
    ''' </summary>
    Private Function ConsultaDestNFe(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                      pinfoCertificado As X509Certificate2, pblnJaManifestada As Boolean) As String
        Try
            Dim objManifestacaoDestinatarioWS As New ManifestacaoDestinatarioWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            ' The status check and the consultation always use version "4.00" and
            ' IBGEUFENUM.SP, whatever note or state is involved.
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, "4.00", IBGEUFENUM.SP, objStatusServico, String.Empty)
            If (objStatusServico.cStat = "107") Then
                If Not pblnJaManifestada Then
                    blnRetorno = objManifestacaoDestinatarioWS.ConsultaDestNFe(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorio, pstrArquivo, pstrWebService, pstrtpAmb, IBGEUFENUM.SP, "1.00")
                    If Not blnRetorno Then Throw New Exception("Falha no Envio da solicitação de Consulta da Manifestação do Destinatário da NFe")
                End If
                ' The status is returned even when no request was sent because the note was
                ' already manifested.
                Return Convert.ToString(objStatusServico.cStat)
            Else
                Return Convert.ToString(objStatusServico.cStat)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the manifestation event under version "1.00" after the status check. pstrModeloNF
    ''' reaches only the status check.
    ''' </summary>
    Private Function EventoDestNFe(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                      pinfoCertificado As X509Certificate2, pstrModeloNF As String, pblnJaManifestada As Boolean) As Boolean
        Try
            Dim objManifestacaoDestinatarioWS As New ManifestacaoDestinatarioWS
            Dim objStatusServico As New StatusServicoInfo
            Dim blnRetorno As Boolean = False
            RetornaStatusServico(pinfoCertificado, pstrWebService, pstrtpAmb, "4.00", IBGEUFENUM.SP, objStatusServico, pstrModeloNF)
            If objStatusServico.cStat = "107" Then
                If Not pblnJaManifestada Then
                    blnRetorno = objManifestacaoDestinatarioWS.EventoDest(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorio, pstrArquivo, pstrWebService, pstrtpAmb, IBGEUFENUM.SP, "1.00")
                    If Not blnRetorno Then Throw New Exception("Falha no Envio da solicitação de Evento da Manifestação do Destinatário da NFe")
                End If
                Return objStatusServico.cStat
            Else
                Return objStatusServico.cStat
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the delivery receipt request under version "1.00" and UF SP, and a False result
    ''' throws.
    ''' </summary>
    Private Sub EventoComprovanteEntregaCTe(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                      pinfoCertificado As X509Certificate2)
        Try
            Dim objManifestacaoDestinatarioWS As New ComprovanteEntregaCTeWS
            Dim blnRetorno As Boolean = objManifestacaoDestinatarioWS.ComprovanteEntregaCTe(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorio, pstrArquivo, pstrWebService, pstrtpAmb, IBGEUFENUM.SP, "1.00")
            If Not blnRetorno Then Throw New Exception("Falha no Envio da solicitação de Comprovante de Entrega de CTe")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the disagreement request under UF SP, and a False result throws.
    ''' </summary>
    Private Sub EventoDesacordoCTe(pxmlDocNFe As XmlDocument, pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String,
                                      pinfoCertificado As X509Certificate2)
        Try
            Dim objManifestacaoDestinatarioWS As New DesacordoCTeWS
            ' The disagreement event is sent as version "3.00", while the delivery receipt
            ' uses "1.00".
            Dim blnRetorno As Boolean = objManifestacaoDestinatarioWS.DesacordoCTe(pinfoCertificado, pdiretorio, pxmlDocNFe, pstrDiretorio, pstrArquivo, pstrWebService, pstrtpAmb, IBGEUFENUM.SP, "3.00")
            If Not blnRetorno Then Throw New Exception("Falha no Envio da solicitação de Desacordo de CTe")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Suspends the other authorized rows of the key in the poll return, after a duplicate.
    ''' </summary>
    Public Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String) Implements IWebService.SuspendeRetornoDuplicado
        Try

            Dim dst As New DataSet
            ' Without the poll return file, nothing is suspended.
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml") Then Exit Sub
            ' Three values are read from <key>-pro-rec-ret.xml: the protocol status, the reply's
            ' receipt and the key in infProt.
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml")
            'Setar as informações dos duplicados para serem suspensos
            Dim strCStat As String = dst.Tables("infProt").Rows(0).Item("cStat").ToString
            ' The reply's receipt marks the row that stays active. Every other active submission
            ' row of the key with return status 100 is suspended.
            Dim strRec As String = dst.Tables("retConsReciNFe").Rows(0).Item("nRec").ToString
            ' The key comes from infProt in the reply, not from pstrIdChaveNFe.
            Dim strIdChaveNFe As String = dst.Tables("infProt").Rows(0).Item("chNFe").ToString
            Dim strSqlUpdate As String = String.Empty
            ' Suspended rows lose their protocol and their stored return XML, and take the
            ' protocol status of this reply.
            Dim strUpdate As String = "nfe_retorno_status = @cStat, " +
                "envio_fim = now(), " +
                "suspensa = 1, " +
                "nro_protocolo = null, " +
                "nfe_retorno_xml = null "
            'Montando comando para suspender os duplicados que forem enviados pela mesma nota fiscal com cStat = duplicidade
            strSqlUpdate = "update xml_receita set " + strUpdate +
                            " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(strIdChaveNFe) + "' and " +
                            "tipo = 0 and suspensa = 0 and " +
                            "recibo_envio <> '" + MySqlHelper.EscapeString(strRec) + "' and nfe_retorno_status = 100"
            Dim objDbCommandUpdate As MySqlCommand = DataBase.CriarCommand(strSqlUpdate, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            objDbCommandUpdate.Parameters.AddWithValue("@cStat", strCStat)
            Call DataBase.ExecuteNonQuery(objDbCommandUpdate)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a duplicate-rejected send to the approved key. The XML is rewritten and signed
    ''' again, and the rows are suspended and re-keyed.
    ''' </summary>
    Public Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrIdChaveNFeAprovado As String) Implements IWebService.SuspendeRetornoDuplicado
        Try

            Dim dst As New DataSet
            ' Without the poll reply, nothing is copied, signed or updated.
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml") Then Exit Sub
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-pro-rec-ret.xml")
            'Setar as informações dos duplicados para serem suspensos
            Dim strCStat As String = dst.Tables("infProt").Rows(0).Item("cStat").ToString
            Dim strRec As String = dst.Tables("retConsReciNFe").Rows(0).Item("nRec").ToString
            ' strIdChaveNFe is the rejected key as the reply gives it. It is replaced by
            ' pstrIdChaveNFeAprovado in the XML text and in the rows.
            Dim strIdChaveNFe As String = dst.Tables("infProt").Rows(0).Item("chNFe").ToString
            'Setar Chave Aprovada
            'Gerando xml com a nota aprovada
            System.IO.File.Copy(pdiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-nfe.xml", pdiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + "NFe" + pstrIdChaveNFeAprovado + "-nfe.xml", True)
            Dim xmlDocNFe As New XmlDocument
            xmlDocNFe.Load(pdiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + "NFe" + pstrIdChaveNFeAprovado + "-nfe.xml")
            ' The old key is replaced as plain text across the whole document, so every
            ' occurrence changes, including the Id attribute. pstrIdChaveNFeAprovado is
            ' expected without the "NFe" prefix, because the file names add it.
            Dim strNFeAss As String = xmlDocNFe.OuterXml.Replace(strIdChaveNFe, pstrIdChaveNFeAprovado)
            Dim xmlDocNFeAss As New XmlDocument
            xmlDocNFeAss.LoadXml(strNFeAss)
            ' The rewritten text is saved back over that copy as UTF-8 without formatting.
            Dim objXmlTextWriterGerado As New XmlTextWriter(pdiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + "NFe" + pstrIdChaveNFeAprovado + "-nfe.xml", New System.Text.UTF8Encoding)
            objXmlTextWriterGerado.Formatting = Formatting.None
            xmlDocNFeAss.Save(objXmlTextWriterGerado)
            objXmlTextWriterGerado.Close()
            'Assinar o XML
            pstrIdChaveNFe = pstrIdChaveNFe.Replace(strIdChaveNFe, pstrIdChaveNFeAprovado)
            Dim objConfigCertificadoDAL As New ConfigCertificadoDAL
            ' Signing must come after the rewritten file is saved, because it works from the
            ' files of the new key. The copies below expect the signed output to exist.
            objConfigCertificadoDAL.Assinatura(0, pstrIdChaveNFe, pdiretorio, pstrDiretorioSerieNota)
            'Copiar o xml asssinado para a pasta de envio, para que ficar inteligível caso o cliente não use envio de pasta
            System.IO.File.Copy(pdiretorio.diretorio_xmlassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-nfe.xml", pdiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot.xml", True)
            'Copiar o xml do resultado da validação
            System.IO.File.Copy(pdiretorio.diretorio_validacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + "NFe" + strIdChaveNFe + "-env-lot-ret.xml", pdiretorio.diretorio_validacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-env-lot-ret.xml", True)
            Dim strSqlUpdate As String = String.Empty
            ' The first update suspends rows with status 100 under both the old and the approved
            ' key, except those sent under this receipt. The second update re-keys the row sent
            ' under this receipt that has no return status yet.
            Dim strUpdate As String = "nfe_retorno_status = @cStat, " +
                "envio_fim = now(), " +
                "suspensa = 1, " +
                "nro_protocolo = null, " +
                "nfe_retorno_xml = null "
            'Montando comando para suspender os duplicados que forem enviados pela mesma nota fiscal com cStat = duplicidade
            strSqlUpdate = "update xml_receita set " + strUpdate +
                            " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe in ('" + MySqlHelper.EscapeString(strIdChaveNFe) + "','" + MySqlHelper.EscapeString(pstrIdChaveNFeAprovado) + "') and " +
                            "tipo = 0 and suspensa = 0 and " +
                            "recibo_envio <> '" + MySqlHelper.EscapeString(strRec) + "' and nfe_retorno_status = 100; "
            Dim objDbCommandUpdate As MySqlCommand = DataBase.CriarCommand(strSqlUpdate, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            objDbCommandUpdate.Parameters.AddWithValue("@cStat", strCStat)
            Call DataBase.ExecuteNonQuery(objDbCommandUpdate)
            ' The re-keyed row also stores strNFeAss, the rewritten unsigned text, in
            ' nfe_envio_xml.
            strUpdate = "chave_nfe = '" + MySqlHelper.EscapeString(pstrIdChaveNFeAprovado) + "', " +
                "nfe_envio_xml = '" + MySqlHelper.EscapeString(strNFeAss) + "' "
            'Montando comando para atualizar a chave para a chave aprovada
            strSqlUpdate = "update xml_receita set " + strUpdate +
                            " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(strIdChaveNFe) + "' and " +
                            "tipo = 0 and suspensa = 0 and " +
                            "recibo_envio = '" + MySqlHelper.EscapeString(strRec) + "' and nfe_retorno_status is null;"
            objDbCommandUpdate = DataBase.CriarCommand(strSqlUpdate, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            Call DataBase.ExecuteNonQuery(objDbCommandUpdate)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Suspends the other cancellation rows of a key.
    ''' </summary>
    Private Sub SuspendeRetornoDuplicado(pintIdXmlReceita As Integer, pstrChaveNFe As String)
        Try
            Dim strSqlUpdate As String = String.Empty
            ' The status is fixed at 573 here, unlike the other two overloads, which take it
            ' from the return file.
            Dim strUpdate As String = "nfe_retorno_status = 573, " +
                "envio_fim = now(), " +
                "suspensa = 1, " +
                "nro_protocolo = null, " +
                "nfe_retorno_xml = null "
            'Montando comando para suspender os cancelamentos duplicados que forem enviados pela mesma chave de nota fiscal para ser cancelada.
            strSqlUpdate = "update xml_receita set " + strUpdate +
                            " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and chave_nfe = '" + MySqlHelper.EscapeString(pstrChaveNFe) + "' and " +
                            "tipo = 1 and suspensa = 0 and id_xml_receita <> " + pintIdXmlReceita.ToString + " and nfe_retorno_status = 135"
            ' With pintIdXmlReceita 0 the exclusion matches no row, so every active cancellation
            ' row of the key with status 135 is suspended.
            Dim objDbCommandUpdate As MySqlCommand = DataBase.CriarCommand(strSqlUpdate, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            Call DataBase.ExecuteNonQuery(objDbCommandUpdate)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Consults the note's situation and returns the first non-empty event status in the reply.
    ''' </summary>
    Private Function ConsultaSituacaoNFe(pinfoCertificado As X509Certificate2, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrWebService As String,
                          pstrtpAmb As String, pintUF As Integer) As String
        Try
            Dim objConsultaProtocoloWS As New ConsultaProtocoloWS
            Dim blnRetorno As Boolean = False
            ' The consultation always goes out as version "4.00", and NFeConsulta receives the key
            ' without "NFe".
            Dim strVersaoConsultaProtocolo As String = "4.00"
            ' pintUF here is the organ code taken from the rejected event. Success is judged by
            ' whether -con-sit-nfe.xml exists.
            blnRetorno = objConsultaProtocoloWS.ConsultaProtocolo(pinfoCertificado, pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrWebService, pstrtpAmb, pintUF, strVersaoConsultaProtocolo, NFeConsulta(strVersaoConsultaProtocolo, pstrtpAmb, pstrIdChaveNFe.Replace("NFe", String.Empty)))
            Dim dst As New DataSet
            If Not System.IO.File.Exists(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-con-sit-nfe.xml") Then Throw New Exception("Falha no retorno da Consulta da situação da NFe")
            dst.ReadXml(pdiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-con-sit-nfe.xml")
            ' Only events nested under the first retEvento are considered, through the
            ' relation column ReadXml creates.
            Dim intRetEvento As Integer = dst.Tables("retEvento").Rows(0).Item("retEvento_Id").ToString
            Dim strCStat As String = String.Empty
            ' Select returns the infEvento rows whose relation column points at that first
            ' retEvento, in table order.
            Dim dr() As DataRow = dst.Tables("infEvento").Select("retEvento_Id = " + intRetEvento.ToString)
            Dim intCount As Integer
            For intCount = 0 To dr.GetUpperBound(0)
                ' Column 12 is read by position. The first non-empty value wins, and an empty
                ' string is returned when no row has one.
                strCStat = dr(intCount).Item(12).ToString
                If Not String.IsNullOrEmpty(strCStat) Then Exit For
            Next
            ' An empty string is returned when no row has a value in that column.
            ' RetCancelamentoNFeDB then suspends the row with that empty status.
            Return strCStat
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds consSitNFe with xServ CONSULTAR. Values are concatenated without escaping.
    ''' </summary>
    Private Function NFeConsulta(pstrVersao As String, pstrtpAmb As String, pstrchNFe As String) As XmlDocument
        Try
            Dim strXml As String = String.Empty
            strXml = "<?xml version=""1.0"" encoding=""UTF-8""?>" +
                    "<consSitNFe versao=""" + pstrVersao + """ xmlns= ""http://www.portalfiscal.inf.br/nfe"">" +
                    " <tpAmb>" + pstrtpAmb + "</tpAmb>" +
                    "<xServ>CONSULTAR</xServ>" +
                    "<chNFe>" + pstrchNFe.ToString + "</chNFe>" +
                    "</consSitNFe>"
            Dim xmlDocNFeConsulta As New XmlDocument : xmlDocNFeConsulta.LoadXml(strXml)
            Return xmlDocNFeConsulta
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Tells whether the table behind the given rows has a column with exactly that name. It is
    ''' used before reading CNPJ from DataSet rows, where reading a missing column would throw.
    ''' </summary>
    Public Function VerificaSeColunaExisteDataRow(pDr As DataRow(), pstrColuna As String) As Boolean Implements IWebService.VerificaSeColunaExisteDataRow
        Try
            Dim blnExiste As Boolean = False
            Dim dtClone As New DataTable
            ' Clone copies only the schema, so the result depends on the columns, not on the
            ' rows. An empty array leaves a table without columns and gives False.
            If pDr.Length > 0 Then dtClone = pDr(0).Table.Clone()
            Dim drEnterprise As DataRow()
            drEnterprise = pDr
            Dim drenter As DataRow
            For Each drenter In drEnterprise
                dtClone.ImportRow(drenter)
            Next
            For Each c As DataColumn In dtClone.Columns
                If c.ColumnName = pstrColuna Then
                    blnExiste = True
                    Exit For
                End If
            Next
            Return blnExiste
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the event row id for a key and environment, or 0 when there is none.
    ''' </summary>
    Private Function RetornaIdRecepcaoEvento(pstrChaveNFe As String, pstrTipoAmbiente As String) As Integer
        ' Starts at 0, so no matching row gives 0 and the caller inserts a new event row.
        Dim intId As Integer = 0
        ' The environment is compared as text, the same form in which RetConsultaDestNFeDB inserts
        ' it.
        Dim strSQLAtualizar As String = "select id_nferecepcaoevento from nferecepcaoevento where id_perfil_cliente = " + Convert.ToString(RalvatraInfo.id_perfil_cliente) + " and chavenfe = '" + MySqlHelper.EscapeString(pstrChaveNFe) + "' and tipoambiente = '" + MySqlHelper.EscapeString(pstrTipoAmbiente) + "';"
        Dim objDbCommandAtualizar As MySqlCommand = DataBase.CriarCommand(strSQLAtualizar, "app_user", "DB_PASSWORD_PLACEHOLDER")
        Using objDbDataReaderSerial As MySqlDataReader = DataBase.ExecuteReader(objDbCommandAtualizar)
            While objDbDataReaderSerial.Read
                intId = Convert.ToInt32(objDbDataReaderSerial.Item("id_nferecepcaoevento"))
            End While
        End Using
        Return intId
    End Function
End Class
