' Posts an event document to the SEFAZ_SP event-reception service and saves the reply, using the
' same flow as the cancellation dispatcher but only for that authority. CartaCorrecao picks one of
' four senders by environment and model. Each sender attaches the certificate, posts pxmlNFe,
' reparses the reply, writes it to a "-car-ret.xml" file and returns the text. The same proxy
' classes serve the cancellation senders, so which event is sent depends only on the XML the
' caller builds.
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.Modelos

''' <summary>
''' Has no fields; each call builds its own proxy.
''' </summary>
Public Class CartaCorrecaoWS
    Public Function CartaCorrecao(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                 pstrIdChaveNFe As String, pstrWebService As String, pstrtpAmb As String, pintUF As Integer, _
                                 pstrVersao As String, pstrModeloNF As String) As Boolean
        Try
            ' Process-wide setting; it must be in place before a sender opens its connection.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12


            Dim strRetWS As String = String.Empty
            ' Only pstrWebService "1" is routed. Codes "2" or "3", which cancellation sends to
            ' SVRS or SVAN, reach no sender here and produce False without any network call.
            If pstrtpAmb = "1" Then 'Produção
                If pstrWebService = "1" Then ' SEFAZ_SP 
                    ' A blank model counts as "55"; any other value goes to the NFCe proxy.
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRetWS = CartaCorrecao_SP_Producao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else 'NFCe
                        strRetWS = CartaCorrecao_SP_Producao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If
                End If
            ElseIf pstrtpAmb = "2" Then 'Homologacao
                If pstrWebService = "1" Then ' SEFAZ_SP 
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRetWS = CartaCorrecao_SP_Homologacao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else 'NFCe
                        strRetWS = CartaCorrecao_SP_Homologacao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If
                End If
            End If
            ' True only means a non-empty reply came back; an event the service refused still
            ' returns True.
            Return strRetWS <> String.Empty
        Catch ex As Exception
            ' Callers get a plain Exception with the original message, whatever step failed.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sender for SEFAZ_SP production NFe, using the same proxy type as the matching cancellation
    ''' sender.
    ''' </summary>
    Private Function CartaCorrecao_SP_Producao_NFE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                    pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim _CartaCorrecao_sp = New RecepcaoEvento4.nfe.producao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            _CartaCorrecao_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                ' If the call throws, neither the folder nor the file is created.
                _XmlRetorno.LoadXml(_CartaCorrecao_sp.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            ' The "-car-ret.xml" suffix differs from cancellation's "-can-ret.xml", so both
            ' replies for one key can sit in the same folder. Example: folder "C:\com", series
            ' "001", key "K" gives "C:\com\001\K-car-ret.xml" on Windows.
            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml"

            ' Opening by name creates or truncates the file, so a later send for the same key
            ' replaces the earlier reply.
            Using xmlWRCartaCorrecao As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRCartaCorrecao.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRCartaCorrecao)
                xmlWRCartaCorrecao.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Production NFCe sender; it writes to the same file name as the NFe sender, so replies for a
    ''' shared key and folder replace each other.
    ''' </summary>
    Private Function CartaCorrecao_SP_Producao_NFCE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                    pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim _CartaCorrecao_sp = New RecepcaoEvento4.nfce.producao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            _CartaCorrecao_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
            ' The NFCe proxy's event operation is named nfeRecepcaoEventoNF.
            _XmlRetorno.LoadXml(_CartaCorrecao_sp.nfeRecepcaoEventoNF(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml"

            Using xmlWRCartaCorrecao As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRCartaCorrecao.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRCartaCorrecao)
                xmlWRCartaCorrecao.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Homologation NFe sender, differing from production only in the proxy namespace; a shared
    ''' communication folder means the two environments write to the same path.
    ''' </summary>
    Private Function CartaCorrecao_SP_Homologacao_NFE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                       pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim _CartaCorrecao_sp = New RecepcaoEvento4.nfe.homologacao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            _CartaCorrecao_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                _XmlRetorno.LoadXml(_CartaCorrecao_sp.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml"

            Using xmlWRCartaCorrecao As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRCartaCorrecao.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRCartaCorrecao)
                xmlWRCartaCorrecao.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Homologation NFCe sender, following the same steps as the production NFCe sender.
    ''' </summary>
    Private Function CartaCorrecao_SP_Homologacao_NFCE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                       pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim _CartaCorrecao_sp = New RecepcaoEvento4.nfce.homologacao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            _CartaCorrecao_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
            _XmlRetorno.LoadXml(_CartaCorrecao_sp.nfeRecepcaoEventoNF(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-car-ret.xml"

            Using xmlWRCartaCorrecao As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRCartaCorrecao.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRCartaCorrecao)
                xmlWRCartaCorrecao.Close()
            End Using

            ' Returned so the dispatcher can test it for emptiness.
            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
