Imports SollaVia.BLL
Imports SollaVia.DAL

' Manifestação do destinatário e CT-e: o ReprocessandoNFe do monitor (atrás da licença) contra o stand-in da SEFAZ.
Public Class ManifestacaoDestinatarioTests
    ''' <summary>
    ''' One Random is shared by every instance. Each test instance draws its own profile id and CNPJ
    ''' from it, so the rows a test writes and reads are kept apart by `id_perfil_cliente`.
    ''' </summary>
    Private Shared ReadOnly acaso As New Random
    Private ReadOnly idPerfil As Integer = acaso.Next(100000, 999999)
    ''' <summary>
    ''' Eight random digits followed by "000199" give a 14-character number. For example, 12345678
    ''' becomes "12345678000199".
    ''' </summary>
    Private ReadOnly cnpjPerfil As String = acaso.Next(10000000, 99999999) & "000199"
    Private ReadOnly pastas As ConfigDiretorioInfo

    ''' <summary>
    ''' Runs once, before the first instance is built. `ComprovanteQueNaoChegaAoServicoFicaSuspenso`
    ''' reads and temporarily overwrites an entry of the `UrlsDosServicos` table this call fills.
    ''' </summary>
    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    ''' <summary>
    ''' xunit builds one instance per test, so each test gets a fresh working folder, profile row
    ''' and configuration. The order matters: the database connection must exist before the profile
    ''' insert, and `BuscaConfigNFe` runs only after the three configurations are written.
    ''' </summary>
    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(idPerfil)
        ' `@id` and `@p2` are bound by `Sql` to this instance's profile id and CNPJ.
        Sql("insert into perfil_cliente (id_perfil_cliente, nome, cnpj, liberado, usuario_db, senha_db) values (@id, 'PERFIL TESTE', @p2, 0, 'sollavia', 'sollavia')")
        RalvatraInfo.cnpj_perfil_cliente = cnpjPerfil
        ' These `RalvatraInfo` fields are shared state that the job reads. They are reset here for
        ' every test because one test switches the automatic manifestation off.
        RalvatraInfo.manifestacaoautomatica = True
        ' Relative names resolve against the current directory. The array order is what maps index
        ' 0 to the output folder through index 6 to the communication folder in the next
        ' statement.
        Dim strPastas As String() = {"saida", "entrada", "semassinado", "assinado", "validacao", "envio", "comunicacao"}.Select(Function(p) Directory.CreateDirectory(p).FullName).ToArray()
        Call New ConfigDiretorioBLL().Atualizar(New ConfigDiretorioInfo With {.diretorio_saida = strPastas(0), .diretorio_entrada = strPastas(1), .diretorio_xmlsemassinado = strPastas(2),
            .diretorio_xmlassinado = strPastas(3), .diretorio_validacao = strPastas(4), .diretorio_envio = strPastas(5), .diretorio_comunicacao = strPastas(6)})
        Call New ConfigNotificacaoBLL().Atualizar(New ConfigNotificacaoInfo With {.desabilitar_informacao = True, .desabilitar_aviso = True, .desabilitar_erro = True})
        Call New ConfigCertificadoBLL().Atualizar(New ConfigCertificadoInfo With {.SubjectCertificado = certificado.Subject})
        Call New RalvatraBLL().BuscaConfigNFe()
        ' Tests use the folders as read back from the saved configuration, not the local array.
        pastas = New ConfigDiretorioBLL().BuscaConfigDiretorio(New ConfigDiretorioInfo)
    End Sub

    <Fact>
    Public Sub ConsultaCienciaEDownloadDaNFeDestinada()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        ' The NF-e must be authorized (cStat 100 in `infProt`) before the job runs, so the
        ' recipient query has a document addressed to this profile's CNPJ.
        Assert.Equal("100", Campo(Envia(pastas, strChave, Lote(strChave, intNumero, cnpjPerfil)), "infProt", "cStat"))
        ' A pending distribution query starting at NSU 0, in environment 2, for the profile CNPJ.
        Sql("insert into nfeconsultadest (id_perfil_cliente, tipoambiente, nsu, cnpjdestinatario) values (@id, '2', '0', @p2)")

        ' A single job run is expected to do the query, the automatic acknowledgement event and
        ' the download, all checked below.
        ExecutaJob("ReprocessandoNFe", pastas)

        ' `statussolicitacao` and `statusretorno` are joined with '|' so one scalar carries both
        ' values.
        Assert.Equal("1|138", Sql("select concat(statussolicitacao, '|', statusretorno) from nfeconsultadest where id_perfil_cliente = @id"))
        Assert.Equal("1|135", Sql("select concat(statussolicitacao, '|', statusretorno) from nferecepcaoevento where id_perfil_cliente = @id and chavenfe = @p1", strChave))
        Assert.Contains("<nfeProc", Sql("select xmldownload from manifestacaodestinatario where id_perfil_cliente = @id and pedidodownload = 2 and chavenfe = @p1", strChave))
    End Sub

    <Fact>
    Public Sub NFeDeEmitenteCPFConsultadaDuasVezesSemManifestacaoAutomatica()
        ' This only lasts for this test; the constructor of the next instance sets it back to
        ' True.
        RalvatraInfo.manifestacaoautomatica = False
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero, "11222333444")
        Assert.Equal("100", Campo(Envia(pastas, strChave, Lote(strChave, intNumero, cnpjPerfil, "11222333444")), "infProt", "cStat"))
        ' Each pass inserts a new pending query and processes it. The assertion expects the event
        ' row to end with status 3 and no return status, because coalesce turns a null return into
        ' an empty string.
        For i As Integer = 1 To 2
            Sql("insert into nfeconsultadest (id_perfil_cliente, tipoambiente, nsu, cnpjdestinatario) values (@id, '2', '0', @p2)")
            ExecutaJob("ReprocessandoNFe", pastas)
        Next
        Assert.Equal("11222333444|3|", Sql("select concat(cnpjcpfemitente, '|', statussolicitacao, '|', coalesce(statusretorno, '')) from nferecepcaoevento where id_perfil_cliente = @id and chavenfe = @p1", strChave))
    End Sub

    <Fact>
    Public Sub DesacordoDoCTeEDepoisOComprovante()
        Dim strChave As String = Chave(NovoNumero())
        ' The disagreement event is inserted directly as a pending row; no CT-e is sent first.
        Sql("insert into ctedesacordo (id_perfil_cliente, tipoambiente, chaveeletronica, tipoevento, descricao, indicativo, observacao) values (@id, 2, @p1, '610110', " &
            "'Prestacao do Servico em Desacordo', '1', 'Servico nao contratado pelo tomador')", strChave)
        ExecutaJob("ReprocessandoNFe", pastas)
        Assert.Equal("1|135", Sql("select concat(statussolicitacao, '|', statusretorno) from ctedesacordo where id_perfil_cliente = @id"))

        ' An NSU of fifteen zeros asks the distribution service from the start.
        Sql("insert into ctecomprovanteentrega (id_perfil_cliente, tipoambiente, nsu) values (@id, 2, '000000000000000')")
        ExecutaJob("ReprocessandoNFe", pastas)
        Assert.Equal("1|138", Sql("select concat(statussolicitacao, '|', statusretorno) from ctecomprovanteentrega where id_perfil_cliente = @id"))
        Assert.Contains("<docZip", Sql("select xmlretorno from ctecomprovanteentrega where id_perfil_cliente = @id"))
        ' `Single` requires exactly one "-comprovante0.xml" file anywhere under the communication
        ' folder, and that file must contain the CT-e key.
        Assert.Contains(strChave, File.ReadAllText(Directory.GetFiles(pastas.diretorio_comunicacao, "*-comprovante0.xml", SearchOption.AllDirectories).Single()))
    End Sub

    <Fact>
    Public Sub EventoRejeitadoFicaSuspensoComARejeicao()
        Dim strChave As String = Chave(NovoNumero())
        ' Only the last digit of the key is changed, to (d + 1) Mod 10. For example, a final 9
        ' becomes 10 Mod 10 = 0, so the event names a key that differs from the built one.
        Sql("insert into nferecepcaoevento (id_perfil_cliente, chavenfe, tipoambiente, tipoevento, cnpjdestinatario) values (@id, @p1, '2', '210200', @p2)",
            strChave.Substring(0, 43) & (Val(strChave.Substring(43)) + 1) Mod 10)
        ExecutaJob("ReprocessandoNFe", pastas)
        Assert.Equal("2|236", Sql("select concat(statussolicitacao, '|', statusretorno) from nferecepcaoevento where id_perfil_cliente = @id"))
        ' The return file is deleted so the assertion below shows that a second run writes no new
        ' return for the suspended event.
        File.Delete(Directory.GetFiles(pastas.diretorio_comunicacao, "RecepcaoEvento_*-ret.xml", SearchOption.AllDirectories).Single())
        ExecutaJob("ReprocessandoNFe", pastas)
        Assert.Empty(Directory.GetFiles(pastas.diretorio_comunicacao, "RecepcaoEvento_*-ret.xml", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub ComprovanteQueNaoChegaAoServicoFicaSuspenso()
        Const SERVICO As String = "SollaVia_WS_CTeDistribuicaoDFe_cte_homologacao_an_CTeDistribuicaoDFe"
        Dim strUrl As String = UrlsDosServicos()(SERVICO)
        Sql("insert into ctecomprovanteentrega (id_perfil_cliente, tipoambiente, nsu) values (@id, 2, '000000000000000')")
        ' Port 9 on the loopback address is used so the service call fails to connect and the job
        ' throws.
        UrlsDosServicos()(SERVICO) = "http://127.0.0.1:9/CTeDistribuicaoDFe.asmx"
        Try
            Assert.ThrowsAny(Of Exception)(Sub() ExecutaJob("ReprocessandoNFe", pastas))
        Finally
            ' The table is shared and filled once by the shared constructor, so the original URL
            ' is restored even when the assertion fails.
            UrlsDosServicos()(SERVICO) = strUrl
        End Try
        Assert.Equal("4", Sql("select statussolicitacao from ctecomprovanteentrega where id_perfil_cliente = @id"))
    End Sub

    Private Function Sql(pstrComando As String, Optional pstrValor As String = "") As String
        Dim cmd = DataBase.CriarCommand(pstrComando, "sollavia", "sollavia")
        cmd.Parameters.AddWithValue("@id", idPerfil)
        cmd.Parameters.AddWithValue("@p1", pstrValor)
        cmd.Parameters.AddWithValue("@p2", cnpjPerfil)
        Return Convert.ToString(DataBase.ExecuteScalar(cmd))
    End Function
End Class
