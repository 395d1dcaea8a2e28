' Stand-in for the SEFAZ web services: shared helpers (XML reading, access key, signature, codes).
Module Comum
    Friend Const NS_NFE As String = "http://www.portalfiscal.inf.br/nfe"
    Friend Const NS_CTE As String = "http://www.portalfiscal.inf.br/cte"

    Private ReadOnly Motivos As New Dictionary(Of String, String) From {
        {"100", "Autorizado o uso da NF-e"}, {"101", "Cancelamento de NF-e homologado"},
        {"102", "Inutilizacao de numero homologado"}, {"103", "Lote recebido com sucesso"},
        {"104", "Lote processado"}, {"106", "Lote nao localizado"},
        {"107", "Servico em Operacao"}, {"128", "Lote de Evento Processado"},
        {"135", "Evento registrado e vinculado a NF-e"}, {"136", "Evento registrado, mas nao vinculado a NF-e"},
        {"137", "Nenhum documento localizado"}, {"138", "Documento localizado"},
        {"204", "Rejeicao: Duplicidade de NF-e"}, {"206", "Rejeicao: NF-e ja esta inutilizada na Base de dados da SEFAZ"},
        {"213", "Rejeicao: CNPJ-Base do Emitente difere do CNPJ-Base do Certificado Digital"},
        {"217", "Rejeicao: NF-e nao consta na base de dados da SEFAZ"},
        {"218", "Rejeicao: NF-e ja esta cancelada na base de dados da SEFAZ"},
        {"222", "Rejeicao: Protocolo de Autorizacao de Uso difere do cadastrado"},
        {"225", "Rejeicao: Falha no Schema XML"}, {"227", "Rejeicao: Erro na composicao do Campo ID"},
        {"236", "Rejeicao: Chave de Acesso com digito verificador invalido"},
        {"239", "Rejeicao: Cabecalho - Versao do arquivo XML nao suportada"},
        {"241", "Rejeicao: Um numero da faixa ja foi utilizado"}, {"242", "Rejeicao: Cabecalho - Falha no Schema XML"},
        {"252", "Rejeicao: Ambiente informado diverge do Ambiente de recebimento"},
        {"253", "Rejeicao: Digito Verificador da chave de acesso composta invalida"},
        {"256", "Rejeicao: Uma NF-e da faixa ja esta inutilizada na Base de dados da SEFAZ"},
        {"297", "Rejeicao: Assinatura difere do calculado"}, {"491", "Rejeicao: O tpEvento informado invalido"},
        {"494", "Rejeicao: Chave de Acesso inexistente"},
        {"502", "Rejeicao: Erro na Chave de Acesso - Campo Id nao corresponde a concatenacao dos campos correspondentes"},
        {"539", "Rejeicao: Duplicidade de NF-e, com diferenca na Chave de Acesso"},
        {"573", "Rejeicao: Duplicidade de Evento"}, {"631", "Rejeicao: Duplicidade de Evento"}}

    Private lngRecibo, lngProtocolo As Long

    Friend Function Situacao(pCodigo As String, Optional pComplemento As String = "") As String
        Return E("cStat", pCodigo) & E("xMotivo", Motivos(pCodigo) & pComplemento)
    End Function

    Friend Function E(pNome As String, pValor As String) As String
        Return "<" & pNome & ">" & Escapar(pValor) & "</" & pNome & ">"
    End Function

    Friend Function Escapar(pTexto As String) As String
        Return Security.SecurityElement.Escape(pTexto)
    End Function

    Friend Function Filhos(pNo As XmlNode) As IEnumerable(Of XmlElement)
        Return pNo.ChildNodes.OfType(Of XmlElement)()
    End Function

    ' Walks child elements of the same namespace, e.g. No(infNFe, "ide/cUF").
    Friend Function No(pNo As XmlNode, pCaminho As String) As XmlElement
        For Each strNome As String In pCaminho.Split("/"c)
            If pNo Is Nothing Then Exit For
            pNo = pNo(strNome, pNo.NamespaceURI)
        Next
        Return pNo
    End Function

    Friend Function Campo(pNo As XmlNode, pCaminho As String) As String
        Dim elmCampo As XmlElement = No(pNo, pCaminho)
        Return If(elmCampo Is Nothing, String.Empty, elmCampo.InnerText)
    End Function

    Friend Function Descendente(pNo As XmlElement, pNome As String) As String
        Dim colNos As XmlNodeList = pNo.GetElementsByTagName(pNome, pNo.NamespaceURI)
        Return If(colNos.Count = 0, String.Empty, colNos(0).InnerText)
    End Function

    Friend Function Agora() As String
        Return DateTime.UtcNow.AddHours(-3).ToString("yyyy-MM-dd'T'HH:mm:ss") & "-03:00"
    End Function

    ' nRec: cUF + "1" + 12 digits; nProt: "1" + cUF + yy + 10 digits.
    Friend Function NovoRecibo(pUF As String) As String
        lngRecibo += 1
        Return pUF & "1" & lngRecibo.ToString("D12")
    End Function

    Friend Function NovoProtocolo(pUF As String) As String
        lngProtocolo += 1
        Return "1" & pUF & DateTime.Now.ToString("yy") & lngProtocolo.ToString("D10")
    End Function

    ' Modulo 11 with weights 2..9 from the right, as the NF-e/CT-e access key uses.
    Friend Function DigitoVerificador(pChave43 As String) As String
        Dim intSoma, intPeso As Integer
        intPeso = 2
        For intPosicao As Integer = pChave43.Length - 1 To 0 Step -1
            intSoma += CInt(pChave43(intPosicao).ToString) * intPeso
            intPeso = If(intPeso = 9, 2, intPeso + 1)
        Next
        Dim intResto As Integer = intSoma Mod 11
        Return If(intResto < 2, "0", (11 - intResto).ToString)
    End Function

    Friend Function ChaveValida(pChave As String) As Boolean
        Return Regex.IsMatch(pChave, "^\d{44}$") AndAlso DigitoVerificador(pChave.Substring(0, 43)) = pChave.Substring(43)
    End Function

    ' Checks the enveloped signature of pElemento against the certificate inside its KeyInfo, and
    ' that it signs the element's first child (infNFe, infEvento, infInut) by its Id.
    Friend Function AssinaturaValida(pElemento As XmlElement, ByRef pCertificado As X509Certificate2) As Boolean
        Try
            Dim docAssinado As New XmlDocument With {.PreserveWhitespace = True}
            docAssinado.LoadXml(pElemento.OuterXml)
            Dim elmAssinatura As XmlElement = docAssinado.DocumentElement("Signature", SignedXml.XmlDsigNamespaceUrl)
            If elmAssinatura Is Nothing Then Return False
            Dim objAssinatura As New SignedXml(docAssinado)
            objAssinatura.LoadXml(elmAssinatura)
            pCertificado = objAssinatura.KeyInfo.OfType(Of KeyInfoX509Data)().First().Certificates(0)
            Dim strId As String = Filhos(docAssinado.DocumentElement).First().GetAttribute("Id")
            ' CheckSignature with True verifies only the signature against the certificate taken
            ' from KeyInfo. Unlike the SEFAZ, this stub never rejects a certificate that is
            ' expired, revoked or not issued under ICP-Brasil.
            Return CType(objAssinatura.SignedInfo.References(0), Reference).Uri = "#" & strId AndAlso objAssinatura.CheckSignature(pCertificado, True)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' ICP-Brasil style subject "CN=NAME:CNPJ".
    Friend Function CnpjCertificado(pCertificado As X509Certificate2) As String
        Dim strNome As String = pCertificado.GetNameInfo(X509NameType.SimpleName, False)
        Return strNome.Substring(strNome.LastIndexOf(":") + 1)
    End Function

    Friend Function Compactar(pXml As String) As String
        Using objMemoria As New MemoryStream
            Using objGZip As New GZipStream(objMemoria, CompressionMode.Compress)
                Dim bytXml As Byte() = Encoding.UTF8.GetBytes(pXml)
                objGZip.Write(bytXml, 0, bytXml.Length)
            End Using
            Return Convert.ToBase64String(objMemoria.ToArray())
        End Using
    End Function
End Module
