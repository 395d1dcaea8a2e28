' Sends a status request document to one of several SOAP endpoints and returns the response as XML
' text. StatusServico picks one of ten private methods from the layout version, environment code,
' service code and document model. Each of those methods creates the client class for one
' endpoint, attaches the caller's X.509 certificate, sends the document and returns the response's
' OuterXml. Combinations that match no branch, including any version other than 4.00, return an
' empty string without contacting a server. Every method catches exceptions and throws a new
' Exception that carries only the message.
Imports System.Xml
Imports System.Net
''' <summary>
''' Holds no fields; each call builds a new client, so calls share nothing except the process-wide
''' security protocol setting.
''' </summary>
Public Class StatusServicoWS

    ''' <summary>
    ''' pstrtpAmb 1 selects production endpoints and 2 selects homologation endpoints;
    ''' pstrWebService 1 to 4 selects SP, SVRS, SVAN or SVC-AN. Only the SP branch reads
    ''' pstrModeloNF: 55 or an empty string goes to the NFE client, and any other value goes to the
    ''' NFCE client. Example: version 4.00, environment 2, service 1 and model 65 call
    ''' StatusServico_SP_Homologacao_NFCE_4. pintUF is handed to the helper unchanged.
    ''' </summary>
    Public Function StatusServico(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                      pstrWebService As String,
                                      pstrtpAmb As String,
                                      pxmlDadosNFe As XmlDocument,
                                      pstrVersao As String,
                                      pintUF As Integer,
                                      pstrModeloNF As String) As String
        Try

            ' Stays empty unless a branch below assigns the service response, and that empty value
            ' is what callers receive for unmatched codes.
            Dim lstrRetorno As String = String.Empty

            'Habilita o uso do protocolo de segurança TLS 1.2, caso esteja disponível. 
            'Isso foi inserido aqui por conta da Receita Federal, que está atualizando seus servidores. No futuro essa linha poderá ser removida. Assim como está, não causa impactos em servidores que ainda não possuem o protocolo, como os da prefeitura de SP por exemplo.
            ServicePointManager.SecurityProtocol = CType(3072, System.Net.SecurityProtocolType)
            ' Only layout version 4.00 is handled. The protocol assignment above runs for every
            ' version and, being process-wide, replaces the protocol set for all later connections
            ' in the process, not only this request.
            If pstrVersao = "4.00" Then
                ' Codes are compared as exact strings, so values with spaces or leading zeros
                ' match no branch.
                If pstrtpAmb = "1" Then '//PRODUCAO

                    If pstrWebService = "1" Then '//SP
                        ' Or evaluates both comparisons. An empty model is treated the same as
                        ' model 55.
                        If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                            lstrRetorno = StatusServico_SP_Producao_NFE_4(pinfoCertificado, pxmlDadosNFe, pintUF)
                        Else
                            lstrRetorno = StatusServico_SP_Producao_NFCE_4(pinfoCertificado, pxmlDadosNFe, pintUF)
                        End If
                    ElseIf pstrWebService = "2" Then '//SVRS
                        lstrRetorno = StatusServico_SVRS_Producao_4(pinfoCertificado, pxmlDadosNFe, pintUF)

                    ElseIf pstrWebService = "3" Then '//SVAN
                        lstrRetorno = StatusServico_SVAN_Producao_4(pinfoCertificado, pxmlDadosNFe, pintUF)

                    ElseIf pstrWebService = "4" Then '//SVC-AN
                        lstrRetorno = StatusServico_SVCAN_Producao_4(pinfoCertificado, pxmlDadosNFe, pintUF)


                    End If

                ElseIf pstrtpAmb = "2" Then

                    ' Mirrors the production branch above, mapping the same service codes to the
                    ' homologacao client classes.
                    If pstrWebService = "1" Then '//SP
                        If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                            lstrRetorno = StatusServico_SP_Homologacao_NFE_4(pinfoCertificado, pxmlDadosNFe, pintUF)
                        Else
                            lstrRetorno = StatusServico_SP_Homologacao_NFCE_4(pinfoCertificado, pxmlDadosNFe, pintUF)
                        End If
                    ElseIf pstrWebService = "2" Then '//SVRS
                        lstrRetorno = StatusServico_SVRS_Homologacao_4(pinfoCertificado, pxmlDadosNFe, pintUF)

                    ElseIf pstrWebService = "3" Then '//SVAN
                        lstrRetorno = StatusServico_SVAN_Homologacao_4(pinfoCertificado, pxmlDadosNFe, pintUF)

                    ElseIf pstrWebService = "4" Then '//SVC-AN
                        lstrRetorno = StatusServico_SVCAN_Homologacao_4(pinfoCertificado, pxmlDadosNFe, pintUF)

                    End If
                End If


            End If
            ' Returns the response XML, or an empty string when no branch matched.
            Return lstrRetorno
        Catch ex As Exception
            ' Only the message is carried into the new Exception; the original type, stack trace
            ' and inner exception are not passed on, so callers can only catch Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Creates a fresh client for the SP production endpoint, sends the caller's request document
    ''' and returns the whole response node as XML text. The certificate is presented during the TLS
    ''' handshake, which needs its private key to be accessible.
    ''' </summary>
    Private Function StatusServico_SP_Producao_NFE_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            ' A new client for each call means no certificate from an earlier call is still
            ' attached.
            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.producao.sp.NFeStatusServico4

            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            ' OuterXml includes the returned node's own tag, not just its content. Any failure
            ' here is caught below and rethrown by message only.
            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml

            Return lstrRetorno
        Catch ex As Exception
            ' StatusServico wraps this exception again, so the same message passes through two
            ' rethrows unchanged.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as the SP production NFE method with the NFCE client class. It is
    ''' reached for any SP model other than 55 or empty.
    ''' </summary>
    Private Function StatusServico_SP_Producao_NFCE_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfce.producao.sp.NFeStatusServico4

            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml

            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same flow against the SVRS production client, reached when pstrWebService is 2 and
    ''' the environment is 1.
    ''' </summary>
    Private Function StatusServico_SVRS_Producao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try


            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.producao.svrs.NfeStatusServico4

            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml

            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same flow against the SVAN production client, reached when pstrWebService is 3 and
    ''' the environment is 1.
    ''' </summary>
    Private Function StatusServico_SVAN_Producao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try


            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.producao.svan.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml

            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same flow against the SVC-AN production client, reached when pstrWebService is 4
    ''' and the environment is 1.
    ''' </summary>
    Private Function StatusServico_SVCAN_Producao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try


            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.producao.svcan.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml

            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Homologation counterpart of StatusServico_SP_Producao_NFE_4, reached when the environment is
    ''' 2 and the model is 55 or empty.
    ''' </summary>
    Private Function StatusServico_SP_Homologacao_NFE_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.sp.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml
            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Homologation counterpart of the SP NFCE method, reached when the environment is 2 and the SP
    ''' model is anything other than 55 or empty.
    ''' </summary>
    Private Function StatusServico_SP_Homologacao_NFCE_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfce.homologacao.sp.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml
            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends the request to the SVRS homologation client, reached when pstrWebService is 2 and the
    ''' environment is 2.
    ''' </summary>
    Private Function StatusServico_SVRS_Homologacao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.svrs.NfeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml
            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends the request to the SVAN homologation client, reached when pstrWebService is 3 and the
    ''' environment is 2.
    ''' </summary>
    Private Function StatusServico_SVAN_Homologacao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.svan.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml
            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends the request to the SVC-AN homologation client, reached when pstrWebService is 4 and
    ''' the environment is 2.
    ''' </summary>
    Private Function StatusServico_SVCAN_Homologacao_4(pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                             pxmlDadosNFe As XmlDocument,
                                             pintUF As Integer) As String
        Try

            Dim lobjNfeStatusServico4 As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.svcan.NFeStatusServico4
            Dim lstrRetorno As String = String.Empty

            '//Adiciona o certificado digital do cliente ao objeto
            lobjNfeStatusServico4.ClientCertificates.Add(pinfoCertificado)

            lstrRetorno = lobjNfeStatusServico4.nfeStatusServicoNF(pxmlDadosNFe).OuterXml
            Return lstrRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
