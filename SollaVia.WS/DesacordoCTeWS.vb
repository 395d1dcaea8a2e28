' Sends a CTe event document to the SP event-reception service and stores the XML reply.
' DesacordoCTe chooses a production or homologation helper from the environment code. Each helper
' attaches the client certificate and fills the cteCabecMsg header with the state code and data
' version. It then calls cteRecepcaoEvento, saves the response as a "-ret.xml" file under the
' communication directory and returns the response XML. pintUF and pstrVersao reach the service
' only through that header.
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports SollaVia.Modelos
Imports SollaVia.WS.CTeRecepcaoEvento
Public Class DesacordoCTeWS
    ''' <summary>
    ''' Only web-service code "1" is handled, in either environment. Any other code, or a tpAmb
    ''' other than "1" or "2", returns False with nothing sent.
    ''' </summary>
    Public Function DesacordoCTe(ByVal pinfoCertificado As X509Certificate2,
                                   ByVal diretorio As ConfigDiretorioInfo,
                                   ByVal pxmlNFe As XmlDocument,
                                   ByVal pstrDiretorio As String,
                                   ByVal pstrArquivo As String,
                                   ByVal pstrWebService As String,
                                   ByVal pstrtpAmb As String,
                                   ByVal pintUF As Integer,
                                   ByVal pstrVersao As String) As Boolean
        Try
            Dim strRetorno As String = String.Empty
            ' Set before the helper opens its connection. Because the setting is process-wide, it
            ' also affects other HTTPS traffic in the application.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            If pstrtpAmb = "1" Then 'PRODUCAO
                If pstrWebService = "1" Then
                    strRetorno = Desacordo_SP_Producao(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then  'HOMOLOGACAO
                If pstrWebService = "1" Then
                    strRetorno = Desacordo_SP_Homologacao(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            End If

            ' A returned reply always has a root element, so an empty string here means only that
            ' no branch ran.
            If Not strRetorno = String.Empty Then
                Return True
            End If
        Catch ex As Exception
            ' Failures reach the caller as a plain Exception carrying the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function
    'Producao SP CTe
    Private Function Desacordo_SP_Producao(ByVal pinfoCertificado As X509Certificate2,
                                      ByVal diretorio As ConfigDiretorioInfo,
                                      ByVal pxmlNFe As XmlDocument,
                                      ByVal pstrDiretorio As String,
                                      ByVal pstrArquivo As String,
                                      ByVal pintUF As Integer,
                                      ByVal pstrVersao As String) As String
        Try
            ' The proxy is created per call, and each instance carries its own certificate list
            ' and header.
            Dim wsProxy As New cte.producao.sp.CteRecepcaoEvento
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            ' The header type belongs to the same namespace as the proxy. Production and
            ' homologation header classes are distinct types, so each helper builds its own.
            Dim cabecMsg As New cte.producao.sp.cteCabecMsg()
            ' CStr writes the integer as plain decimal text, so 35 becomes "35" and 5 becomes "5",
            ' with no zero padding.
            cabecMsg.cUF = CStr(pintUF)
            cabecMsg.versaoDados = pstrVersao
            ' Assigned before the call so that this header is sent with the request.
            wsProxy.cteCabecMsgValue = cabecMsg

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            ' The event document is sent as the message body unchanged. A Nothing reply makes the
            ' next line throw.
            root = wsProxy.cteRecepcaoEvento(pxmlNFe)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If

            ' For example, "C:\com", pstrDiretorio "evt" and pstrArquivo "9" give
            ' "C:\com\evt\9-ret.xml". An existing file at that path is replaced.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            ' Returns the same reply that was saved to disk.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'Homologacao SP CTe
    Private Function Desacordo_SP_Homologacao(ByVal pinfoCertificado As X509Certificate2,
                                      ByVal diretorio As ConfigDiretorioInfo,
                                      ByVal pxmlNFe As XmlDocument,
                                      ByVal pstrDiretorio As String,
                                      ByVal pstrArquivo As String,
                                      ByVal pintUF As Integer,
                                      ByVal pstrVersao As String) As String
        Try
            ' Homologation counterpart of the production helper; only the proxy and header types
            ' differ.
            Dim wsProxy As New cte.homologacao.sp.CteRecepcaoEvento
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            ' Must be the homologation header type, because the production header class cannot be
            ' assigned to this proxy.
            Dim cabecMsg As New cte.homologacao.sp.cteCabecMsg()
            cabecMsg.cUF = CStr(pintUF)
            cabecMsg.versaoDados = pstrVersao
            ' The header has to be set before cteRecepcaoEvento below, just as in production.
            wsProxy.cteCabecMsgValue = cabecMsg

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.cteRecepcaoEvento(pxmlNFe)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If

            ' Same naming as production, so replies from both environments for the same folder and
            ' name overwrite each other.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            Return strRetorno
        Catch ex As Exception
            ' Rethrows with only the message, the same as every other helper here.
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
