Imports System.Data
Imports System.Xml
Imports SollaVia.WS

' Envia pelas classes WS do programa ao stand-in da SEFAZ (build/servicos.sh) e lê as respostas como os chamadores leem.
Public Class SefazTests
    Private ReadOnly diretorio As New ConfigDiretorioInfo

    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    Public Sub New()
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
        Dim dsRetorno As DataSet = Envia(diretorio, strChave, Lote(strChave, intNumero, CNPJ))
        Assert.Equal("104", Campo(dsRetorno, "retConsReciNFe", "cStat"))
        Assert.Equal(strChave, Campo(dsRetorno, "infProt", "chNFe"))
        Assert.Equal("100", Campo(dsRetorno, "infProt", "cStat"))

        Dim xmlEvento As XmlDocument = Evento(strChave, "110111", "35", "<descEvento>Cancelamento</descEvento><nProt>" &
            Campo(dsRetorno, "infProt", "nProt") & "</nProt><xJust>Cancelamento de teste pelo stand-in</xJust>")
        Assert.True(New CancelamentoWS().Cancelamento(certificado, diretorio, xmlEvento, "001", "NFe" & strChave, "1", "2", 35, "1.00", "55"))
        Assert.Equal("135", Campo(Ler(diretorio, "001", "NFe" & strChave & "-can-ret.xml"), "infEvento", "cStat"))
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
        Assert.Equal("102", Campo(Ler(diretorio, "inut", strId & "-ret.xml"), "infInut", "cStat"))
    End Sub

    <Fact>
    Public Sub CienciaDaOperacaoRegistrada()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Assert.Equal("100", Campo(Envia(diretorio, strChave, Lote(strChave, intNumero, CNPJ)), "infProt", "cStat"))

        Dim xmlEvento As XmlDocument = Evento(strChave, "210210", "91", "<descEvento>Ciencia da Operacao</descEvento>")
        Assert.True(New ManifestacaoDestinatarioWS().EventoDest(certificado, diretorio, xmlEvento, "manif", "MAN" & strChave, "1", "2", 35, "1.00"))
        Assert.Equal("135", Campo(Ler(diretorio, "manif", "MAN" & strChave & "-ret.xml"), "infEvento", "cStat"))
    End Sub

    <Fact>
    Public Sub AssinaturaAdulteradaEDigitoErradoSaoRejeitados()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Dim xmlLote As XmlDocument = Lote(strChave, intNumero, CNPJ)
        xmlLote.GetElementsByTagName("vNF")(0).InnerText = "9999.99"
        Assert.Equal("297", Campo(Envia(diretorio, strChave, xmlLote), "infProt", "cStat"))

        intNumero = NovoNumero()
        strChave = Chave(intNumero)
        strChave = strChave.Substring(0, 43) & ((Val(strChave.Substring(43)) + 1) Mod 10)
        Assert.Equal("253", Campo(Envia(diretorio, strChave, Lote(strChave, intNumero, CNPJ)), "infProt", "cStat"))
    End Sub

    Private Function Evento(pstrChave As String, pstrTipo As String, pstrOrgao As String, pstrDetalhe As String) As XmlDocument
        Dim strId As String = "ID" & pstrTipo & pstrChave & "01"
        Dim xmlEvento As XmlDocument = Documento("<envEvento xmlns=""" & NS & """ versao=""1.00""><idLote>000000000000001</idLote><evento xmlns=""" & NS & """ versao=""1.00"">" &
            "<infEvento Id=""" & strId & """><cOrgao>" & pstrOrgao & "</cOrgao><tpAmb>2</tpAmb><CNPJ>" & CNPJ & "</CNPJ><chNFe>" & pstrChave & "</chNFe><dhEvento>" &
            agora.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00</dhEvento><tpEvento>" & pstrTipo & "</tpEvento><nSeqEvento>1</nSeqEvento><verEvento>1.00</verEvento>" &
            "<detEvento versao=""1.00"">" & pstrDetalhe & "</detEvento></infEvento></evento></envEvento>")
        Assina(xmlEvento.GetElementsByTagName("evento")(0), strId)
        Return Documento(xmlEvento.OuterXml)
    End Function

End Class
