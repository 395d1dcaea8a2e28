Imports System.Net
Imports System.Threading.Tasks
Imports System.Xml

Public Class WSTests

    <Fact>
    Public Sub ProxyDeStatusEnviaSoap12ELeORetorno()
        ' The port is picked at random from 18000 to 18999 so that repeated or parallel runs are
        ' less likely to collide; if the port is already taken, Start throws.
        Dim porta As Integer = 18000 + New Random().Next(1000)
        Dim ouvinte As New HttpListener
        ouvinte.Prefixes.Add("http://127.0.0.1:" & porta & "/")
        ouvinte.Start()
        Dim tipo As String = String.Empty, corpo As String = String.Empty
        ' The background task serves exactly one request. GetContext blocks until the proxy call
        ' arrives, and it records the content type and body for the asserts.
        Dim atendimento = Task.Run(Sub()
                                       Dim ctx = ouvinte.GetContext()
                                       tipo = ctx.Request.ContentType
                                       corpo = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                                       ' The canned reply wraps retConsStatServ in nfeResultMsg,
                                       ' so the proxy has to unwrap the response element to return
                                       ' the inner node.
                                       Dim resposta = Text.Encoding.UTF8.GetBytes(
                                           "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope""><soap:Body>" &
                                           "<nfeResultMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4"">" &
                                           "<retConsStatServ versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe""><tpAmb>2</tpAmb><cStat>107</cStat></retConsStatServ>" &
                                           "</nfeResultMsg></soap:Body></soap:Envelope>")
                                       ctx.Response.ContentType = "application/soap+xml; charset=utf-8"
                                       ctx.Response.OutputStream.Write(resposta, 0, resposta.Length)
                                       ' Close ends the response. Without it the proxy would keep
                                       ' waiting for the reply to finish.
                                       ctx.Response.Close()
                                   End Sub)
        Try
            Dim proxy As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.sp.NFeStatusServico4
            ' Overriding Url sends the call to the local listener instead of the endpoint from the
            ' settings.
            proxy.Url = "http://127.0.0.1:" & porta & "/ws/nfestatusservico4.asmx"
            Dim consulta As New XmlDocument
            consulta.LoadXml("<consStatServ versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe""><tpAmb>2</tpAmb><cUF>35</cUF><xServ>STATUS</xServ></consStatServ>")

            Dim retorno As XmlElement = proxy.nfeStatusServicoNF(consulta)
            ' Waiting makes sure tipo and corpo are written before the asserts read them. It also
            ' rethrows any failure from the handler task.
            atendimento.Wait()

            Assert.Equal("retConsStatServ", retorno.LocalName)
            Assert.Equal("107", retorno("cStat").InnerText)
            Assert.Contains("application/soap+xml", tipo)
            ' Under SOAP 1.2 the action travels as a parameter of the content type, so the
            ' operation name shows up here rather than in a separate header.
            Assert.Contains("NFeStatusServico4/nfeStatusServicoNF", tipo)
            Assert.Contains("<nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4""><consStatServ", corpo)
        Finally
            ' Closing in Finally frees the port even when the call or an assert fails.
            ouvinte.Close()
        End Try
    End Sub
End Class
