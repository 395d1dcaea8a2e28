' Sends a CTe distribution request to the national (AN) service and stores the XML reply on disk.
' ComprovanteEntregaCTe picks a private helper from the environment code and the web-service code.
' Each helper attaches the client certificate, calls cteDistDFeInteresse, writes the response to a
' "-ret.xml" file under the communication directory and returns the response text. The two helpers
' differ only in the proxy class they create, so a change to one usually has to be made to the
' other as well.
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports SollaVia.Modelos
Imports SollaVia.WS.CTeDistribuicaoDFe
Public Class ComprovanteEntregaCTeWS

    ''' <summary>
    ''' Returns True only when a helper ran. With tpAmb "1" or "2" and web service "1", a helper
    ''' runs; any other combination leaves strRetorno empty. In that case execution falls off the
    ''' end of the function, where VB returns the Boolean default, False, and nothing is sent or
    ''' written.
    ''' </summary>
    Public Function ComprovanteEntregaCTe(ByVal pinfoCertificado As X509Certificate2,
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
            ' ServicePointManager is process-wide, so this choice of TLS 1.2 applies to every
            ' later HTTPS connection in the application, not just to this request.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            If pstrtpAmb = "1" Then 'PRODUCAO
                If pstrWebService = "1" Then 'AN
                    strRetorno = ComprovanteEntrega_AN_Producao(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then  'HOMOLOGACAO
                If pstrWebService = "1" Then 'AN
                    strRetorno = ComprovanteEntrega_AN_Homologacao(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            End If

            ' A helper that returns has loaded a document with a root element, so its OuterXml is
            ' never empty. This test therefore separates "a branch ran" from "no branch matched";
            ' service and file errors arrive as exceptions instead.
            If Not strRetorno = String.Empty Then
                Return True
            End If
        Catch ex As Exception
            ' Any failure, including one raised inside a helper, is rethrown as a plain Exception
            ' that carries only the message text, so callers cannot catch it by its original type.
            Throw New Exception(ex.Message)
        End Try
    End Function
    'Producao AN CTe
    Private Function ComprovanteEntrega_AN_Producao(ByVal pinfoCertificado As X509Certificate2,
                                      ByVal diretorio As ConfigDiretorioInfo,
                                      ByVal pxmlNFe As XmlDocument,
                                      ByVal pstrDiretorio As String,
                                      ByVal pstrArquivo As String,
                                      ByVal pintUF As Integer,
                                      ByVal pstrVersao As String) As String
        Try
            ' A fresh proxy is built on each call, so certificates added below do not build up
            ' across calls.
            Dim wsProxy As New cte.producao.an.CTeDistribuicaoDFe
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            ' The request document goes to the service unchanged. If the service returns Nothing,
            ' the next line throws a NullReferenceException, which the Catch rewraps.
            root = wsProxy.cteDistDFeInteresse(pxmlNFe)

            ' Copies the returned element into its own document so it can be saved as a standalone
            ' file with that element as root.
            xmlDoc.LoadXml(root.OuterXml)

            ' CreateDirectory also creates any missing parent folders under diretorio_comunicacao.
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If

            ' For example, diretorio_comunicacao "C:\com", pstrDiretorio "cte" and pstrArquivo
            ' "123" give "C:\com\cte\123-ret.xml" on Windows. An existing file at that path is
            ' overwritten.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"

            ' Encoding.UTF8 writes a byte-order mark first, and Formatting.None adds no
            ' indentation or line breaks.
            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            ' The caller receives the same reply that was written to disk.
            strRetorno = xmlDoc.OuterXml
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'Homologacao AN CTe
    Private Function ComprovanteEntrega_AN_Homologacao(ByVal pinfoCertificado As X509Certificate2,
                                      ByVal diretorio As ConfigDiretorioInfo,
                                      ByVal pxmlNFe As XmlDocument,
                                      ByVal pstrDiretorio As String,
                                      ByVal pstrArquivo As String,
                                      ByVal pintUF As Integer,
                                      ByVal pstrVersao As String) As String
        Try
            ' Same steps as the production helper; only the proxy class differs.
            Dim wsProxy As New cte.homologacao.an.CTeDistribuicaoDFe
            Dim strRetorno As String = String.Empty

            wsProxy.ClientCertificates.Add(pinfoCertificado)

            Dim root As XmlElement
            Dim xmlDoc As New XmlDocument
            root = wsProxy.cteDistDFeInteresse(pxmlNFe)

            xmlDoc.LoadXml(root.OuterXml)

            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If

            ' Uses the same naming as production, so a homologation reply with the same
            ' pstrDiretorio and pstrArquivo overwrites a production reply at that path.
            Dim arquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"

            Using xmlTW As New XmlTextWriter(arquivo, System.Text.Encoding.UTF8)
                xmlTW.Formatting = Formatting.None
                xmlDoc.Save(xmlTW)
                xmlTW.Close()
            End Using

            strRetorno = xmlDoc.OuterXml
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
