' Stand-in for the SEFAZ NF-e/CT-e web services, the translator SOAP service and the public-IP
' echo: one HttpListener on http://localhost:PORT/<original host>/<original path>, GET /ip.
' Usage: mono Sefaz.exe [port, default 8780]
Module Servidor
    Private Const NS_SOAP12 As String = "http://www.w3.org/2003/05/soap-envelope"
    Private Const NS_SOAP11 As String = "http://schemas.xmlsoap.org/soap/envelope/"

    ' Service (last part of the WSDL namespace) -> payload it takes, reply element.
    Private ReadOnly Servicos As New Dictionary(Of String, String()) From {
        {"NFeStatusServico4", {"consStatServ", "retConsStatServ"}},
        {"NFeAutorizacao4", {"enviNFe", "retEnviNFe"}},
        {"NFeRetAutorizacao4", {"consReciNFe", "retConsReciNFe"}},
        {"NFeConsultaProtocolo4", {"consSitNFe", "retConsSitNFe"}},
        {"NFeRecepcaoEvento4", {"envEvento", "retEnvEvento"}},
        {"NFeInutilizacao4", {"inutNFe", "retInutNFe"}},
        {"NFeDistribuicaoDFe", {"distDFeInt", "retDistDFeInt"}},
        {"CTeDistribuicaoDFe", {"distDFeInt", "retDistDFeInt"}},
        {"CteRecepcaoEvento", {"eventoCTe", "retEventoCTe"}}}

    Sub Main(pArgumentos As String())
        Dim intPorta As Integer = If(pArgumentos.Length > 0, CInt(pArgumentos(0)), 8780)
        Dim objOuvinte As New HttpListener
        ' Listens over plain HTTP on the loopback prefixes only, with no TLS or client
        ' certificate, unlike the real SEFAZ endpoints, which require HTTPS with a client
        ' certificate.
        objOuvinte.Prefixes.Add("http://localhost:" & intPorta & "/")
        objOuvinte.Prefixes.Add("http://127.0.0.1:" & intPorta & "/")
        objOuvinte.Start()
        Console.WriteLine("SEFAZ stand-in em http://localhost:" & intPorta & "/")
        Do
            Dim objContexto As HttpListenerContext = objOuvinte.GetContext()
            Try
                Atender(objContexto)
            Catch ex As Exception
                Console.WriteLine(Now.ToString("HH:mm:ss") & " ERRO " & ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Atender(pContexto As HttpListenerContext)
        Dim strCaminho As String = pContexto.Request.Url.AbsolutePath
        If pContexto.Request.HttpMethod = "GET" Then
            If strCaminho.TrimEnd("/"c) = "/ip" Then
                ' Echoes the caller's address as this listener sees it, which on these loopback
                ' prefixes is a loopback address, unlike a public-IP echo service, which returns
                ' the caller's public address.
                Responder(pContexto, 200, "text/plain; charset=utf-8", pContexto.Request.RemoteEndPoint.Address.ToString)
            Else
                Responder(pContexto, 404, "text/plain; charset=utf-8", "nao encontrado")
            End If
            Return
        End If
        Dim docRequisicao As New XmlDocument With {.PreserveWhitespace = True}
        docRequisicao.Load(pContexto.Request.InputStream)
        Dim blnSoap12 As Boolean = docRequisicao.DocumentElement.NamespaceURI = NS_SOAP12
        Dim strTipo As String = If(blnSoap12, "application/soap+xml; charset=utf-8", "text/xml; charset=utf-8")
        Dim strNS As String = If(blnSoap12, NS_SOAP12, NS_SOAP11)
        Dim strCorpo As String
        Dim intStatus As Integer = 200
        Try
            Dim elmOperacao As XmlElement = Filhos(docRequisicao.DocumentElement("Body", strNS)).First()
            strCorpo = Despachar(strCaminho, docRequisicao.DocumentElement("Header", strNS), elmOperacao)
        Catch ex As Exception
            intStatus = 500
            Console.WriteLine(Now.ToString("HH:mm:ss") & " " & strCaminho & " falha: " & ex.Message)
            strCorpo = If(blnSoap12, "<soap:Fault><soap:Code><soap:Value>soap:Receiver</soap:Value></soap:Code><soap:Reason><soap:Text xml:lang=""pt"">" & Escapar(ex.Message) & "</soap:Text></soap:Reason></soap:Fault>",
                          "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Escapar(ex.Message) & "</faultstring></soap:Fault>")
        End Try
        Responder(pContexto, intStatus, strTipo, "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & strNS & """><soap:Body>" & strCorpo & "</soap:Body></soap:Envelope>")
    End Sub

    ' Bare operations carry the payload in <nfeDadosMsg>/<cteDadosMsg>; wrapped ones in
    ' <operation><xxxDadosMsg>. The reply wrapper follows the same shape as the request.
    Private Function Despachar(pCaminho As String, pCabecalho As XmlElement, pOperacao As XmlElement) As String
        Try
            If pOperacao.LocalName = "Translate" Then Return Tradutor.Traduzir(pOperacao)
            Dim strNS As String = pOperacao.NamespaceURI
            Dim strServico As String = strNS.Substring(strNS.LastIndexOf("/") + 1)
            If Not Servicos.ContainsKey(strServico) Then Throw New Exception("Servico desconhecido: " & strNS)
            Dim blnBare As Boolean = pOperacao.LocalName.EndsWith("DadosMsg")
            Dim elmDocumento As XmlElement = Filhos(If(blnBare, pOperacao, Filhos(pOperacao).First())).First()
            Dim objPedido As New Pedido(pCaminho, elmDocumento, pCabecalho)
            Dim strRetorno As String
            If elmDocumento.LocalName <> Servicos(strServico)(0) Then
                strRetorno = "<" & Servicos(strServico)(1) & " xmlns=""" & elmDocumento.NamespaceURI & """ versao=""" & elmDocumento.GetAttribute("versao") & """>" &
                    E("tpAmb", objPedido.Ambiente) & E("verAplic", objPedido.VerAplic) & Situacao("225") & "</" & Servicos(strServico)(1) & ">"
            Else
                Select Case strServico
                    Case "NFeStatusServico4" : strRetorno = NFe.Status(objPedido)
                    Case "NFeAutorizacao4" : strRetorno = NFe.Autorizacao(objPedido)
                    Case "NFeRetAutorizacao4" : strRetorno = NFe.RetAutorizacao(objPedido)
                    Case "NFeConsultaProtocolo4" : strRetorno = NFe.ConsultaSituacao(objPedido)
                    Case "NFeRecepcaoEvento4" : strRetorno = NFe.RecepcaoEvento(objPedido)
                    Case "NFeInutilizacao4" : strRetorno = NFe.Inutilizacao(objPedido)
                    Case "CteRecepcaoEvento" : strRetorno = Distribuicao.EventoCTe(objPedido)
                    Case Else : strRetorno = Distribuicao.DistribuicaoDFe(objPedido)
                End Select
            End If
            Console.WriteLine(Now.ToString("HH:mm:ss") & " " & pCaminho & " " & elmDocumento.LocalName & " -> cStat " &
                              String.Join(",", Regex.Matches(strRetorno, "<cStat>(\d+)</cStat>").Cast(Of Match).Select(Function(m) m.Groups(1).Value)))
            If blnBare Then
                Dim strResultado As String = If(pOperacao.LocalName = "cteDadosMsg", "cteRecepcaoEventoResult", "nfeResultMsg")
                Return "<" & strResultado & " xmlns=""" & strNS & """>" & strRetorno & "</" & strResultado & ">"
            End If
            Return "<" & pOperacao.LocalName & "Response xmlns=""" & strNS & """><" & pOperacao.LocalName & "Result>" & strRetorno &
                "</" & pOperacao.LocalName & "Result></" & pOperacao.LocalName & "Response>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub Responder(pContexto As HttpListenerContext, pStatus As Integer, pTipo As String, pTexto As String)
        Dim bytResposta As Byte() = New UTF8Encoding(False).GetBytes(pTexto)
        pContexto.Response.StatusCode = pStatus
        pContexto.Response.ContentType = pTipo
        pContexto.Response.ContentLength64 = bytResposta.Length
        pContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
        pContexto.Response.Close()
    End Sub
End Module

' What the URL says about the request: authority (host part of the path) and environment.
Friend Class Pedido
    Public Autorizador, Ambiente, VerAplic As String
    Public Documento, Cabecalho As XmlElement

    Public Sub New(pCaminho As String, pDocumento As XmlElement, pCabecalho As XmlElement)
        Dim strHost As String = pCaminho.Trim("/"c).Split("/"c)(0).ToLower()
        Ambiente = If(strHost Like "hom*" OrElse strHost.Contains("-homologacao"), "2", "1")
        Autorizador = If(strHost.Contains(".sp.gov.br"), "SP", If(strHost.Contains("svrs"), "SVRS",
                      If(strHost.Contains("sefazvirtual"), "SVAN", If(strHost.Contains("svc."), "SVC-AN", "AN"))))
        VerAplic = Autorizador & "_STUB_1.0"
        Documento = pDocumento
        Cabecalho = pCabecalho
    End Sub
End Class
