''' <summary>
''' Sends prepared XML requests to the AN distribution and event services and stores each reply on
''' disk. ConsultaDestNFe and EventoDest each pick a production or homologação helper from the
''' environment code, and only web service code "1" is routed. Each helper attaches the client
''' certificate, calls its proxy, reparses the reply, writes it as "&lt;name&gt;-ret.xml" under the
''' communication directory and returns the XML text. The public methods reduce that text to a
''' Boolean, so callers read the saved file for the reply content.
''' </summary>
Public Class ManifestacaoDestinatarioWS
#Region "CLASSES_PRIVADAS"
    ''' <summary>
    ''' Labels three kinds of request with values 0, 1 and 2. Because it is Private, it is visible
    ''' only inside this class.
    ''' </summary>
    Private Enum enuTipoManifestacaoDestinatario
        ConsultaNFDest = 0
        DownloadNFe = 1
        NFeEventoDest = 2
    End Enum
#End Region

#Region "CONSULTA_NOTAS_DESTINATARIO"
    ''' <summary>
    ''' Returns True only when tpAmb is "1" or "2", the web service code is "1" and the service
    ''' replied. Any other combination returns False without a network call, and failures throw.
    ''' </summary>
    Public Function ConsultaDestNFe(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pstrWebService As String,
                                    ByVal pstrtpAmb As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As Boolean
        Try
            Dim strRet As String = String.Empty
            ' This is set before a helper builds its proxy. The setting is process-wide and stays
            ' in force after this call returns.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            If pstrtpAmb = "1" Then '--> Produção
                If pstrWebService = "1" Then
                    strRet = ConsultaDest_AN_Producao_3(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then '--> Homologação
                If pstrWebService = "1" Then
                    strRet = ConsultaDest_AN_Homologacao_3(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            End If
            ' A reparsed reply always has a root element, so an empty result means no branch ran.
            Return (strRet <> String.Empty)
        Catch ex As Exception
            ' Only the message survives the rewrap. The type and stack trace of the original
            ' failure are dropped.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Calls nfeDistDFeInteresse on the homologação AN distribution proxy with the request
    ''' document. It saves the reply under pstrArquivo, a file stem chosen by the caller.
    ''' </summary>
    Private Function ConsultaDest_AN_Homologacao_3(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As String
        Try
            Dim objWS As New WS.NFeDistribuicaoDFe.nfe.homologacao.an.NFeDistribuicaoDFe
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)
            Dim xmlRet As New System.Xml.XmlDocument
            ' The reply is cast to XmlElement, which throws for any other node type. It is then
            ' reparsed into its own document before anything is written, so a failed call leaves
            ' no file.
            xmlRet.LoadXml(CType(objWS.nfeDistDFeInteresse(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            ' Example: diretorio_comunicacao "D:\com", pstrDiretorio "dist" and pstrArquivo "q1"
            ' give "D:\com\dist\q1-ret.xml". Reusing the same pstrArquivo overwrites the earlier
            ' reply.
            Dim strarquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"
            ' Disposing the writer at End Using flushes and closes the file, so no separate Close
            ' call is needed here.
            Using XmlStreamRet As New System.Xml.XmlTextWriter(strarquivo, System.Text.Encoding.UTF8)
            XmlStreamRet.Formatting = System.Xml.Formatting.None
            xmlRet.Save(XmlStreamRet)
            End Using

            strRet = xmlRet.OuterXml
            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Production twin of the homologação query helper. Only the proxy namespace differs, so both
    ''' environments write to the same path for the same file stem.
    ''' </summary>
    Private Function ConsultaDest_AN_Producao_3(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As String
        Try
            Dim strRet As String = String.Empty
            Dim objWS As New WS.NFeDistribuicaoDFe.nfe.producao.an.NFeDistribuicaoDFe
            objWS.ClientCertificates.Add(pinfoCertificado)
            Dim xmlRet As New System.Xml.XmlDocument
            xmlRet.LoadXml(CType(objWS.nfeDistDFeInteresse(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"
            Using XmlStreamRet As New System.Xml.XmlTextWriter(strarquivo, System.Text.Encoding.UTF8)
                XmlStreamRet.Formatting = System.Xml.Formatting.None
                xmlRet.Save(XmlStreamRet)
                XmlStreamRet.Close()
            End Using

            strRet = xmlRet.OuterXml
            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "EVENTO_DEST"
    ''' <summary>
    ''' Follows the same routing rules as ConsultaDestNFe, but its helpers post the request to the
    ''' event reception proxies instead of the distribution service.
    ''' </summary>
    Public Function EventoDest(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pstrWebService As String,
                                    ByVal pstrtpAmb As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As Boolean
        Try
            Dim strRet As String = String.Empty
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            If pstrtpAmb = "1" Then '--> Produção
                If pstrWebService = "1" Then
                    strRet = EventoDest_AN_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then '--> Homologação
                If pstrWebService = "1" Then
                    strRet = EventoDest_AN_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrArquivo, pintUF, pstrVersao)
                End If
            End If
            ' True means a route existed and a reply was saved. Whether the event was accepted has
            ' to be read from the reply file.
            Return (strRet <> String.Empty)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Posts the event request through nfeRecepcaoEventoNF on the homologação AN proxy and saves
    ''' the reply the same way the query helpers do.
    ''' </summary>
    Private Function EventoDest_AN_Homologacao_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As String
        Try
            Dim strRet As String = String.Empty
            Dim objWS As New WS.NFeEventoDest4.nfe.homologacao.an.NFeRecepcaoEvento4
            objWS.ClientCertificates.Add(pinfoCertificado)
            Dim xmlRet As New System.Xml.XmlDocument
            xmlRet.LoadXml(CType(objWS.nfeRecepcaoEventoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"
            Using XmlStreamRet As New System.Xml.XmlTextWriter(strarquivo, System.Text.Encoding.UTF8)
                XmlStreamRet.Formatting = System.Xml.Formatting.None
                xmlRet.Save(XmlStreamRet)
                XmlStreamRet.Close()
            End Using

            strRet = xmlRet.OuterXml
            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Production event helper, chosen for tpAmb "1" with web service "1".
    ''' </summary>
    Private Function EventoDest_AN_Producao_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo,
                                    ByVal pxmlNFe As System.Xml.XmlDocument,
                                    ByVal pstrDiretorio As String,
                                    ByVal pstrArquivo As String,
                                    ByVal pintUF As Integer,
                                    ByVal pstrVersao As String) As String
        Try
            Dim strRet As String = String.Empty
            Dim objWS As New WS.NFeEventoDest4.nfe.producao.an.NFeRecepcaoEvento4
            objWS.ClientCertificates.Add(pinfoCertificado)
            Dim xmlRet As New System.Xml.XmlDocument
            ' Nothing is written if this call or the cast throws, because the folder and file
            ' steps come after it.
            xmlRet.LoadXml(CType(objWS.nfeRecepcaoEventoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivo As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrArquivo & "-ret.xml"
            Using XmlStreamRet As New System.Xml.XmlTextWriter(strarquivo, System.Text.Encoding.UTF8)
                XmlStreamRet.Formatting = System.Xml.Formatting.None
                xmlRet.Save(XmlStreamRet)
                XmlStreamRet.Close()
            End Using

            ' Returns the same markup that was just saved, so EventoDest returns True whenever
            ' this line is reached.
            strRet = xmlRet.OuterXml
            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

End Class
