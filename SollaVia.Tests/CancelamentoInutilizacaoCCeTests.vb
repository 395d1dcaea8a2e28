Imports System.Data
Imports SollaVia.BLL
Imports SollaVia.DAL

' Cancelamento, inutilização e CC-e pendentes em xml_receita, levados ao stand-in da SEFAZ por MonitorNfe.ReprocessandoNFe.
Public Class CancelamentoInutilizacaoCCeTests
    ''' <summary>
    ''' Recipient CNPJ used twice: by Autorizada as the recipient of the authorized note, and by the
    ''' constructor's cnpj_email row. That row gives this recipient the mail address that the CC-e
    ''' test later looks for.
    ''' </summary>
    Private Const DESTINATARIO As String = "99888777000166"
    ''' <summary>
    ''' The constructor gives each string property of this object its own folder and then saves it.
    ''' The tests build every file path they read from these properties.
    ''' </summary>
    Private ReadOnly diretorio As New ConfigDiretorioInfo

    ''' <summary>
    ''' Runs once for the class, before the first instance is built. Every test of the class
    ''' therefore shares the loaded service URLs.
    ''' </summary>
    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with a fresh working folder
    ''' and a new number from 100000 to 999998. Random.Next excludes its upper bound of 999999.
    ''' </summary>
    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(New Random().Next(100000, 999999))
        ' The profile is created with email_automatico = 1; @id is the current profile id and @a
        ' is CNPJ.
        Executa("insert into perfil_cliente (id_perfil_cliente, nome, cnpj, usuario_db, senha_db, email_automatico) values (@id, 'EMPRESA TESTE LTDA', @a, 'sollavia', 'sollavia', 1)", CNPJ)
        Executa("insert into cnpj_email (id_perfil_cliente, cnpj, nome, email) values (@id, @a, 'CLIENTE', @b)", DESTINATARIO, "cliente" & RalvatraInfo.id_perfil_cliente & "@teste.example")
        Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.url_base = "127.0.0.1", .porta_base = "3306"})
        ' Only string properties are set. Each folder is named after its property minus the first
        ' 10 characters, so "diretorio_entrada" becomes "entrada". The folders are relative to the
        ' current working folder, and FullName stores their absolute paths.
        For Each propriedade In GetType(ConfigDiretorioInfo).GetProperties().Where(Function(p) p.PropertyType Is GetType(String))
            propriedade.SetValue(diretorio, Directory.CreateDirectory(propriedade.Name.Substring(10)).FullName)
        Next
        ' Saved only after every path property has been filled by the loop above.
        Call New ConfigDiretorioBLL().Atualizar(diretorio)
        ' The certificate is identified by its Subject, the same certificado that EventoAssinado
        ' uses to check signatures.
        Call New ConfigCertificadoBLL().Atualizar(New ConfigCertificadoInfo With {.SubjectCertificado = certificado.Subject})
        Call New ConfigDanfeBLL().Atualizar(New ConfigDanfeInfo With {.visualizardanfe_antes_enviorfb = False})
        Call New ConfigContaEmailBLL().Atualizar(New ConfigContaEmailInfo With {.email = "nfe@empresa.example", .nomeexibicaoemail = "EMPRESA TESTE", .senha = "senha",
            .smtp = "127.0.0.1", .porta = "2525", .assinaturatexto = "EMPRESA TESTE LTDA", .contaemailvalidado = True})
    End Sub

    ' Contingência 1 é a SEFAZ-SP; 2 e 3 levam o evento ao serviço de eventos do SVRS e do SVAN.
    <Theory, InlineData(1), InlineData(2), InlineData(3)>
    Public Sub CancelamentoVolta135EORepetidoERecuperadoPelaConsulta(pintContingencia As Integer)
        ' Filled through ByRef by Autorizada together with intNumero.
        Dim strProtocolo As String = Nothing
        Dim intNumero As Integer
        Dim strChave As String = Autorizada(intNumero, strProtocolo)
        Dim strPedido As String = Evento(strChave, "110111", "<descEvento>Cancelamento</descEvento><nProt>" & strProtocolo & "</nProt><xJust>Cancelamento pedido pelo cliente</xJust>")
        ' Tipo 1 row with the contingency of the current InlineData case (1, 2 or 3).
        Dim intPrimeiro As Integer = Pendente(1, intNumero, strChave, strPedido, pintContingencia)

        ExecutaJob("ReprocessandoNFe", diretorio)

        Dim dtPrimeiro As DataTable = Linha(intPrimeiro)
        ' 135 is the status expected for the registered event.
        Assert.Equal(135, dtPrimeiro.Rows(0)("nfe_retorno_status"))
        ' Checks the xJust inside the signed event saved to diretorio_entrada, not the pending
        ' XML, so the event that was sent is confirmed byte-for-byte by its signature.
        Assert.Equal("Cancelamento pedido pelo cliente", EventoAssinado("NFe" & strChave & "_v1.00-procCancNFe.xml")("detEvento", NS)("xJust", NS).InnerText)

        ' O mesmo pedido outra vez: o stand-in responde 573 e o programa recupera o cancelamento original pela consulta, que já diz 101.
        Dim intSegundo As Integer = Pendente(1, intNumero, strChave, strPedido, pintContingencia)
        ExecutaJob("ReprocessandoNFe", diretorio)

        ' The consultation reply is read from the Serie_1-Nota_<number> folder, and its cStat must
        ' be 101.
        Assert.Equal("101", Campo(Ler(diretorio, "Serie_1-Nota_" & intNumero, "NFe" & strChave & "-con-sit-nfe.xml"), "retConsSitNFe", "cStat"))
        Dim dtSegundo As DataTable = Linha(intSegundo)
        Assert.Equal(135, dtSegundo.Rows(0)("nfe_retorno_status"))
        ' The second row must carry the same protocol that the first run wrote to the first row.
        Assert.Equal(dtPrimeiro.Rows(0)("nro_protocolo"), dtSegundo.Rows(0)("nro_protocolo"))
        ' Read again after the second pass: the first row now reads 573, while the second row
        ' holds 135 and the protocol.
        Assert.Equal(573, Linha(intPrimeiro).Rows(0)("nfe_retorno_status"))
    End Sub

    <Fact>
    Public Sub InutilizacaoVolta102EAFaixaSobrepostaERejeitadaESuspensa()
        ' With a start of 500, the first range is 500–509 and the second 505–514, so the two share
        ' 505–509.
        Dim intInicio As Integer = NovoNumero()
        ' Tipo 2 rows carry no note number (0) and no key.
        Dim intFaixa As Integer = Pendente(2, 0, Nothing, Inutilizacao(intInicio, intInicio + 9))
        Dim intSobreposta As Integer = Pendente(2, 0, Nothing, Inutilizacao(intInicio + 5, intInicio + 14))

        ExecutaJob("ReprocessandoNFe", diretorio)

        Dim dtFaixa As DataTable = Linha(intFaixa)
        ' The first range is expected to come back 102.
        Assert.Equal(102, dtFaixa.Rows(0)("nfe_retorno_status"))
        ' The raw reply stored in nfe_retorno_xml must also contain that cStat.
        Assert.Contains("<cStat>102</cStat>", CStr(dtFaixa.Rows(0)("nfe_retorno_xml")))
        Dim dtSobreposta As DataTable = Linha(intSobreposta)
        ' The overlapping request is expected to end with 256 and suspensa = 1.
        Assert.Equal(256, dtSobreposta.Rows(0)("nfe_retorno_status"))
        Assert.Equal(1, dtSobreposta.Rows(0)("suspensa"))
        ' The log text starts with the overlapping range's first number (start + 5) followed by "
        ' até ".
        Assert.Contains(Directory.GetFiles("log_erro").Select(Function(f) File.ReadAllText(f)), Function(t) t.Contains("Rejeição da inutilização da Nota Fiscal [" & intInicio + 5 & " até "))
    End Sub

    <Fact>
    Public Sub CartaDeCorrecaoVolta135ComOPdfFeitoDoEvento()
        Dim intNumero As Integer
        ' The protocol is not needed for a correction letter, so Nothing is passed and the ByRef
        ' result is thrown away.
        Dim strChave As String = Autorizada(intNumero, Nothing)
        ' Tipo 3 row with event type 110110, carrying the correction text and the
        ' conditions-of-use text in detEvento.
        Dim intId As Integer = Pendente(3, intNumero, strChave, Evento(strChave, "110110", "<descEvento>Carta de Correcao</descEvento><xCorrecao>Onde se le CLIENTE leia-se CLIENTE FINAL LTDA</xCorrecao>" &
            "<xCondUso>A Carta de Correcao e disciplinada pelo paragrafo 1o-A do art. 7o do Convenio S/N</xCondUso>"))

        ExecutaJob("ReprocessandoNFe", diretorio)

        Assert.Equal(135, Linha(intId).Rows(0)("nfe_retorno_status"))
        ' Contains, not Equal: only the added "CLIENTE FINAL LTDA" part of xCorrecao is checked.
        Assert.Contains("CLIENTE FINAL LTDA", EventoAssinado("NFe" & strChave & "_v1.00-procEventoNFe.xml")("detEvento", NS)("xCorrecao", NS).InnerText)
        ' The PDF is expected beside the procEventoNFe XML in diretorio_entrada, with the same
        ' name and a .pdf extension.
        Dim strPdf As String = Path.Combine(diretorio.diretorio_entrada, "NFe" & strChave & "_v1.00-procEventoNFe.pdf")
        ' The bytes are decoded as Windows-1252 so the plain text inside the PDF can be searched
        ' as a string.
        Assert.Contains("CLIENTE FINAL LTDA", Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(strPdf)))
        ' At least one saved mail in /tmp/sollavia-smtp must mention both the recipient's address
        ' prefix and the PDF file name.
        Assert.Contains(Directory.GetFiles("/tmp/sollavia-smtp").Select(Function(f) File.ReadAllText(f)), Function(m) m.Contains("cliente" & RalvatraInfo.id_perfil_cliente & "@") AndAlso m.Contains(Path.GetFileName(strPdf)))
    End Sub

    ' O procEventoNfe gravado: o evento enviado, com a assinatura que confere; devolve o seu infEvento.
    Private Function EventoAssinado(pstrArquivo As String) As Xml.XmlElement
        ' Used by the cancellation and CC-e tests with the file name each one expects.
        Dim xmlProc As New Xml.XmlDocument
        xmlProc.Load(Path.Combine(diretorio.diretorio_entrada, pstrArquivo))
        ' The SignedXml is built over the whole loaded document, so references inside the
        ' Signature are resolved against it.
        Dim assinatura As New Security.Cryptography.Xml.SignedXml(xmlProc)
        ' Signature is looked up under the evento element in the xmldsig namespace. Every other
        ' element is looked up in NS.
        assinatura.LoadXml(xmlProc.DocumentElement("evento", NS)("Signature", "http://www.w3.org/2000/09/xmldsig#"))
        ' Passing True checks only the signature value against the certificate's key, not the
        ' certificate itself.
        Assert.True(assinatura.CheckSignature(certificado, True))
        Return xmlProc.DocumentElement("evento", NS)("infEvento", NS)
    End Function

    ' Pedido de inutilização como o ERP grava: "?" na frente, Id e cUF a preencher pelo programa.
    Private Function Inutilizacao(pintInicio As Integer, pintFim As Integer) As String
        ' ano holds agora as two digits, so 2026 gives "26". Environment 2, model 55 and series 1
        ' match the rows that Pendente writes.
        Return "?<?xml version=""1.0"" encoding=""UTF-8""?><inutNFe xmlns=""" & NS & """ versao=""4.00""><infInut Id=""ID7893274983""><tpAmb>2</tpAmb><xServ>INUTILIZAR</xServ>" &
            "<cUF>00</cUF><ano>" & agora.ToString("yy") & "</ano><CNPJ>" & CNPJ & "</CNPJ><mod>55</mod><serie>1</serie><nNFIni>" & pintInicio & "</nNFIni><nNFFin>" & pintFim &
            "</nNFFin><xJust>Numeracao pulada por falha no sistema</xJust></infInut></inutNFe>"
    End Function

    ' Monta o pedido do evento como o ERP grava em nfe_envio_xml: "?" na frente e %dhEvento% a preencher.
    Private Function Evento(pstrChave As String, pstrTipo As String, pstrDetalhe As String) As String
        ' The Id is "ID" + event type + key + "01", and that "01" suffix matches nSeqEvento 1.
        ' Sending the same request twice therefore repeats the same Id.
        Return "?<?xml version=""1.0"" encoding=""UTF-8""?><envEvento xmlns=""" & NS & """ versao=""1.00""><idLote>1</idLote><evento xmlns=""" & NS & """ versao=""1.00"">" &
            "<infEvento Id=""ID" & pstrTipo & pstrChave & "01""><cOrgao>35</cOrgao><tpAmb>2</tpAmb><CNPJ>" & CNPJ & "</CNPJ><chNFe>" & pstrChave & "</chNFe>" &
            "<dhEvento>%dhEvento%</dhEvento><tpEvento>" & pstrTipo & "</tpEvento><nSeqEvento>1</nSeqEvento><verEvento>1.00</verEvento><detEvento versao=""1.00"">" &
            pstrDetalhe & "</detEvento></infEvento></evento></envEvento>"
    End Function

    ' NF-e autorizada pelo stand-in e gravada como o programa a grava depois do retorno (tipo 0, status 100, nfeProc).
    Private Function Autorizada(ByRef pintNumero As Integer, ByRef pstrProtocolo As String) As String
        ' The number comes from NovoNumero; the key, lote and send are built from it.
        pintNumero = NovoNumero()
        Dim strChave As String = Chave(pintNumero)
        Dim xmlLote As Xml.XmlDocument = Lote(strChave, pintNumero, DESTINATARIO)
        Dim dsRetorno As DataSet = Envia(diretorio, strChave, xmlLote)
        ' Fails the test at this point unless the reply's infProt carries cStat 100.
        Assert.Equal("100", Campo(dsRetorno, "infProt", "cStat"))
        pstrProtocolo = Campo(dsRetorno, "infProt", "nProt")
        Dim xmlRetorno As New Xml.XmlDocument
        ' The receipt reply that Envia left under diretorio_comunicacao/001 is read back to copy
        ' its protocol element.
        xmlRetorno.Load(Path.Combine(diretorio.diretorio_comunicacao, "001", "NFe" & strChave & "-pro-rec-ret.xml"))
        ' The row is stored with send status 103 and return status 100. Its nfeProc takes child 2
        ' of the lote root and child 7 of the reply root by position, so it breaks if either
        ' layout shifts. The parameters bind as @a number, @b key, @c lote, @d nfeProc and @e
        ' protocol.
        Executa("insert into xml_receita (id_perfil_cliente, tipo, nota_fiscal, nf_serie, chave_nfe, tipo_ambiente, nfe_envio_xml, nfe_retorno_xml, nro_protocolo, nfe_envio_status, nfe_retorno_status, envio_fim) " &
                "values (@id, 0, @a, 1, @b, '2', @c, @d, @e, 103, 100, now())", pintNumero, strChave, xmlLote.OuterXml,
                "<nfeProc versao=""4.00"" xmlns=""" & NS & """>" & xmlLote.DocumentElement.ChildNodes(2).OuterXml & xmlRetorno.DocumentElement.ChildNodes(7).OuterXml & "</nfeProc>", pstrProtocolo)
        Return strChave
    End Function

    ''' <summary>
    ''' Writes a pending row of the given tipo with only the send XML filled, and the contingency
    ''' defaulting to 1.
    ''' </summary>
    Private Function Pendente(pintTipo As Integer, pintNumero As Integer, pstrChave As String, pstrXml As String, Optional pintContingencia As Integer = 1) As Integer
        Executa("insert into xml_receita (id_perfil_cliente, tipo, nota_fiscal, nf_serie, chave_nfe, tipo_ambiente, nfe_envio_xml, contingencia) values (@id, @a, @b, 1, @c, '2', @d, @e)", pintTipo, pintNumero, pstrChave, pstrXml, pintContingencia)
        ' Returns the highest id for this profile, which is the row just inserted as long as ids
        ' grow and nothing else inserts for the profile in between.
        Dim cmd = DataBase.CriarCommand("select max(id_xml_receita) from xml_receita where id_perfil_cliente = @id", String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", RalvatraInfo.id_perfil_cliente)
        Return CInt(DataBase.ExecuteScalar(cmd))
    End Function

    ''' <summary>
    ''' Returns every column of one xml_receita row. The table is empty when the id does not exist,
    ''' so Rows(0) then throws.
    ''' </summary>
    Private Function Linha(pintId As Integer) As DataTable
        Dim dtLinha As New DataTable
        Dim cmd = DataBase.CriarCommand("select * from xml_receita where id_xml_receita = @id", String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", pintId)
        dtLinha.Load(DataBase.ExecuteReader(cmd))
        Return dtLinha
    End Function

    Private Sub Executa(pstrSql As String, ParamArray pValores() As Object)
        Dim cmd = DataBase.CriarCommand(pstrSql, String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", RalvatraInfo.id_perfil_cliente)
        For i As Integer = 0 To pValores.Length - 1
            ' Values are named by position: index 0 becomes @a, index 1 @b, and so on.
            cmd.Parameters.AddWithValue("@" & ChrW(AscW("a"c) + i), pValores(i))
        Next
        DataBase.ExecuteNonQuery(cmd)
    End Sub
End Class
