''' <summary>
''' Routes a prepared request XmlDocument to one of six generated web service proxies and records
''' the reply. The public Inutilizacao method picks the proxy from the environment code, the web
''' service code and the document model, then calls one private helper. Each helper attaches the
''' client certificate, posts the document, reparses the reply into a fresh XmlDocument, writes it
''' as "&lt;id&gt;-ret.xml" under the communication directory and returns its XML text. The helpers
''' differ only in the proxy type they create, so a change to how replies are stored must be made in
''' all six.
''' </summary>
Public Class InutilizacaoWS
    ''' <summary>
    ''' Returns True when a route matched and the service replied, returns False when the codes
    ''' match no route, and throws on any failure in between. Example: tpAmb "1" with web service
    ''' "2" goes to the SVRS production helper whatever the model. tpAmb "3", or web service "4",
    ''' matches nothing and returns False without any network call.
    ''' </summary>
    Public Function Inutilizacao(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pstrWebService As String, _
                                    ByVal pstrtpAmb As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String, _
                                    ByVal pstrModeloNF As String) As Boolean
        Try
            ' ServicePointManager.SecurityProtocol is process-wide, so this forces TLS 1.2 for
            ' every later connection the process opens, not only this call. It has to be set
            ' before the proxy sends its request.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim strRet As String = String.Empty
            If pstrtpAmb = "1" Then '--> Produção
                If pstrWebService = "1" Then
                    ' The model code "55" or an empty string selects the NFe proxy, and any other
                    ' value selects the NFCe proxy. The model code only matters for web service
                    ' "1".
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRet = Inutilizacao_SP_Producao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else
                        strRet = Inutilizacao_SP_Producao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If

                ElseIf pstrWebService = "2" Then
                    ' Production with web service "2" has its own SVRS proxy and ignores the model
                    ' code.
                    strRet = Inutilizacao_SVRS_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                ElseIf pstrWebService = "3" Then
                    ' Web service "3" in production goes to the SVAN production proxy and also
                    ' ignores the model code.
                    strRet = Inutilizacao_SVAN_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then '--> Homologação
                If pstrWebService = "1" Then
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRet = Inutilizacao_SP_Homologacao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else
                        strRet = Inutilizacao_SP_Homologacao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If
                ElseIf pstrWebService = "2" Or _
                    pstrWebService = "3" Then
                    ' In homologação, web service codes "2" and "3" both go to the SVAN
                    ' homologação proxy. There is no separate SVRS route here, so adding one means
                    ' splitting this condition.
                    strRet = Inutilizacao_SVAN_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorio, pstrIdChaveNFe, pintUF, pstrVersao)
                End If
            End If

            ' Every helper returns the OuterXml of a document that LoadXml parsed, which always
            ' has a root element, so strRet is empty only when no branch above ran. The result
            ' therefore tells whether a route existed, not whether the service accepted the
            ' request. The reply content has to be read from the saved file.
            Return (strRet <> String.Empty)

        Catch ex As Exception
            ' Rewrapping keeps only the message text. Callers get a plain Exception without the
            ' original type, inner exception or stack trace, so they cannot tell a network error
            ' from a file error by type.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends the request through the SP production NFe proxy and returns the reply XML after saving
    ''' it to disk. The five helpers below repeat this sequence with only the proxy type changed.
    ''' </summary>
    Private Function Inutilizacao_SP_Producao_NFE_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            ' A new proxy is created per call, so certificates and settings never carry over
            ' between requests.
            Dim objWS As New WS.NfeInutilizacao4.nfe.producao.sp.NFeInutilizacao4
            Dim strRet As String = String.Empty
            ' Attaches the caller's certificate to the proxy's HTTPS requests so the service can
            ' authenticate the client. The certificate needs its private key for TLS client
            ' authentication.
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            ' The proxy returns the reply as a node, and the cast throws if that node is not an
            ' XmlElement. Its OuterXml is reparsed into a new document so the reply can be saved
            ' on its own. The call happens before any folder or file is touched, so a failed
            ' request leaves nothing on disk.
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            ' CreateDirectory also builds any missing parent folders, so a nested path in
            ' pstrDiretorio works as long as diretorio_comunicacao is set.
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            ' Example on Windows: diretorio_comunicacao "C:\com", pstrDiretorio "inut" and id
            ' "ABC" give "C:\com\inut\ABC-ret.xml". The name depends only on these values, so a
            ' second request with the same id overwrites the earlier reply file.
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            ' The writer creates or truncates the file and encodes it as UTF-8. Formatting.None
            ' keeps the reply unindented, so the file holds the same markup the method returns.
            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            ' The returned string is the reparsed reply, the same content that was written, and it
            ' is never empty on this path.
            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same sequence as the SP production NFe helper, but through the NFCe production
    ''' proxy. The public method chooses it when the model code is neither "55" nor empty.
    ''' </summary>
    Private Function Inutilizacao_SP_Producao_NFCE_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            ' Only the proxy namespace differs from the NFe helper. The folder and file name rules
            ' are shared, so NFe and NFCe replies with the same id land on the same path.
            Dim objWS As New WS.NfeInutilizacao4.nfce.producao.sp.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends through the SVRS production proxy and is reached only for production with web service
    ''' "2". The saving and return rules match the SP helpers.
    ''' </summary>
    Private Function Inutilizacao_SVRS_Producao_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            Dim objWS As New WS.NfeInutilizacao4.nfe.producao.svrs.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Production counterpart for web service "3", using the SVAN proxy with the same send, save
    ''' and return steps.
    ''' </summary>
    Private Function Inutilizacao_SVAN_Producao_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            Dim objWS As New WS.NfeInutilizacao4.nfe.producao.svan.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Homologação counterpart of the SP NFe helper, selected when tpAmb is "2", the web service is
    ''' "1" and the model is "55" or empty.
    ''' </summary>
    Private Function Inutilizacao_SP_Homologacao_NFE_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            ' The homologação proxy namespace is the only difference from the production helper.
            ' Replies from both environments therefore share one folder and file name scheme, and
            ' can overwrite each other for the same id.
            Dim objWS As New WS.NfeInutilizacao4.nfe.homologacao.sp.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Homologação NFCe helper, chosen for web service "1" with any model code other than "55" or
    ''' empty.
    ''' </summary>
    Private Function Inutilizacao_SP_Homologacao_NFCE_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            Dim objWS As New WS.NfeInutilizacao4.nfce.homologacao.sp.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Serves both web service "2" and "3" in homologação, so replies for both codes come from the
    ''' SVAN homologação proxy.
    ''' </summary>
    Private Function Inutilizacao_SVAN_Homologacao_4(ByVal pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, _
                                    ByVal diretorio As Modelos.ConfigDiretorioInfo, _
                                    ByVal pxmlNFe As System.Xml.XmlDocument, _
                                    ByVal pstrDiretorio As String, _
                                    ByVal pstrIdChaveNFe As String, _
                                    ByVal pintUF As Integer, _
                                    ByVal pstrVersao As String) As String
        Try
            ' As in every helper, the proxy is local and not reused. Any failure from here on is
            ' rewrapped by the Catch below, keeping only its message.
            Dim objWS As New WS.NfeInutilizacao4.nfe.homologacao.svan.NFeInutilizacao4
            Dim strRet As String = String.Empty
            objWS.ClientCertificates.Add(pinfoCertificado)

            Dim xmlRetInut As New System.Xml.XmlDocument
            xmlRetInut.LoadXml(CType(objWS.nfeInutilizacaoNF(pxmlNFe), System.Xml.XmlElement).OuterXml)
            If Not System.IO.Directory.Exists(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio) Then
                System.IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio)
            End If
            Dim strarquivoEvento As String = diretorio.diretorio_comunicacao & System.IO.Path.DirectorySeparatorChar & pstrDiretorio & System.IO.Path.DirectorySeparatorChar & pstrIdChaveNFe & "-ret.xml"

            Using XmlStreamRetInut As New System.Xml.XmlTextWriter(strarquivoEvento, System.Text.Encoding.UTF8)
                XmlStreamRetInut.Formatting = System.Xml.Formatting.None
                xmlRetInut.Save(XmlStreamRetInut)
                XmlStreamRetInut.Close()
            End Using

            strRet = xmlRetInut.OuterXml

            Return strRet
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
