' Sends a batch XML document to one of several authorization web-service proxies and keeps a copy
' of each reply on disk. Recepcao is the only public entry point. It picks a proxy from the
' version, environment, service and model codes. The chosen private helper attaches the client
' certificate, calls nfeAutorizacaoLote, reparses the reply, saves it under the communication
' directory and returns its outer XML. The class has no fields, so calls do not share state,
' except for the process-wide ServicePointManager protocol setting that Recepcao assigns.
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.Modelos

Public Class RecepcaoWS

    ''' <summary>
    ''' Returns True when a route matched and the helper produced a non-empty reply string. Returns
    ''' False when no route matched; in that case nothing is sent and no file is written. Each
    ''' helper either returns the reparsed reply or throws, so False never means a refused batch.
    ''' For example, version "3.10", environment "3" or service "5" all fall through to False.
    ''' pintUF is handed on unchanged.
    ''' </summary>
    Public Function Recepcao(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo, ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String, ByVal pstrIdChaveNFe As String, ByVal pstrWebService As String, ByVal pstrtpAmb As String, ByVal pintUF As Integer, ByVal pstrVersao As String, ByVal pstrModeloNF As String) As Boolean
        Try
            Dim xmlNFeReturn As String = String.Empty
            ' This assignment replaces the whole protocol set for every ServicePointManager
            ' connection in the process, not only this one. It has to run before a proxy opens its
            ' connection, which is why it comes ahead of all routing.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' Only "4.00" is routed, and the comparison is exact, so "4.0" or " 4.00" reach no
            ' helper and the method returns False.
            If (pstrVersao = "4.00") Then
                If (pstrtpAmb = "1") Then         'PRODUÇÃO
                    If (pstrWebService = "1") Then 'WEBSERVICES DA SEFAZ DE SÃO PAULO
                        ' VB's = treats Nothing as equal to String.Empty, so a model code of
                        ' Nothing or "" goes to the nfe client just like "55". Any other value
                        ' goes to the nfce client. Or evaluates both sides, which is harmless for
                        ' these string tests.
                        If (pstrModeloNF = "55" Or pstrModeloNF = String.Empty) Then
                            xmlNFeReturn = Recepcao_SP_Producao_NFE_4(pinfoCertificado, diretorio, pxmlNFe,
                            pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                        Else
                            xmlNFeReturn = Recepcao_SP_Producao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe,
                            pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                        End If
                    ElseIf (pstrWebService = "2") Then                'REFENTE AOS WEBSERVICES DA SEFAZ RIO GRANDE DO SUL
                        ' Services "2", "3" and "4" have no model split, so every model code,
                        ' including those that take the nfce path under service "1", goes to an
                        ' nfe proxy.
                        xmlNFeReturn = Recepcao_SVRS_Producao_4(pinfoCertificado, diretorio, pxmlNFe,
                        pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                    ElseIf (pstrWebService = "3") Then                'REFENTE AOS WEBSERVICES DA SEFAZ AMBIENTE NACIONAL
                        xmlNFeReturn = Recepcao_SVAN_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota,
                        pstrIdChaveNFe, pintUF)
                    ElseIf (pstrWebService = "4") Then                'REFENTE AOS WEBSERVICES DA SEFAZ VIRTUAL DE CONTINGÊNCIA AMBIENTE NACIONAL
                        xmlNFeReturn = Recepcao_SVCAN_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota,
                        pstrIdChaveNFe, pintUF)
                    End If
                ElseIf (pstrtpAmb = "2") Then     'HOMOLOGAÇÃO
                    ' The homologação branch mirrors the production branch case by case, and only
                    ' the proxy namespaces change from producao to homologacao. Any change to the
                    ' routing has to be made in both places, or the two environments will route
                    ' differently.
                    If (pstrWebService = "1") Then 'WEBSERVICES DA SEFAZ DE SÃO PAULO
                        If (pstrModeloNF = "55" Or pstrModeloNF = String.Empty) Then
                            xmlNFeReturn = Recepcao_SP_Homologacao_NFE_4(pinfoCertificado, diretorio, pxmlNFe,
                            pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                        Else
                            xmlNFeReturn = Recepcao_SP_Homologacao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe,
                            pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                        End If
                    ElseIf (pstrWebService = "2") Then                'REFENTE AOS WEBSERVICES DA SEFAZ RIO GRANDE DO SUL
                        xmlNFeReturn = Recepcao_SVRS_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe,
                        pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                    ElseIf (pstrWebService = "3") Then                'REFENTE AOS WEBSERVICES DA SEFAZ AMBIENTE NACIONAL
                        xmlNFeReturn = Recepcao_SVAN_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe,
                        pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                    ElseIf (pstrWebService = "4") Then                'REFENTE AOS WEBSERVICES DA SEFAZ VIRTUAL DE CONTINGÊNCIA AMBIENTE NACIONAL
                        xmlNFeReturn = Recepcao_SVCAN_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe,
                        pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF)
                    End If
                End If
            End If
            ' An empty string can remain only when every If missed. Each helper returns the
            ' OuterXml of a loaded document, and that is never empty.
            Return If(xmlNFeReturn <> String.Empty, True, False)
        Catch ex As Exception
            ' Only Message is carried over; the original type, stack trace and inner exception are
            ' dropped. Callers can therefore only catch Exception, and helper exceptions that were
            ' already rewrapped are wrapped once more here.
            Throw New Exception(ex.Message)
        End Try
    End Function

#Region "VERSÃO NFe 4.00"

#Region "PRODUÇÃO"

    ''' <summary>
    ''' Reached for service "1", production, with model "55" or empty. Every helper below runs the
    ''' same sequence with a different proxy class. The sequence is: attach the certificate, send,
    ''' reparse, ensure the folder, write the file, return the text. A throw at any step stops the
    ''' remaining steps.
    ''' </summary>
    Private Function Recepcao_SP_Producao_NFE_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            ' A new proxy is built on every call, so client certificates added to it never pile up
            ' across calls.
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.producao.sp.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.producao.sp.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            ' The certificate goes into the proxy's client certificate collection for the TLS
            ' handshake. It must be added before nfeAutorizacaoLote, or the request is made
            ' without it.
            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            ' This is a blocking call, and the document is sent as given, so the caller must pass
            ' the finished batch. If the call faults or times out, the exception leaves before any
            ' folder or file is touched.
            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            ' The returned element is reparsed into a separate document so it can be saved on its
            ' own. If the reply is Nothing, OuterXml throws a NullReferenceException, which the
            ' Catch rewraps.
            docNFeReturn.LoadXml(oRetorno.OuterXml)

            ' CreateDirectory also builds any missing parent folders under diretorio_comunicacao.
            ' The Exists test only skips a call that would succeed anyway.
            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' For example, diretorio_comunicacao "com", series folder "s1" and key "k" give
            ' "com\s1\k-env-lot-ret.xml" on Windows. Sending the same key again overwrites that
            ' file.
            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            ' The writer creates or truncates the file and encodes it as UTF-8. Formatting.None
            ' adds no indentation, so the saved text follows the returned string.
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                ' Close flushes the file before OuterXml is read. The Dispose at End Using then
                ' closes it again, which has no further effect.
                xmlTw.Close()
            End Using

            ' The file is written before this return, so a True from Recepcao also means the reply
            ' is on disk. If writing fails, the helper throws even though the service has already
            ' answered.
            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "1", production, with any model code other than "55" or empty. It uses
    ''' the nfce.producao.sp proxy. Its file name has the same suffix as the nfe helper's, so an nfe
    ''' reply and an nfce reply for the same key and series folder replace each other.
    ''' </summary>
    Private Function Recepcao_SP_Producao_NFCE_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfce.producao.sp.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfce.producao.sp.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            ' Same ordering rule as the other helpers: the certificate must be in place before the
            ' call on the next line.
            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' The path is built by plain concatenation. A series folder or key containing a
            ' separator therefore yields nested folders, and the file may land where the
            ' CreateDirectory above did not reach.
            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "2" in production, whatever the model code. It uses the
    ''' nfe.producao.svrs proxy and otherwise repeats the steps of the SP helpers unchanged.
    ''' </summary>
    Private Function Recepcao_SVRS_Producao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                              ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                              ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.producao.svrs.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.producao.svrs.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            ' LoadXml parses the whole reply again. Malformed text raises an XmlException, which
            ' the Catch turns into a plain Exception before any file is written.
            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "3" in production, whatever the model code. It uses the
    ''' nfe.producao.svan proxy, with the same certificate, save and return steps as the other
    ''' helpers.
    ''' </summary>
    Private Function Recepcao_SVAN_Producao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                              ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                              ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.producao.svan.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.producao.svan.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            ' The folder is created only after a reply has arrived and been parsed, so a failed
            ' send leaves no new folder behind.
            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "4" in production, whatever the model code. It uses the
    ''' nfe.producao.svcan proxy. The reply file has the same name as the other services' files, so
    ''' switching services for one key overwrites the earlier reply.
    ''' </summary>
    Private Function Recepcao_SVCAN_Producao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                               ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String, ByVal pstrIdChaveNFe As String,
                                               ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.producao.svcan.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.producao.svcan.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            ' The Using block ensures the file handle is released even if Save throws partway
            ' through. A partly written file may still remain on disk in that case.
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "HOMOLOGAÇÃO"

    ''' <summary>
    ''' Reached for service "2"'s sibling case in homologação: service "1" with model "55" or empty.
    ''' It uses the nfe.homologacao.sp proxy. The saved file name does not include the environment,
    ''' so homologação and production replies for one key share the same path.
    ''' </summary>
    Private Function Recepcao_SP_Homologacao_NFE_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                   ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                   ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.homologacao.sp.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.homologacao.sp.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            ' The reply is reparsed here for the same reason as in the production helpers. The
            ' document is created empty per call, so nothing from an earlier reply carries over.
            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "1" in homologação with any model code other than "55" or empty. It uses
    ''' the nfce.homologacao.sp proxy and writes to the same file name as its nfe sibling.
    ''' </summary>
    Private Function Recepcao_SP_Homologacao_NFCE_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                   ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                   ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfce.homologacao.sp.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfce.homologacao.sp.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' The key becomes the file name prefix. An empty key gives a file named only
            ' "-env-lot-ret.xml" inside the series folder.
            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "2" in homologação, whatever the model code. It uses the
    ''' nfe.homologacao.svrs proxy with the shared send and save sequence.
    ''' </summary>
    Private Function Recepcao_SVRS_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                 ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                 ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.homologacao.svrs.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.homologacao.svrs.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            ' Whatever this call returns is also what the caller receives, so a refusal from the
            ' service arrives as a normal reply and leads to True in Recepcao.
            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "3" in homologação, whatever the model code. It uses the
    ''' nfe.homologacao.svan proxy; the steps match every other helper.
    ''' </summary>
    Private Function Recepcao_SVAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                 ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                 ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.homologacao.svan.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.homologacao.svan.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' This is the same path rule as in the other helpers. Only the folder and key decide
            ' the location, so the service code leaves no trace in the path.
            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reached for service "4" in homologação, whatever the model code. It uses the
    ''' nfe.homologacao.svcan proxy, and its saved reply and returned text follow the same rules as
    ''' in the other helpers.
    ''' </summary>
    Private Function Recepcao_SVCAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, ByVal diretorio As ConfigDiretorioInfo,
                                                  ByVal pxmlNFe As XmlDocument, ByVal pstrDiretorioSerieNota As String,
                                                  ByVal pstrIdChaveNFe As String, ByVal pintUF As Integer) As String
        Try
            Dim oNFeRet As WS.NFeAutorizacao4.nfe.homologacao.svcan.NFeAutorizacao4 = New WS.NFeAutorizacao4.nfe.homologacao.svcan.NFeAutorizacao4()
            Dim oRetorno As XmlElement
            Dim xmlNFeReturn As String = String.Empty
            Dim docNFeReturn As XmlDocument = New XmlDocument()
            Dim strArquivoXml As String

            oNFeRet.ClientCertificates.Add(pinfoCertificado)

            oRetorno = oNFeRet.nfeAutorizacaoLote(pxmlNFe)

            docNFeReturn.LoadXml(oRetorno.OuterXml)

            If Not Directory.Exists(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            strArquivoXml = diretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml"
            Using xmlTw As XmlTextWriter = New XmlTextWriter(strArquivoXml, Encoding.UTF8)
                xmlTw.Formatting = Formatting.None
                docNFeReturn.Save(xmlTw)
                xmlTw.Close()
            End Using

            ' This text is what Recepcao tests for emptiness. Because the document has just been
            ' loaded and saved, the string is non-empty on every normal return.
            xmlNFeReturn = docNFeReturn.OuterXml

            Return xmlNFeReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#End Region

End Class
