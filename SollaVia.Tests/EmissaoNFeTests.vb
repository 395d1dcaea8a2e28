Imports System.Data
Imports SollaVia.BLL
Imports SollaVia.DAL

' O passe do monitor (ProcessandoNFe, atrás da licença): TXT da saída → XML assinado e validado → stand-in da SEFAZ → procNFe, DANFE e e-mail.
Public Class EmissaoNFeTests
    ''' <summary>
    ''' Each string property is set to its own folder in the constructor.
    ''' </summary>
    Private ReadOnly diretorio As New ConfigDiretorioInfo
    ''' <summary>
    ''' One generator for the whole instance, used for the random number passed to ConectaBanco and
    ''' for each cNF in Notas.
    ''' </summary>
    Private ReadOnly sorteio As New Random

    ''' <summary>
    ''' Runs once for the class, before the first instance.
    ''' </summary>
    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(sorteio.Next(100000, 999999))
        ' Profile created with liberado 0, contador_lote 1 and uf SP; @a is CNPJ.
        Sql("insert into perfil_cliente (id_perfil_cliente, nome, cnpj, liberado, usuario_db, senha_db, email_automatico, contador_lote, uf) " &
                "values (@id, 'EMPRESA TESTE LTDA', @a, 0, 'sollavia', 'sollavia', 1, 1, 'SP')", CNPJ)
        ' Gives recipient 99888777000166 the address from Destino(). The mails are later matched
        ' against that address.
        Sql("insert into cnpj_email (id_perfil_cliente, cnpj, nome, email) values (@id, '99888777000166', 'CLIENTE', @a)", Destino())
        Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.url_base = "127.0.0.1", .porta_base = "3306"})
        ' Same folder scheme as elsewhere: "diretorio_saida" becomes "saida", and so on.
        For Each propriedade In GetType(ConfigDiretorioInfo).GetProperties().Where(Function(p) p.PropertyType Is GetType(String))
            propriedade.SetValue(diretorio, Directory.CreateDirectory(propriedade.Name.Substring(10)).FullName)
        Next
        Call New ConfigDiretorioBLL().Atualizar(diretorio)
        ' ping holds the current time as text.
        Call New ConfigComunicacaoBLL().Atualizar(New ConfigComunicacaoInfo With {.ip_cliente = "127.0.0.1", .ping = Now.ToString()})
        Call New ConfigCertificadoBLL().Atualizar(New ConfigCertificadoInfo With {.SubjectCertificado = certificado.Subject})
        Call New ConfigDanfeBLL().Atualizar(New ConfigDanfeInfo With {.visualizardanfe_antes_enviorfb = False})
        Call New ConfigContaEmailBLL().Atualizar(New ConfigContaEmailInfo With {.email = "nfe@empresa.example", .nomeexibicaoemail = "EMPRESA TESTE", .senha = "senha",
            .smtp = "127.0.0.1", .porta = "2525", .ssl = False, .assinaturaimagem = String.Empty, .assinaturatexto = "EMPRESA TESTE LTDA", .contaemailvalidado = True})
        ' Runs last, after every configuration above has been written.
        Call New RalvatraBLL().BuscaConfigNFe()
    End Sub

    <Fact>
    Public Sub DuasNotasDoTxtSaoAutorizadasComDanfeEEmail()
        Dim intNumeros As Integer() = {NovoNumero(), NovoNumero()}
        ' Written as ISO-8859-1, so accented letters in the template reach the program as single
        ' bytes.
        File.WriteAllText(Path.Combine(diretorio.diretorio_saida, "notas.txt"), Notas("61091000", intNumeros), Text.Encoding.GetEncoding("ISO-8859-1"))

        ExecutaJob("ProcessandoNFe")
        ' The results are checked only after two passes.
        ExecutaJob("ProcessandoNFe")

        Dim dtNotas As DataTable = Sql("select nota_fiscal, chave_nfe, nfe_retorno_status from xml_receita where id_perfil_cliente = @id order by nota_fiscal")
        ' Both numbers must appear exactly once, in ascending order.
        Assert.Equal(intNumeros.OrderBy(Function(n) n), dtNotas.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("nota_fiscal"))))
        ' Only mails that mention this profile's address count, and there must be exactly two.
        Dim strEmails As String() = Directory.GetFiles("/tmp/sollavia-smtp").Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains(Destino())).ToArray()
        Assert.Equal(2, strEmails.Length)
        For Each linha As DataRow In dtNotas.Rows
            Assert.Equal(100, linha("nfe_retorno_status"))
            Dim strProc As String = Path.Combine(diretorio.diretorio_entrada, "NFe" & CStr(linha("chave_nfe")) & "_v4.00-procNFe.xml")
            ' The accented "SÃO PAULO" from the ISO-8859-1 TXT must come out intact in the
            ' procNFe.
            Assert.Contains("<xMun>SÃO PAULO</xMun>", File.ReadAllText(strProc))
            Assert.Contains("PRODUTO DE TESTE", Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(Path.ChangeExtension(strProc, ".pdf"))))
            ' Each note's PDF name must appear in some mail sent to the recipient.
            Assert.Contains(strEmails, Function(m) m.Contains(Path.GetFileName(Path.ChangeExtension(strProc, ".pdf"))))
        Next
        ' Every row of the monitor file must show status "3".
        Assert.All(Monitor(), Sub(r) Assert.Equal("3", CStr(r("status"))))
        ' Two entries with message 1015, one per note.
        Assert.Equal(2, Sql("select * from log_svc_cliente where id_perfil_cliente = @id and id_log_mensagens = 1015").Rows.Count)
    End Sub

    <Fact>
    Public Sub EnvioQueFalhouFicaPendenteEEReenviadoNoPasseSeguinte()
        Dim intNumero As Integer = NovoNumero()
        File.WriteAllText(Path.Combine(diretorio.diretorio_saida, "notas.txt"), Notas("61091000", {intNumero}), Text.Encoding.GetEncoding("ISO-8859-1"))
        ' Settings key holding the authorization URL.
        Const URL As String = "SollaVia_WS_NFeAutorizacao4_nfe_homologacao_sp_NFeAutorizacao4"
        ' The settings object is read by reflection from the WS assembly, so changing it here
        ' changes the URL used by the job in this process.
        Dim configuracoes As Configuration.ApplicationSettingsBase = GetType(SollaVia.WS.RecepcaoWS).Assembly.GetType("SollaVia.WS.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim strUrl As String = CStr(configuracoes(URL))
        ' Port 9 on loopback; the test expects the send to throw.
        configuracoes(URL) = "http://127.0.0.1:9/ws/nfeautorizacao4.asmx"
        Try
            Assert.ThrowsAny(Of Exception)(Sub() ExecutaJob("ProcessandoNFe"))
        Finally
            configuracoes(URL) = strUrl
        End Try
        ' A send status of 1 and no receipt yields "1|", because coalesce turns a null
        ' recibo_envio into an empty string.
        Assert.Equal("1|", Sql("select concat(nfe_envio_status, '|', coalesce(recibo_envio, '')) from xml_receita where id_perfil_cliente = @id").Rows(0)(0))

        ExecutaJob("ProcessandoNFe")

        ' The same row is sent on the next pass and ends with send 103 and return 100.
        Assert.Equal("103|100", Sql("select concat(nfe_envio_status, '|', nfe_retorno_status) from xml_receita where id_perfil_cliente = @id").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TxtComErroDeSchemaFicaNoMonitorComoErroDeValidacaoESemEnvio()
        Dim intNumero As Integer = NovoNumero()
        ' "6109" has four digits where the other tests use eight, which trips the NCM pattern.
        File.WriteAllText(Path.Combine(diretorio.diretorio_saida, "invalida.txt"), Notas("6109", {intNumero}), Text.Encoding.GetEncoding("ISO-8859-1"))

        ' The background worker handler runs with Nothing for both arguments.
        ExecutaJob("Gerenciadorbw_DoWork", Nothing, Nothing)

        ' The monitor row for this note must show status "4".
        Assert.Contains(Monitor(), Function(r) CStr(r("nota")) = CStr(intNumero) AndAlso CStr(r("status")) = "4")
        ' Exactly one file must exist in the note's validation folder, naming the field, the value
        ' and the failed Pattern restriction.
        Assert.Matches("Campo: \[NCM\] Conteudo: \['6109'\].*A restrição Pattern falhou", File.ReadAllText(Directory.GetFiles(Path.Combine(diretorio.diretorio_validacao, "Serie_1-Nota_" & intNumero)).Single()))
        Assert.Contains(Directory.GetFiles("log_erro").Select(Function(f) File.ReadAllText(f)), Function(t) t.Contains("Nota Fiscal [" & intNumero & "] - Série [1] com erro de validação"))
        ' No xml_receita row may be created for a note that failed validation.
        Assert.Equal(0, Sql("select * from xml_receita where id_perfil_cliente = @id").Rows.Count)
    End Sub

    <Fact>
    Public Sub NotaDeImportacaoLevaCadaDIAoSeuItem()
        Dim intNumero As Integer = NovoNumero()
        ' Item 2 has two I18 import declarations, each followed by its own I25 line, then its tax
        ' lines.
        Dim strItemImportado As String = String.Join(vbCrLf, {"H|2||", "I|002|SEM GTIN|PRODUTO IMPORTADO|61091000|||5102|UN|1.0000|50.00|50.00|SEM GTIN|UN|1.0000|50.00|||||1|",
            "I18|DI0001|2026-12-01|SANTOS|SP|2026-12-02|1||1|||EXP1|", "I25|1|1|FAB1|||", "I18|DI0002|2026-12-01|SANTOS|SP|2026-12-02|1||1|||EXP2|", "I25|1|1|FAB2|||",
            "M|", "N|", "N02|0|00|3|50.00|18.00|9.00|0|0|", "O||||999|", "O08|53|", "Q|", "Q02|01|50.00|1.65|0.83|", "S|", "S02|01|50.00|7.60|3.80|"})
        ' The second item is spliced in right after the first item's S02 line (value 100.00).
        ' Notas gets one number here, so the text occurs once.
        File.WriteAllText(Path.Combine(diretorio.diretorio_saida, "notas.txt"), Notas("61091000", {intNumero}).Replace("S02|01|100.00|7.60|7.60|", "S02|01|100.00|7.60|7.60|" & vbCrLf & strItemImportado), Text.Encoding.GetEncoding("ISO-8859-1"))

        ExecutaJob("ProcessandoNFe")

        Dim xmlNFe As New Xml.XmlDocument
        ' Exactly one signed "-nfe.xml" may exist anywhere below diretorio_xmlassinado.
        xmlNFe.Load(Directory.GetFiles(diretorio.diretorio_xmlassinado, "*-nfe.xml", SearchOption.AllDirectories).Single())
        Dim ns As New Xml.XmlNamespaceManager(xmlNFe.NameTable)
        ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        ' For each det, lists nItem and the nDI values of the DI elements after indTot. Item 1
        ' must have none, and item 2 must have DI0001 and DI0002 in that order.
        Assert.Equal({"1:", "2:DI0001,DI0002"}, xmlNFe.SelectNodes("//n:det", ns).Cast(Of Xml.XmlElement).Select(Function(d) d.GetAttribute("nItem") & ":" & String.Join(",", d.SelectNodes("n:prod/n:indTot/following-sibling::n:DI/n:nDI", ns).Cast(Of Xml.XmlNode).Select(Function(n) n.InnerText))))
        ' Send status 103 shows the note was sent after the import declarations were added.
        Assert.Equal("103", CStr(Sql("select nfe_envio_status from xml_receita where id_perfil_cliente = @id").Rows(0)(0)))
    End Sub

    ' Um arquivo da saída como o ERP grava: cabeçalho NOTA FISCAL e uma nota (linhas A…Z) por número.
    Private Function Notas(pstrNcm As String, pintNumeros As Integer()) As String
        Dim strLinhas As String() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", "nfe-emissao.txt"))
        ' For each number, {nNF} and {NCM} are filled, {cNF} gets a random number from 10000000 to
        ' 99999998, and {dhEmi} gets agora with a -03:00 offset. Two numbers give the header plus
        ' two filled copies, ending with a line break.
        Return strLinhas(0) & vbCrLf & String.Join(vbCrLf, pintNumeros.Select(Function(n) String.Join(vbCrLf, strLinhas.Skip(1)).Replace("{nNF}", n).Replace("{NCM}", pstrNcm) _
            .Replace("{cNF}", sorteio.Next(10000000, 99999999)).Replace("{dhEmi}", agora.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00"))) & vbCrLf
    End Function

    Private Function Monitor() As IEnumerable(Of DataRow)
        Dim dsMonitor As New DataSet
        ' Reads monitoramento_nfe.xml from the working folder, so the job must already have
        ' written it.
        dsMonitor.ReadXml("monitoramento_nfe.xml")
        Return dsMonitor.Tables("monitoramento").Rows.Cast(Of DataRow)
    End Function

    Private Function Destino() As String
        ' Same address as the cnpj_email row inserted in the constructor.
        Return "cliente" & RalvatraInfo.id_perfil_cliente & "@teste.example"
    End Function

    ' SQL do teste com parâmetros: @id é o perfil, @a, @b… os valores.
    Private Function Sql(pstrSql As String, ParamArray pValores() As Object) As DataTable
        ' @id is always the current profile; the values bind as @a, @b and so on by position.
        Dim cmd = DataBase.CriarCommand(pstrSql, String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", RalvatraInfo.id_perfil_cliente)
        For i As Integer = 0 To pValores.Length - 1
            cmd.Parameters.AddWithValue("@" & ChrW(AscW("a"c) + i), pValores(i))
        Next
        ' The function name serves as the result variable. Insert statements get back an empty
        ' table, which their callers ignore.
        Sql = New DataTable
        Sql.Load(DataBase.ExecuteReader(cmd))
    End Function
End Class
