Imports System.Reflection
Imports System.Xml
Imports SollaVia.BLL
Imports SollaVia.DAL

' Jobs de ProcessandoNFe: importação dos XML de diretorio_saida e listas emailsdestinatarios*.txt, atrás da licença.
Public Class ImportacaoTests
    ''' <summary>
    ''' The sample documents sit in the Dados folder next to the test binaries.
    ''' </summary>
    Private ReadOnly strDados As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados")
    ''' <summary>
    ''' Prepara sets only seven of its folder properties.
    ''' </summary>
    Private ReadOnly diretorio As New ConfigDiretorioInfo

    ' Perfil em memória e no banco (liberado = 0) e pastas gravadas pelo ConfigDiretorioBLL.
    Private Sub Prepara(pintEmailAutomatico As Integer)
        ' Every test calls this first, since the class has no constructor.
        NovaPastaDeTrabalho()
        Directory.CreateDirectory("Resources")
        ' Copies every file from the Resources folder beside the binaries into a Resources folder
        ' in the working folder.
        For Each strIcone In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources"))
            File.Copy(strIcone, Path.Combine("Resources", Path.GetFileName(strIcone)))
        Next
        ConectaBanco(New Random().Next(100000, 999999))
        ' Sets in memory the CNPJ that the database row below also receives.
        RalvatraInfo.cnpj_perfil_cliente = CNPJ
        Dim cmd = DataBase.CriarCommand("insert into perfil_cliente (id_perfil_cliente, nome, cnpj, liberado, usuario_db, senha_db, email_automatico) values (@id, 'EMPRESA TESTE LTDA', @cnpj, 0, 'sollavia', 'sollavia', @email)", String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", RalvatraInfo.id_perfil_cliente)
        cmd.Parameters.AddWithValue("@cnpj", CNPJ)
        ' email_automatico comes from the caller, which is 0 or 1 in these tests.
        cmd.Parameters.AddWithValue("@email", pintEmailAutomatico)
        DataBase.ExecuteNonQuery(cmd)
        For Each strPasta In {"saida", "entrada", "xmlsemassinado", "xmlassinado", "validacao", "envio", "comunicacao"}
            ' Each property "diretorio_<name>" is set by name to an absolute "nfe/<name>" folder.
            CallByName(diretorio, "diretorio_" & strPasta, CallType.Let, Directory.CreateDirectory(Path.Combine("nfe", strPasta)).FullName)
        Next
        Call New ConfigDiretorioBLL().Atualizar(diretorio)
    End Sub

    ' No Mono o NotifyIcon não entra no components do formulário: é descartado aqui, antes do fim do X.
    Private Sub ProcessandoNFe()
        Using monitor As New SollaVia.MonitorNfe
            Try
                ' A non-public instance method is called by reflection; any error it raises
                ' arrives wrapped in a TargetInvocationException.
                GetType(SollaVia.MonitorNfe).GetMethod("ProcessandoNFe", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(monitor, Nothing)
            Finally
                ' Being in Finally, the icon is disposed even when the invoked method throws.
                CType(GetType(SollaVia.MonitorNfe).GetProperty("msgNotifyIcon", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(monitor), IDisposable).Dispose()
            End Try
        End Using
    End Sub

    ' Copia o documento para diretorio_saida; assinado como o emissor o entrega quando pstrCnpj é informado.
    Private Sub Deposita(pstrArquivo As String, Optional pstrCnpj As String = Nothing)
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(Path.Combine(strDados, pstrArquivo))
        If pstrCnpj IsNot Nothing Then
            ' Every occurrence of the company CNPJ in the text is swapped. Passing CNPJ itself
            ' leaves the text unchanged but still re-signs it.
            xmlDoc.LoadXml(xmlDoc.OuterXml.Replace(CNPJ, pstrCnpj))
            ' Signs the first element carrying an Id attribute in document order, placing the
            ' signature under its parent.
            Dim elmAssinado As XmlElement = xmlDoc.SelectSingleNode("//*[@Id]")
            Assina(elmAssinado.ParentNode, elmAssinado.GetAttribute("Id"))
        End If
        ' Saved under the same file name in diretorio_saida, signed or as loaded.
        xmlDoc.Save(Path.Combine(diretorio.diretorio_saida, pstrArquivo))
    End Sub

    Private Function Linhas(pstrTabela As String, pstrColunas As String) As String
        ' Rows are joined as "col1|col2" pieces, sorted by the first column and separated by
        ' spaces, so two rows give "a|b c|d". coalesce turns no rows into "". concat_ws skips NULL
        ' columns, and table and column names go into the SQL as given.
        Dim cmd = DataBase.CriarCommand("select coalesce(group_concat(concat_ws('|', " & pstrColunas & ") order by 1 separator ' '), '') from " & pstrTabela & " where id_perfil_cliente = @id", String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", RalvatraInfo.id_perfil_cliente)
        Return DataBase.ExecuteScalar(cmd)
    End Function

    <Fact>
    Public Sub DocumentosDaEmpresaSaoImportadosECopiadosParaOArmazenamento()
        Prepara(0)
        ' These four are re-signed with the company's own CNPJ.
        For Each strArquivo In {"nfe-saida.xml", "nfe-entrada.xml", "cfe.xml", "cte.xml"}
            Deposita(strArquivo, CNPJ)
        Next
        ' Deposited as stored, without re-signing.
        Deposita("procEventoNfe-cce.xml")
        Deposita("nfse-ginfes.xml")

        ProcessandoNFe()

        ' Every processed file must leave diretorio_saida.
        Assert.Empty(Directory.GetFiles(diretorio.diretorio_saida))
        ' Two xml_receita rows for the same key: tipo 0 with status 100 and tipo 3 with 135,
        ' ordered by tipo.
        Assert.Equal("0|35241211222333000181550010000003211000003217|321|44555666000199|100 3|35241211222333000181550010000003211000003217|321|11222333000181|135",
                     Linhas("xml_receita", "tipo, chave_nfe, nota_fiscal, cnpj, nfe_retorno_status"))
        Assert.Equal("35241244555666000199550010000045671000045670|44555666000199|89.90|135240000004567", Linhas("manifestacaodestinatario", "chavenfe, cnpjcpfemitente, valornf, protocolo"))
        Assert.Equal("35241211222333000181599000012340000771234568|77|12345678909|2024-12-11", Linhas("cfe", "chave_cfe, cupomfiscal, cnpj_cliente, data_emissao"))
        Assert.Equal("35241222333444000155570010000000551000000554|E|55|22333444000155", Linhas("cte", "chave_cte, tipo_nota, nota_fiscal, cnpj_cliente"))
        ' Two NFS-e rows ordered by number: 501 with tipo P and 88 with tipo T.
        Assert.Equal("501|P|AB12CD34 88|T|EF56GH78", Linhas("nfse", "numero, tipo, codigoverificacao"))
        Dim strArmazenamento As String = Path.Combine(diretorio.diretorio_entrada, "Armazenamento")
        ' Paths are relative to Armazenamento, with Substring dropping the root plus its
        ' separator. They are sorted ordinally and use "/" between the subfolder and the file.
        Assert.Equal({"CCe/CCe35241211222333000181550010000003211000003217.xml", "CFe/CFe35241211222333000181599000012340000771234568.xml",
                      "CTe/CTe35241222333444000155570010000000551000000554.xml", "NFSe/NFSe_501_AB12CD34.xml", "NFSe/NFSe_88_EF56GH78.xml",
                      "NFe/NFe35241211222333000181550010000003211000003217.xml", "NFe/NFe35241244555666000199550010000045671000045670.xml"},
                     Directory.GetFiles(strArmazenamento, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(strArmazenamento.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub DocumentoDeOutroCNPJOuSemAssinaturaESoRemovido()
        Prepara(0)
        ' Re-signed under a CNPJ other than the company's.
        Deposita("nfe-saida.xml", "33444555000166")
        ' Deposited as stored, without re-signing.
        Deposita("nfe-entrada.xml")

        ProcessandoNFe()

        Assert.Empty(Directory.GetFiles(diretorio.diretorio_saida))
        ' Nothing may be stored, so the Armazenamento folder must not even be created.
        Assert.False(Directory.Exists(Path.Combine(diretorio.diretorio_entrada, "Armazenamento")))
        ' Both tables must be empty for this profile.
        Assert.Equal("", Linhas("xml_receita", "chave_nfe") & Linhas("manifestacaodestinatario", "chavenfe"))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub ListaDeEmailsSoEntraNoCnpjEmailComEmailAutomatico(pintEmailAutomatico As Integer)
        Prepara(pintEmailAutomatico)
        ' The list is placed in diretorio_saida under a numbered emailsdestinatarios name.
        File.Copy(Path.Combine(strDados, "emailsdestinatarios.txt"), Path.Combine(diretorio.diretorio_saida, "emailsdestinatarios_0001.txt"))

        ProcessandoNFe()

        Assert.Empty(Directory.GetFiles(diretorio.diretorio_saida))
        ' The envio folder here is the one in the working folder, not diretorio_envio under "nfe".
        Assert.Empty(Directory.GetFiles("envio"))
        ' With 1, both contacts are stored, sorted by CNPJ: the transportadora flagged 1 and the
        ' client flagged 0. With 0, nothing is stored.
        Assert.Equal(If(pintEmailAutomatico = 1, "22333444000155|1|TRANSPORTADORA EXEMPLO LTDA|fretes@transportadora.example 44555666000199|0|CLIENTE EXEMPLO SA|compras@cliente.example", ""),
                     Linhas("cnpj_email", "cnpj, transportadora, nome, email"))
    End Sub

    <Fact>
    Public Sub ListaDeEmailsQueNaoSeGravaFicaParaOPasseSeguinte()
        Prepara(1)
        ' The list is placed directly in the working folder's envio, where IncluirEmail reads it.
        File.Copy(Path.Combine(strDados, "emailsdestinatarios.txt"), Path.Combine(Directory.CreateDirectory("envio").FullName, "emailsdestinatarios_0001.txt"))
        ' Port 9 makes the first call throw.
        RalvatraInfo.porta_base = "9"
        Assert.ThrowsAny(Of Exception)(Sub() Call New EmailBLL().IncluirEmail())
        ' The port is restored before the second call.
        RalvatraInfo.porta_base = "3306"

        ' This call finds the same file that the failed call left in envio and stores it.
        Call New EmailBLL().IncluirEmail()

        Assert.Empty(Directory.GetFiles("envio"))
        Assert.Contains("compras@cliente.example", Linhas("cnpj_email", "email"))
    End Sub
End Class
