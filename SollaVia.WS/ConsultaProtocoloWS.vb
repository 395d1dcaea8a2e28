' Sends a prepared NF-e protocol query to one of four services and saves the reply.
' ConsultaProtocolo maps an environment code and a service code to one of eight helpers. Each
' helper attaches the client certificate, sends pxmlDadosMsg through nfeConsultaNF, writes the
' response to "<id>-con-sit-nfe.xml" under the communication directory and returns the response
' XML. The helpers are public, so callers who need the reply text rather than a Boolean can call
' one directly. All eight share one body and differ only in the namespace of the generated proxy.
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports SollaVia.WS.NFeConsulta4

Public Class ConsultaProtocoloWS

     ''' <summary>
     ''' Routing: tpAmb "1" selects production and "2" homologation. Within each, pstrWebService
     ''' "1", "2", "3" and "4" select the SP, SVRS, SVAN and SVCAN proxies. Any other value of
     ''' either code runs no helper, and the function returns False without sending anything.
     ''' </summary>
     Public Function ConsultaProtocolo(ByVal pinfoCertificado As X509Certificate2,
                                      ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                      ByVal pstrDiretorioSerieNota As String,
                                      ByVal pstrIdChaveNFe As String,
                                      ByVal pstrWebService As String,
                                      ByVal pstrtpAmb As String,
                                      ByVal pintUF As Integer,
                                      ByVal pstrVersao As String,
                                      ByVal pxmlDadosMsg As XmlDocument) As Boolean
        Try

            ' This setting is global to the process and stays in effect after this call returns,
            ' so other HTTPS clients in the application also use TLS 1.2.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            Dim strRetorno As String = String.Empty
            ' The codes are compared as exact strings, so values such as "01" or " 1" match no
            ' branch.
            If pstrtpAmb = "1" Then 'PRODUCAO
                If pstrWebService = "1" Then
                    strRetorno = ConsultaProtocolo_SP_Producao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "2" Then
                    strRetorno = ConsultaProtocolo_SVRS_Producao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "3" Then
                    strRetorno = ConsultaProtocolo_SVAN_Producao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "4" Then
                    strRetorno = ConsultaProtocolo_SVCAN_Producao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                End If
            ElseIf pstrtpAmb = "2" Then  'HOMOLOGACAO
                If pstrWebService = "1" Then
                    strRetorno = ConsultaProtocolo_SP_Homologacao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "2" Then
                    strRetorno = ConsultaProtocolo_SVRS_Homologacao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "3" Then
                    strRetorno = ConsultaProtocolo_SVAN_Homologacao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                ElseIf pstrWebService = "4" Then
                    strRetorno = ConsultaProtocolo_SVCAN_Homologacao_4(pinfoCertificado, diretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao, pxmlDadosMsg)
                End If
            End If
            ' Returns True whenever a helper returned, because a returned reply is never empty. A
            ' False result therefore means only that the codes were not recognised.
            If Not strRetorno = String.Empty Then
                Return True
            End If
        Catch ex As Exception
            ' Proxy, parsing and file errors from any helper reach the caller as a plain Exception
            ' with the original message but not the original type.
            Throw New Exception(ex.Message)
        End Try
    End Function
    'Producao SP
    Public Function ConsultaProtocolo_SP_Producao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Callable directly. Every failure leaves through the Catch below and is rethrown with
        ' only its message.
        Try
            ' A new proxy instance per call keeps the certificate list and any other proxy
            ' settings from carrying over between queries.
            Dim wsProxy As New nfe.producao.sp.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            ' The proxy offers this certificate for TLS client authentication when it connects to
            ' the service.
            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            ' The request content comes entirely from pxmlDadosMsg. pstrIdChaveNFe is used only to
            ' name the output file.
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            ' Re-parses the returned element's markup into a new document so it can be written as
            ' the file's root. A Nothing reply fails here with a NullReferenceException.
            xmlDoc.LoadXml(root.OuterXml)

            ' One subfolder per pstrDiretorioSerieNota is created on demand under
            ' diretorio_comunicacao, together with any missing parents.
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' For example, "C:\com", "serie1" and id "ABC" give
            ' "C:\com\serie1\ABC-con-sit-nfe.xml". Repeating the query for the same id and folder
            ' overwrites the earlier reply.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            ' The file is written as UTF-8 with a byte-order mark and without added indentation.
            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                ' Closing flushes the buffered output to the file before the reply text is
                ' returned.
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVRS_Producao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "1" with service "2". The body matches the SP production helper step for
        ' step, with only the proxy namespace changed.
        Try
            Dim wsProxy As New nfe.producao.svrs.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty


            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' Every helper uses this same file name, so replies from different services for the
            ' same id and folder overwrite one another, and the last query wins.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' The returned string is the reply document's markup, which is what the dispatcher
            ' tests for emptiness.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVAN_Producao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "1" with service "3"; the steps match the other production helpers.
        Try
            Dim wsProxy As New nfe.producao.svan.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            ' If the remote call times out or the TLS handshake fails, the exception comes from
            ' this line, before any folder or file is touched.
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' On success the caller receives the reply text, and the same reply is stored on disk.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVCAN_Producao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "1" with service "4"; only the proxy namespace differs from the SP
        ' production helper.
        Try
            Dim wsProxy As New nfe.producao.svcan.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' Same path pattern as the other helpers, so a reply from this service replaces one
            ' from SP, SVRS or SVAN for the same id.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' The returned text is the re-serialised document built above, not the raw element
            ' returned by the proxy.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SP_Homologacao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Homologation counterpart of the SP production helper, chosen by tpAmb "2" with service
        ' "1".
        Try
            Dim wsProxy As New nfe.homologacao.sp.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' Production and homologation replies share one path pattern, so a homologation query
            ' overwrites a production reply for the same id in the same folder.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' Returning the text lets direct callers inspect the reply without reading the file
            ' back.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVRS_Homologacao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "2" with service "2"; the steps match the SVRS production helper.
        Try
            Dim wsProxy As New nfe.homologacao.svrs.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            ' Because LoadXml parses a copy of the markup, the saved document shares no nodes with
            ' the proxy's return value.
            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' The dispatcher only tests whether this string is empty; direct callers get the full
            ' reply.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "2" with service "3"; the steps match the SVAN production helper.
        Try
            Dim wsProxy As New nfe.homologacao.svan.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' The directory must exist before this path is opened for writing, which is why the
            ' folder check comes first.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' Returns the same reply that was just written to disk.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ConsultaProtocolo_SVCAN_Homologacao_4(ByVal pinfoCertificado As X509Certificate2,
                                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                                    ByVal pstrDiretorioSerieNota As String,
                                                    ByVal pstrIdChaveNFe As String,
                                                    ByVal pintUF As Integer,
                                                    ByVal pstrVersao As String,
                                                    ByVal pxmlDadosMsg As XmlDocument) As String
        ' Chosen by tpAmb "2" with service "4"; the steps match the SVCAN production helper.
        Try
            Dim wsProxy As New nfe.homologacao.svcan.NFeConsultaProtocolo4
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            ' The certificate must be added before this call, because the proxy uses it when it
            ' opens the connection.
            root = wsProxy.nfeConsultaNF(pxmlDadosMsg)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorioSerieNota & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-con-sit-nfe.xml"

            ' If the folder is read-only or the file is locked, the writer's constructor throws
            ' here. By then the service has already answered, but the caller receives only the
            ' exception.
            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            Return strRetorno
        Catch ex As Exception
            ' The rethrown exception keeps the message but not the original type.
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
