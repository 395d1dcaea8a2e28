Imports System.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports SollaVia.WS

' Envia pelas classes WS do programa ao stand-in da SEFAZ (build/servicos.sh) e lê as respostas como os chamadores leem.
Public Class SefazTests
    Private Const NS As String = "http://www.portalfiscal.inf.br/nfe", CNPJ As String = "11222333000181"
    Private Shared ReadOnly sorteio As New Random
    Private ReadOnly certificado As X509Certificate2
    Private ReadOnly diretorio As New ConfigDiretorioInfo
    Private ReadOnly agora As DateTime = DateTime.Now

    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    Public Sub New()
        Dim loja As New X509Store("My", StoreLocation.CurrentUser)
        loja.Open(OpenFlags.ReadOnly)
        certificado = loja.Certificates.Cast(Of X509Certificate2).First(Function(c) c.Subject.Contains("EMPRESA TESTE LTDA:" & CNPJ) AndAlso c.HasPrivateKey)
        loja.Close()
        diretorio.diretorio_comunicacao = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sollavia-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    <Fact>
    Public Sub StatusDoServicoEmOperacao()
        Dim strRetorno As String = New StatusServicoWS().StatusServico(certificado, "1", "2",
            Documento("<consStatServ xmlns=""" & NS & """ versao=""4.00""><tpAmb>2</tpAmb><cUF>35</cUF><xServ>STATUS</xServ></consStatServ>"), "4.00", 35, "55")
        Assert.Equal("107", Documento(strRetorno).GetElementsByTagName("cStat")(0).InnerText)
    End Sub

    <Fact>
    Public Sub LoteAutorizadoNoRetornoEDepoisCancelado()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Dim dsRetorno As DataSet = Envia(strChave, Lote(strChave, intNumero, CNPJ))
        Assert.Equal("104", Campo(dsRetorno, "retConsReciNFe", "cStat"))
        Assert.Equal(strChave, Campo(dsRetorno, "infProt", "chNFe"))
        Assert.Equal("100", Campo(dsRetorno, "infProt", "cStat"))

        Dim xmlEvento As XmlDocument = Evento(strChave, "110111", "35", "<descEvento>Cancelamento</descEvento><nProt>" &
            Campo(dsRetorno, "infProt", "nProt") & "</nProt><xJust>Cancelamento de teste pelo stand-in</xJust>")
        Assert.True(New CancelamentoWS().Cancelamento(certificado, diretorio, xmlEvento, "001", "NFe" & strChave, "1", "2", 35, "1.00", "55"))
        Assert.Equal("135", Campo(Ler("001", "NFe" & strChave & "-can-ret.xml"), "infEvento", "cStat"))
    End Sub

    <Fact>
    Public Sub InutilizacaoDeFaixaHomologada()
        Dim intInicio As Integer = NovoNumero()
        Dim strAno As String = agora.ToString("yy")
        Dim strId As String = "ID35" & strAno & CNPJ & "55001" & intInicio.ToString("D9") & (intInicio + 9).ToString("D9")
        Dim xmlInut As XmlDocument = Documento("<inutNFe xmlns=""" & NS & """ versao=""4.00""><infInut Id=""" & strId & """><tpAmb>2</tpAmb><xServ>INUTILIZAR</xServ>" &
            "<cUF>35</cUF><ano>" & strAno & "</ano><CNPJ>" & CNPJ & "</CNPJ><mod>55</mod><serie>1</serie><nNFIni>" & intInicio & "</nNFIni><nNFFin>" & (intInicio + 9) &
            "</nNFFin><xJust>Numeracao pulada por falha no sistema</xJust></infInut></inutNFe>")
        Assina(xmlInut.DocumentElement, strId)
        Assert.True(New InutilizacaoWS().Inutilizacao(certificado, diretorio, Documento(xmlInut.OuterXml), "inut", strId, "1", "2", 35, "4.00", "55"))
        Assert.Equal("102", Campo(Ler("inut", strId & "-ret.xml"), "infInut", "cStat"))
    End Sub

    <Fact>
    Public Sub CienciaDaOperacaoRegistrada()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Assert.Equal("100", Campo(Envia(strChave, Lote(strChave, intNumero, CNPJ)), "infProt", "cStat"))

        Dim xmlEvento As XmlDocument = Evento(strChave, "210210", "91", "<descEvento>Ciencia da Operacao</descEvento>")
        Assert.True(New ManifestacaoDestinatarioWS().EventoDest(certificado, diretorio, xmlEvento, "manif", "MAN" & strChave, "1", "2", 35, "1.00"))
        Assert.Equal("135", Campo(Ler("manif", "MAN" & strChave & "-ret.xml"), "infEvento", "cStat"))
    End Sub

    <Fact>
    Public Sub AssinaturaAdulteradaEDigitoErradoSaoRejeitados()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Dim xmlLote As XmlDocument = Lote(strChave, intNumero, CNPJ)
        xmlLote.GetElementsByTagName("vNF")(0).InnerText = "9999.99"
        Assert.Equal("297", Campo(Envia(strChave, xmlLote), "infProt", "cStat"))

        intNumero = NovoNumero()
        strChave = Chave(intNumero)
        strChave = strChave.Substring(0, 43) & ((Val(strChave.Substring(43)) + 1) Mod 10)
        Assert.Equal("253", Campo(Envia(strChave, Lote(strChave, intNumero, CNPJ)), "infProt", "cStat"))
    End Sub

    ' Envia o lote (RecepcaoWS, espera 103) e consulta o recibo (RetRecepcaoWS); devolve o retorno gravado.
    Private Function Envia(pstrChave As String, pxmlLote As XmlDocument) As DataSet
        Assert.True(New RecepcaoWS().Recepcao(certificado, diretorio, pxmlLote, "001", "NFe" & pstrChave, "1", "2", 35, "4.00", "55"))
        Dim dsEnvio As DataSet = Ler("001", "NFe" & pstrChave & "-env-lot-ret.xml")
        Assert.Equal("103", Campo(dsEnvio, "retEnviNFe", "cStat"))
        Dim xmlConsulta As XmlDocument = Documento("<consReciNFe xmlns=""" & NS & """ versao=""4.00""><tpAmb>2</tpAmb><nRec>" & Campo(dsEnvio, "infRec", "nRec") & "</nRec></consReciNFe>")
        Assert.True(New RetRecepcaoWS().RetRecepcao(certificado, diretorio, "001", "NFe" & pstrChave, "1", "2", 35, "4.00", xmlConsulta, "55"))
        Return Ler("001", "NFe" & pstrChave & "-pro-rec-ret.xml")
    End Function

    Private Function Lote(pstrChave As String, pintNumero As Integer, pstrDestinatario As String) As XmlDocument
        Dim xmlLote As XmlDocument = Documento("<enviNFe xmlns=""" & NS & """ versao=""4.00""><idLote>000000000000001</idLote><indSinc>0</indSinc><NFe xmlns=""" & NS & """>" &
            "<infNFe Id=""NFe" & pstrChave & """ versao=""4.00""><ide><cUF>35</cUF><cNF>" & pstrChave.Substring(35, 8) & "</cNF><natOp>VENDA</natOp><mod>55</mod><serie>1</serie>" &
            "<nNF>" & pintNumero & "</nNF><dhEmi>" & agora.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00</dhEmi><tpNF>1</tpNF><tpEmis>1</tpEmis><cDV>" & pstrChave.Substring(43) &
            "</cDV><tpAmb>2</tpAmb></ide><emit><CNPJ>" & CNPJ & "</CNPJ><xNome>EMPRESA TESTE LTDA</xNome><IE>111111111111</IE></emit><dest><CNPJ>" & pstrDestinatario &
            "</CNPJ><xNome>CLIENTE</xNome></dest><total><ICMSTot><vNF>150.00</vNF></ICMSTot></total></infNFe></NFe></enviNFe>")
        Assina(xmlLote.GetElementsByTagName("NFe")(0), "NFe" & pstrChave)
        Return Documento(xmlLote.OuterXml)
    End Function

    Private Function Evento(pstrChave As String, pstrTipo As String, pstrOrgao As String, pstrDetalhe As String) As XmlDocument
        Dim strId As String = "ID" & pstrTipo & pstrChave & "01"
        Dim xmlEvento As XmlDocument = Documento("<envEvento xmlns=""" & NS & """ versao=""1.00""><idLote>000000000000001</idLote><evento xmlns=""" & NS & """ versao=""1.00"">" &
            "<infEvento Id=""" & strId & """><cOrgao>" & pstrOrgao & "</cOrgao><tpAmb>2</tpAmb><CNPJ>" & CNPJ & "</CNPJ><chNFe>" & pstrChave & "</chNFe><dhEvento>" &
            agora.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00</dhEvento><tpEvento>" & pstrTipo & "</tpEvento><nSeqEvento>1</nSeqEvento><verEvento>1.00</verEvento>" &
            "<detEvento versao=""1.00"">" & pstrDetalhe & "</detEvento></infEvento></evento></envEvento>")
        Assina(xmlEvento.GetElementsByTagName("evento")(0), strId)
        Return Documento(xmlEvento.OuterXml)
    End Function

    Private Sub Assina(pelmAlvo As XmlElement, pstrId As String)
        Dim xmlCopia As New XmlDocument
        xmlCopia.LoadXml(pelmAlvo.OuterXml)
        Dim referencia As New Reference With {.Uri = "#" & pstrId, .DigestMethod = SignedXml.XmlDsigSHA1Url}
        referencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        referencia.AddTransform(New XmlDsigC14NTransform())
        Dim assinatura As New SignedXml(xmlCopia) With {.SigningKey = certificado.PrivateKey, .KeyInfo = New KeyInfo}
        assinatura.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url
        assinatura.AddReference(referencia)
        assinatura.KeyInfo.AddClause(New KeyInfoX509Data(certificado))
        assinatura.ComputeSignature()
        pelmAlvo.AppendChild(pelmAlvo.OwnerDocument.ImportNode(assinatura.GetXml(), True))
    End Sub

    ' Chave de 44 dígitos: UF, AAMM, CNPJ, modelo, série, número, tpEmis, cNF e dígito módulo 11.
    Private Function Chave(pintNumero As Integer) As String
        Dim strChave As String = "35" & agora.ToString("yyMM") & CNPJ & "55001" & pintNumero.ToString("D9") & "1" & sorteio.Next(99999999).ToString("D8")
        Dim intSoma As Integer = 0
        For i As Integer = 0 To 42
            intSoma += Val(strChave(42 - i)) * (2 + i Mod 8)
        Next
        Return strChave & If(intSoma Mod 11 < 2, 0, 11 - intSoma Mod 11)
    End Function

    Private Function NovoNumero() As Integer
        Return sorteio.Next(1, 999999990)
    End Function

    Private Function Documento(pstrXml As String) As XmlDocument
        Dim xmlDocumento As New XmlDocument
        xmlDocumento.LoadXml(pstrXml)
        Return xmlDocumento
    End Function

    Private Function Ler(pstrPasta As String, pstrArquivo As String) As DataSet
        Dim dsArquivo As New DataSet
        dsArquivo.ReadXml(Path.Combine(diretorio.diretorio_comunicacao, pstrPasta, pstrArquivo))
        Return dsArquivo
    End Function

    Private Function Campo(pdsArquivo As DataSet, pstrTabela As String, pstrColuna As String) As String
        Return pdsArquivo.Tables(pstrTabela).Rows(0)(pstrColuna).ToString()
    End Function
End Class
