' Posts an event document (pxmlNFe) to a fiscal event-reception web service and stores the
' service's reply on disk. Cancelamento picks one of eight private senders from the environment
' code, the authority code and, for SEFAZ_SP, the invoice model. Each sender builds a generated
' proxy, attaches the caller's certificate, posts the document, reparses the reply, writes it to a
' file named after the access key, and returns the reply text. The dispatcher turns that text into
' a Boolean, so True only means that a reply arrived. TLS 1.2 is set on each call before any
' sender runs.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.Modelos

''' <summary>
''' Holds no fields; every call builds its own proxy, so one instance can serve any number of calls.
''' </summary>
Public Class CancelamentoWS
    ''' <summary>
    ''' Classe que contem rotinas para Cancelamento de NFe
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Cancelamento(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                 pstrIdChaveNFe As String, pstrWebService As String, pstrtpAmb As String, pintUF As Integer, _
                                 pstrVersao As String, pstrModeloNF As String) As Boolean
        ' Routing uses three string codes: pstrtpAmb "1" or "2", pstrWebService "1", "2" or "3",
        ' and for "1" also pstrModeloNF. Any other combination, such as pstrtpAmb "3" or
        ' pstrWebService "4", calls no sender and leaves strRetWS empty, so the method returns
        ' False without touching the network or the disk.
        Try
            Dim strRetWS As String = String.Empty
            ' This setting lives on the process-wide ServicePointManager, so it also affects every
            ' connection the process opens afterwards. It has to run before the sender opens its
            ' connection.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12


            If pstrtpAmb = "1" Then 'Produção
                If pstrWebService = "1" Then ' SEFAZ_SP 
                    ' An empty model is treated like "55" and goes to the NFe proxy. Any other
                    ' value, for example "65", falls to the NFCe branch.
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRetWS = Cancelamento_SP_Producao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else 'NFCe
                        ' NFCe uses its own proxy from the nfce namespace, whose operation has a
                        ' different name.
                        strRetWS = Cancelamento_SP_Producao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If
                ElseIf pstrWebService = "2" Then 'SVRS
                    ' For SVRS and SVAN the model is not checked, so every model value goes
                    ' through that authority's nfe proxy.
                    strRetWS = Cancelamento_SVRS_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                ElseIf pstrWebService = "3" Then 'SVAN
                    strRetWS = Cancelamento_SVAN_Producao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                End If
            ElseIf pstrtpAmb = "2" Then 'Homologacao
                ' Homologation repeats the production branches one for one, differing only in the
                ' proxy namespace, so a routing change in one block usually needs the same change
                ' here.
                If pstrWebService = "1" Then ' SEFAZ_SP 
                    If pstrModeloNF = "55" Or pstrModeloNF = String.Empty Then
                        strRetWS = Cancelamento_SP_Homologacao_NFE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    Else 'NFCe
                        strRetWS = Cancelamento_SP_Homologacao_NFCE_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                    End If                                    
                ElseIf pstrWebService = "2" Then 'SVRS
                    strRetWS = Cancelamento_SVRS_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                ElseIf pstrWebService = "3" Then 'SVAN
                    strRetWS = Cancelamento_SVAN_Homologacao_4(pinfoCertificado, diretorio, pxmlNFe, pstrDiretorioSerieNota, pstrIdChaveNFe, pintUF, pstrVersao)
                End If
            End If
            ' Only emptiness is tested: the reply's contents, including any rejection status it
            ' carries, are not read here. A rejected event still yields True, and a caller that
            ' needs the outcome must parse the saved file.
            Return strRetWS <> String.Empty
        Catch ex As Exception
            ' Callers see a plain Exception with the same message whether the network call, the
            ' XML parsing or the file write failed.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sender for SEFAZ_SP production, model 55. The order of steps is: post, reparse, make the
    ''' folder, write the file, return the text. Any failure along the way aborts the remaining
    ''' steps.
    ''' </summary>
    Private Function Cancelamento_SP_Producao_NFE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                    pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            ' A new proxy is made per call, so the certificate added below applies to this request
            ' only.
            Dim cancelamentoNFE_sp = New RecepcaoEvento4.nfe.producao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            ' Attached so the proxy can present it for TLS client authentication. This requires
            ' the certificate to carry an accessible private key.
            cancelamentoNFE_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                ' Blocks until the service answers. The reply's OuterXml is reparsed into a
                ' document owned by this method. If the call throws, no folder or file is created.
                _XmlRetorno.LoadXml(cancelamentoNFE_sp.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            ' Created only after a reply exists. CreateDirectory also builds any missing parent
            ' folders.
            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            ' Example: a communication folder "C:\com", a series folder "001" and a key "K" give
            ' "C:\com\001\K-can-ret.xml" on Windows.
            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            ' Opening by file name creates the file or truncates an existing one. Sending again
            ' for the same key and folder replaces the earlier reply.
            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                ' No indentation is added, so the saved text carries no extra whitespace beyond
                ' the reply's own.
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            ' The dispatcher uses this text only to test whether it is empty.
            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Same steps as the NFe sender, but with the SP production proxy from the nfce namespace. The
    ''' file name is identical, so an NFe and an NFCe reply with the same key and folder would
    ''' overwrite each other.
    ''' </summary>
    Private Function Cancelamento_SP_Producao_NFCE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                    pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFCE_sp = New RecepcaoEvento4.nfce.producao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFCE_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                ' The NFCe proxy exposes its event operation as nfeRecepcaoEventoNF rather than
                ' nfeRecepcaoEvento.
                _XmlRetorno.LoadXml(cancelamentoNFCE_sp.nfeRecepcaoEventoNF(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' SVRS production sender; it differs from the SP NFe sender only in the proxy namespace.
    ''' </summary>
    Private Function Cancelamento_SVRS_Producao_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                  pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFE_svrs = New RecepcaoEvento4.nfe.producao.svrs.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFE_svrs.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                ' A failure here propagates before any folder is created.
                _XmlRetorno.LoadXml(cancelamentoNFE_svrs.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' SVAN production sender, built the same way with the svan proxy.
    ''' </summary>
    Private Function Cancelamento_SVAN_Producao_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                  pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFE_svan = New RecepcaoEvento4.nfe.producao.svan.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFE_svan.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                _XmlRetorno.LoadXml(cancelamentoNFE_svan.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            ' This is the same file path that every other sender uses for a given key and series
            ' folder.
            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' SP homologation NFe sender. It writes to the same path as its production counterpart, so if
    ''' both environments share one communication folder, the later reply replaces the earlier.
    ''' </summary>
    Private Function Cancelamento_SP_Homologacao_NFE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                       pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFE_sp = New RecepcaoEvento4.nfe.homologacao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFE_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
                _XmlRetorno.LoadXml(cancelamentoNFE_sp.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' SP homologation NFCe sender, calling nfeRecepcaoEventoNF on the homologation nfce proxy.
    ''' </summary>
    Private Function Cancelamento_SP_Homologacao_NFCE_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                       pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFCE_sp = New RecepcaoEvento4.nfce.homologacao.sp.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFCE_sp.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
            _XmlRetorno.LoadXml(cancelamentoNFCE_sp.nfeRecepcaoEventoNF(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' SVRS homologation sender, used for every model value.
    ''' </summary>
    Private Function Cancelamento_SVRS_Homologacao_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                     pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFE_svrs = New RecepcaoEvento4.nfe.homologacao.svrs.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFE_svrs.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
            _XmlRetorno.LoadXml(cancelamentoNFE_svrs.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' SVAN homologation sender; its steps and failure behaviour match the other senders.
    ''' </summary>
    Private Function Cancelamento_SVAN_Homologacao_4(pinfoCertificado As X509Certificate2, diretorio As ConfigDiretorioInfo, pxmlNFe As XmlDocument, pstrDiretorioSerieNota As String, _
                                                     pstrIdChaveNFe As String, pintUF As Integer, pstrVersao As String) As String
        Try
            Dim cancelamentoNFE_svan = New RecepcaoEvento4.nfe.homologacao.svan.NFeRecepcaoEvento4
            Dim strRetWS As String = String.Empty
            cancelamentoNFE_svan.ClientCertificates.Add(pinfoCertificado)
            Dim _XmlRetorno As New XmlDocument
            _XmlRetorno.LoadXml(cancelamentoNFE_svan.nfeRecepcaoEvento(pxmlNFe).OuterXml)

            If Not IO.Directory.Exists(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
                IO.Directory.CreateDirectory(diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
            End If

            Dim sArquivoLoteRetorno As String = diretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pstrIdChaveNFe + "-can-ret.xml"

            ' As in every sender, the write happens only after the reply was reparsed
            ' successfully.
            Using xmlWRcancelamento As New XmlTextWriter(sArquivoLoteRetorno, Encoding.UTF8)
                xmlWRcancelamento.Formatting = Formatting.None
                _XmlRetorno.Save(xmlWRcancelamento)
                xmlWRcancelamento.Close()
            End Using

            strRetWS = _XmlRetorno.OuterXml
            ' The same reply that was just saved is returned to the dispatcher.
            Return strRetWS
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
