' Requests the processing result of an NF-e/NFC-e authorization batch from a SEFAZ web service
' over TLS 1.2 with a client certificate. The public entry RetRecepcao picks one of ten endpoint
' methods from the version, environment, web-service code and model, and keeps only whether a
' reply came back. Each endpoint method builds its own proxy, attaches the certificate and sends
' the caller's message document. It then saves the reply as a file under the communication
' directory and returns the reply XML as a string. The class holds no state between calls, so the
' saved file is the only lasting trace of a reply.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml
Imports System.Net
Imports SollaVia.Modelos

''' <summary>
''' Stateless class: every call builds its own proxy and XmlDocument. Instances can be reused, and
''' nothing from one call carries over to the next.
''' </summary>
Public Class RetRecepcaoWS

    ''' <summary>
    ''' Returns True only when the chosen endpoint method returned a non-empty reply string. It
    ''' returns False without any network call when the version, environment or web-service code
    ''' matches no branch. For example, version "3.10", or tpAmb "1" with web-service code "5",
    ''' leaves strReturnRec empty. The reply itself is not inspected here. Callers that need its
    ''' status codes read the file written by the endpoint method.
    ''' </summary>
    Public Function RetRecepcao(ByVal pinfoCertificado As X509Certificate2, _
                                ByVal diretorio As ConfigDiretorioInfo, _
                                ByVal pstrDiretorioSerieNota As String, _
                                ByVal pstrIdChaveNFe As String, _
                                ByVal pstrWebService As String, _
                                ByVal pstrtpAmb As String, _
                                ByVal pintUF As Integer, _
                                ByVal pstrVersao As String, _
                                ByVal pxmlDadosMsg As XmlDocument, _
                                ByVal pstrModeloNF As String) As Boolean
        Try
            ' Starts empty, so a combination that reaches no branch falls through to the final
            ' check and yields False.
            Dim strReturnRec As String = String.Empty
            ' Sets a process-wide setting before any proxy is created, so the request negotiates
            ' TLS 1.2. The assignment replaces the whole protocol set rather than adding to it, so
            ' it also governs other HTTPS connections the process opens afterwards.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' The comparison is exact and ordinal, so "4.0" or "4.00 " does not match and the
            ' method returns False.
            If pstrVersao = "4.00" Then
                ' "1" selects the proxies from the producao namespaces and "2" the ones from the
                ' homologacao namespaces. Any other value leaves the result empty.
                If pstrtpAmb = "1" Then
                    ' Web-service code "1" is the only code with a separate NFC-e endpoint. Codes
                    ' "2" to "4" use one endpoint each, whatever the model code.
                    If pstrWebService = "1" Then
                        ' In Visual Basic, comparing a Nothing string to String.Empty with =
                        ' yields True, so a model of Nothing also takes the NF-e path. Every value
                        ' other than "55", empty or Nothing, such as "65", goes to the NFC-e
                        ' proxy. Or evaluates both sides, which is harmless here because neither
                        ' side has side effects.
                        If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then

                            strReturnRec = RetRecepcao_SP_Producao_NFE_4(pinfoCertificado, _
                                                           diretorio, _
                                                           pstrDiretorioSerieNota, _
                                                           pstrIdChaveNFe, _
                                                           pintUF, _
                                                           pxmlDadosMsg)
                        Else
                            strReturnRec = RetRecepcao_SP_Producao_NFCE_4(pinfoCertificado, _
                                                           diretorio, _
                                                           pstrDiretorioSerieNota, _
                                                           pstrIdChaveNFe, _
                                                           pintUF, _
                                                           pxmlDadosMsg)
                        End If
                    ElseIf pstrWebService = "2" Then
                        ' Worked example: version "4.00", tpAmb "1" and web-service code "2" land
                        ' here, and the model code is ignored.
                        strReturnRec = RetRecepcao_SVRS_Producao_4(pinfoCertificado, _
                                                       diretorio, _
                                                       pstrDiretorioSerieNota, _
                                                       pstrIdChaveNFe, _
                                                       pintUF, _
                                                       pxmlDadosMsg)
                    ElseIf pstrWebService = "3" Then
                        strReturnRec = RetRecepcao_SVAN_Producao_4(pinfoCertificado, _
                                                       diretorio, _
                                                       pstrDiretorioSerieNota, _
                                                       pstrIdChaveNFe, _
                                                       pintUF, _
                                                       pxmlDadosMsg)
                    ElseIf pstrWebService = "4" Then
                        strReturnRec = RetRecepcao_SVCAN_Producao_4(pinfoCertificado, _
                                                       diretorio, _
                                                       pstrDiretorioSerieNota, _
                                                       pstrIdChaveNFe, _
                                                       pintUF, _
                                                       pxmlDadosMsg)
                    End If
                ElseIf pstrtpAmb = "2" Then
                    ' Same web-service codes as the production block, mapped to the homologation
                    ' proxies. An unmatched code again leaves the result empty.
                    If pstrWebService = "1" Then
                        If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                            strReturnRec = RetRecepcao_SP_Homologacao_NFE_4(pinfoCertificado, _
                                                                  diretorio, _
                                                                  pstrDiretorioSerieNota, _
                                                                  pstrIdChaveNFe, _
                                                                  pintUF, _
                                                                  pxmlDadosMsg)
                        Else
                            strReturnRec = RetRecepcao_SP_Homologacao_NFCE_4(pinfoCertificado, _
                                                                  diretorio, _
                                                                  pstrDiretorioSerieNota, _
                                                                  pstrIdChaveNFe, _
                                                                  pintUF, _
                                                                  pxmlDadosMsg)
                        End If
                    ElseIf pstrWebService = "2" Then
                        strReturnRec = RetRecepcao_SVRS_Homologacao_4(pinfoCertificado, _
                                                              diretorio, _
                                                              pstrDiretorioSerieNota, _
                                                              pstrIdChaveNFe, _
                                                              pintUF, _
                                                              pxmlDadosMsg)
                    ElseIf pstrWebService = "3" Then
                        strReturnRec = RetRecepcao_SVAN_Homologacao_4(pinfoCertificado, _
                                                              diretorio, _
                                                              pstrDiretorioSerieNota, _
                                                              pstrIdChaveNFe, _
                                                              pintUF, _
                                                              pxmlDadosMsg)
                    ElseIf pstrWebService = "4" Then
                        strReturnRec = RetRecepcao_SVCAN_Homologacao_4(pinfoCertificado, _
                                                              diretorio, _
                                                              pstrDiretorioSerieNota, _
                                                              pstrIdChaveNFe, _
                                                              pintUF, _
                                                              pxmlDadosMsg)
                    End If
                End If
            End If

            ' Non-empty means the reply was received, parsed and saved, because each endpoint
            ' method returns only after writing its file. A failure in any of those steps surfaces
            ' as an exception, not as False.
            Return If(strReturnRec <> String.Empty, True, False)
        Catch ex As Exception
            ' Rethrows a plain Exception carrying only the message. Callers cannot catch
            ' WebException, XmlException or IOException by type here, and the original stack trace
            ' and inner exception are not attached.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends pxmlDadosMsg to the production NF-e endpoint of the SP proxy and saves the reply. The
    ''' other nine endpoint methods follow the same steps: create the proxy, add the certificate,
    ''' call, reparse, ensure the directory, write the file and return the XML. pintUF is accepted
    ''' but not read by this body.
    ''' </summary>
    Public Function RetRecepcao_SP_Producao_NFE_4(ByVal pinfoCertificado As X509Certificate2, _
                                                   ByVal diretorio As ConfigDiretorioInfo, _
                                                   ByVal pstrDiretorioSerieNota As String, _
                                                   ByVal pstrIdChaveNFe As String, _
                                                   ByVal pintUF As Integer, _
                                                   ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Creating a new proxy per call keeps certificates from accumulating in
            ' ClientCertificates across calls.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.producao.sp.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            ' The certificate must be added before the call so that it is offered during the TLS
            ' handshake. Without it the server can reject the connection.
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            ' Blocking call: the thread waits until the server replies or the proxy's timeout
            ' expires. A network or SOAP fault throws and is rewrapped by the Catch below.
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            ' Reloads the returned element into a standalone document, so that Save writes it as
            ' its own root. If the proxy returned Nothing, reading OuterXml throws, and no
            ' directory or file is created.
            oRetDoc.LoadXml(xml.OuterXml)

            ' CreateDirectory also builds any missing parent folders, so only
            ' diretorio_comunicacao needs to be a valid path. The Exists test avoids the call when
            ' the folder is already there, although CreateDirectory alone would not fail in that
            ' case.
            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            ' Worked example: diretorio_comunicacao "C:\com", series folder "001" and key "ABC"
            ' give "C:\com\001\ABC-pro-rec-ret.xml" on Windows. The key is used as given, so an
            ' empty key produces a file named only "-pro-rec-ret.xml".
            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")
            ' Opening by file name creates the file or truncates an existing one. A repeated
            ' request for the same key therefore replaces the earlier reply on disk.
            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                ' Writes the reply without added indentation or line breaks, so the saved bytes
                ' match OuterXml.
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                ' Close flushes and releases the file before End Using. The Dispose that follows
                ' finds the writer already closed.
                writerxml.Close()
            End Using

            ' The string is taken after the file is written. A disk failure above throws before
            ' anything is returned, so the dispatcher never reports True without a saved file.
            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            ' Same rewrapping as the dispatcher: only the message survives, and the dispatcher
            ' wraps it once more.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Identical steps to the NF-e production method, but with the proxy from the nfce namespace.
    ''' The file name pattern is the same, so NF-e and NFC-e replies for one key share a file name.
    ''' </summary>
    Public Function RetRecepcao_SP_Producao_NFCE_4(ByVal pinfoCertificado As X509Certificate2, _
                                                ByVal diretorio As ConfigDiretorioInfo, _
                                                ByVal pstrDiretorioSerieNota As String, _
                                                ByVal pstrIdChaveNFe As String, _
                                                ByVal pintUF As Integer, _
                                                ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' The only difference from the NF-e method is this proxy type, whose endpoint comes
            ' from its own generated class.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfce.producao.sp.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")
            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Production endpoint reached for web-service code "2". The steps and the file name are the
    ''' same as in the SP production method.
    ''' </summary>
    Public Function RetRecepcao_SVRS_Producao_4(ByVal pinfoCertificado As X509Certificate2, _
                                              ByVal diretorio As ConfigDiretorioInfo, _
                                              ByVal pstrDiretorioSerieNota As String, _
                                              ByVal pstrIdChaveNFe As String, _
                                              ByVal pintUF As Integer, _
                                              ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' An nfe-namespace proxy is used whatever the model code, because the dispatcher
            ' checks the model only for code "1".
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.producao.svrs.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            ' The file is overwritten on each call for the same key, as in the other endpoint
            ' methods.
            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Production endpoint reached for web-service code "3". The steps and the file name are the
    ''' same as in the SP production method.
    ''' </summary>
    Public Function RetRecepcao_SVAN_Producao_4(ByVal pinfoCertificado As X509Certificate2, _
                                              ByVal diretorio As ConfigDiretorioInfo, _
                                              ByVal pstrDiretorioSerieNota As String, _
                                              ByVal pstrIdChaveNFe As String, _
                                              ByVal pintUF As Integer, _
                                              ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy type from the producao.svan namespace. Its endpoint address is defined by that
            ' generated class, not here.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.producao.svan.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Production endpoint reached for web-service code "4". The steps and the file name are the
    ''' same as in the SP production method.
    ''' </summary>
    Public Function RetRecepcao_SVCAN_Producao_4(ByVal pinfoCertificado As X509Certificate2, _
                                              ByVal diretorio As ConfigDiretorioInfo, _
                                              ByVal pstrDiretorioSerieNota As String, _
                                              ByVal pstrIdChaveNFe As String, _
                                              ByVal pintUF As Integer, _
                                              ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy type from the producao.svcan namespace, built fresh for this call only.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.producao.svcan.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
#Region "Homologacao"
    ''' <summary>
    ''' Homologation counterpart of the SP NF-e method, reached when tpAmb is "2", web-service code
    ''' is "1" and the model is "55", empty or Nothing.
    ''' </summary>
    Public Function RetRecepcao_SP_Homologacao_NFE_4(ByVal pinfoCertificado As X509Certificate2, _
                                                   ByVal diretorio As ConfigDiretorioInfo, _
                                                   ByVal pstrDiretorioSerieNota As String, _
                                                   ByVal pstrIdChaveNFe As String, _
                                                   ByVal pintUF As Integer, _
                                                   ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Only the namespace differs from production. Passing the wrong certificate for the
            ' environment surfaces as an exception from the call below.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.homologacao.sp.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            ' The same "-pro-rec-ret.xml" suffix as the production methods. Production and
            ' homologation replies for the same series folder and key write to the same path.
            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Homologation counterpart of the SP NFC-e method, reached when tpAmb is "2", web-service code
    ''' is "1" and the model is any other value.
    ''' </summary>
    Public Function RetRecepcao_SP_Homologacao_NFCE_4(ByVal pinfoCertificado As X509Certificate2, _
                                                    ByVal diretorio As ConfigDiretorioInfo, _
                                                    ByVal pstrDiretorioSerieNota As String, _
                                                    ByVal pstrIdChaveNFe As String, _
                                                    ByVal pintUF As Integer, _
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy from the nfce.homologacao.sp namespace. The rest of the body matches the NF-e
            ' homologation method step for step.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfce.homologacao.sp.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Homologation endpoint reached for web-service code "2". The model code is not consulted on
    ''' this path.
    ''' </summary>
    Public Function RetRecepcao_SVRS_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, _
                                              ByVal diretorio As ConfigDiretorioInfo, _
                                              ByVal pstrDiretorioSerieNota As String, _
                                              ByVal pstrIdChaveNFe As String, _
                                              ByVal pintUF As Integer, _
                                              ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy from the nfe.homologacao.svrs namespace, created per call like all the others.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.homologacao.svrs.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Homologation endpoint reached for web-service code "3". The steps and the file name are the
    ''' same as in every other endpoint method.
    ''' </summary>
    Public Function RetRecepcao_SVAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, _
                                               ByVal diretorio As ConfigDiretorioInfo, _
                                               ByVal pstrDiretorioSerieNota As String, _
                                               ByVal pstrIdChaveNFe As String, _
                                               ByVal pintUF As Integer, _
                                               ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy from the nfe.homologacao.svan namespace. The certificate is attached to this
            ' instance only.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.homologacao.svan.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Homologation endpoint reached for web-service code "4". It is the last branch the dispatcher
    ''' can take, and it writes the same file name pattern.
    ''' </summary>
    Public Function RetRecepcao_SVCAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2, _
                                              ByVal diretorio As ConfigDiretorioInfo, _
                                              ByVal pstrDiretorioSerieNota As String, _
                                              ByVal pstrIdChaveNFe As String, _
                                              ByVal pintUF As Integer, _
                                              ByVal pxmlDadosMsg As XmlDocument) As String
        Try
            ' Proxy from the nfe.homologacao.svcan namespace. The reply is reparsed, saved and
            ' returned exactly as in the production SVCAN method.
            Dim oXmlRetorno As New NFeRetAutorizacao4.nfe.homologacao.svcan.NFeRetAutorizacao4
            Dim xml As XmlElement
            Dim strRetorno As String = String.Empty
            oXmlRetorno.ClientCertificates.Add(pinfoCertificado)
            Dim oRetDoc As New XmlDocument
            xml = oXmlRetorno.nfeRetAutorizacaoLote(pxmlDadosMsg)
            oRetDoc.LoadXml(xml.OuterXml)

            If System.IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) = False Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim arquivoNFe As String = String.Concat(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar, pstrIdChaveNFe, "-pro-rec-ret.xml")

            Using writerxml As New XmlTextWriter(arquivoNFe, Encoding.UTF8)
                writerxml.Formatting = Formatting.None
                oRetDoc.Save(writerxml)
                writerxml.Close()
            End Using

            strRetorno = oRetDoc.OuterXml

            Return strRetorno
        Catch ex As Exception
            ' A failure anywhere in this method, whether certificate, network, parsing or disk,
            ' reaches the dispatcher as a plain Exception with the original message.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region
End Class
