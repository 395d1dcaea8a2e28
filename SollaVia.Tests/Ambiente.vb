Imports System.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports SollaVia.Modelos
Imports SollaVia.WS

' Prepara cada teste: pasta de trabalho própria e conexão com o MariaDB local de build/servicos.sh.
Module Ambiente
    ''' <summary>
    ''' Each call creates a new folder under the temp directory, named with a fresh GUID, and makes
    ''' it current, so relative paths used afterwards land only in this test's folder.
    ''' </summary>
    Public Sub NovaPastaDeTrabalho()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sollavia-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    ' No AppDomain do xunit o Mono não lê as Settings do .config (sem assembly de entrada); copia as URLs dele.
    Public Sub CarregaUrlsDosServicos()
        ' Fetches the same Default settings object that the WS classes read, so the values written
        ' below are the ones they will use.
        Dim configuracoes As Configuration.ApplicationSettingsBase = UrlsDosServicos()
        ' The running executable's config must contain this section; otherwise secao is Nothing
        ' and the loop below fails.
        Dim secao As Configuration.ClientSettingsSection = Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).GetSection("applicationSettings/SollaVia.WS.My.MySettings")
        For Each elemento As Configuration.SettingElement In secao.Settings
            ' Each value is stored as serialized XML in the section, so its inner text is assigned
            ' by name; the indexer requires a property with that name on the settings class.
            configuracoes(elemento.Name) = elemento.Value.ValueXml.InnerText
        Next
    End Sub

    Public Function UrlsDosServicos() As Configuration.ApplicationSettingsBase
        ' Looked up by name through reflection instead of being referenced directly. Default is a
        ' shared property, hence Nothing as the target.
        Return GetType(SollaVia.WS.RecepcaoWS).Assembly.GetType("SollaVia.WS.My.MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

    ' Chama um job privado de MonitorNfe como o worker do programa chama; os ícones vêm de Resources da pasta de trabalho.
    Public Sub ExecutaJob(pstrJob As String, ParamArray pArgumentos() As Object)
        ' Must run after NovaPastaDeTrabalho so the copies land in the test's own folder; existing
        ' files are overwritten.
        Directory.CreateDirectory("Resources")
        For Each strIcone In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources"))
            File.Copy(strIcone, Path.Combine("Resources", Path.GetFileName(strIcone)), True)
        Next
        ' Each call makes a new MonitorNfe and disposes it whether the job returns or throws.
        Using monitor As New SollaVia.MonitorNfe
            Try
                ' Finds an instance method that is not public by its exact name. An unknown name
                ' makes GetMethod return Nothing and the call fail, and pArgumentos must match the
                ' method's parameters in count and type.
                GetType(SollaVia.MonitorNfe).GetMethod(pstrJob, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(monitor, pArgumentos)
            Catch ex As Reflection.TargetInvocationException
                ' Rethrows the job's own exception with its original stack trace, so tests see the
                ' real error instead of the reflection wrapper.
                Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes into RalvatraInfo's shared properties, so the connection and profile id stay in force
    ''' for every later test in the process until changed.
    ''' </summary>
    Public Sub ConectaBanco(pintIdPerfil As Integer)
        RalvatraInfo.url_base = "127.0.0.1"
        RalvatraInfo.porta_base = "3306"
        RalvatraInfo.usuario_db = "sollavia"
        RalvatraInfo.senha_db = "sollavia"
        RalvatraInfo.id_perfil_cliente = pintIdPerfil
    End Sub
End Module

' Executa uma ação da tela fechando cada MessageBox que ela abrir; devolve os textos mostrados.
Module Mensagens
    Public Function FechandoMensagens(pAcao As Action) As List(Of String)
        Dim textos As New List(Of String)
        ' This WinForms timer fires Tick on the UI thread only while messages are pumped. A modal
        ' MessageBox runs its own message loop, so the handler still runs and closes the box while
        ' pAcao is blocked inside it.
        Dim relogio As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
                                     ' Dialogs are matched by the type name MessageBoxForm and
                                     ' copied with ToList first, because Close changes OpenForms
                                     ' during the loop.
                                     For Each caixa In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                         ' The text is read from the private field msgbox_text, so
                                         ' textos lists messages in the order they were closed.
                                         textos.Add(CStr(caixa.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(caixa)))
                                         caixa.Close()
                                     Next
                                 End Sub
        relogio.Start()
        Try
            pAcao()
        Finally
            ' Stopped in Finally so the timer does not keep running into the next test when the
            ' action throws.
            relogio.Stop()
        End Try
        Return textos
    End Function
End Module

' Monta, assina e autoriza NF-e no stand-in da SEFAZ pelas classes WS do programa (emitente = CNPJ do certificado de teste, SP, homologação).
Module Sefaz
    ''' <summary>
    ''' NS is the namespace of every document these helpers build, and CNPJ is the default emitter,
    ''' which must match the certificate subject searched for below.
    ''' </summary>
    Public Const NS As String = "http://www.portalfiscal.inf.br/nfe", CNPJ As String = "11222333000181"
    ''' <summary>
    ''' One generator is shared by the random part of each key and by invoice numbers.
    ''' </summary>
    Private ReadOnly sorteio As New Random
    ''' <summary>
    ''' Captured once when the module starts, so every key's yyMM and every dhEmi in a run come from
    ''' the same instant.
    ''' </summary>
    Public ReadOnly agora As DateTime = DateTime.Now
    ''' <summary>
    ''' Loaded on first use of the module; if no matching certificate is installed, module
    ''' initialization fails and every member throws.
    ''' </summary>
    Public ReadOnly certificado As X509Certificate2 = CertificadoDeTeste()

    Private Function CertificadoDeTeste() As X509Certificate2
        Dim loja As New X509Store("My", StoreLocation.CurrentUser)
        loja.Open(OpenFlags.ReadOnly)
        ' Takes the first certificate in the current user's personal store whose subject contains
        ' the company name with the CNPJ and that has a private key, which signing needs.
        CertificadoDeTeste = loja.Certificates.Cast(Of X509Certificate2).First(Function(c) c.Subject.Contains("EMPRESA TESTE LTDA:" & CNPJ) AndAlso c.HasPrivateKey)
        loja.Close()
    End Function

    ' Envia o lote (RecepcaoWS, espera 103) e consulta o recibo (RetRecepcaoWS); devolve o retorno gravado.
    Public Function Envia(pdiretorio As ConfigDiretorioInfo, pstrChave As String, pxmlLote As XmlDocument) As DataSet
        ' The subfolder "001" and the id "NFe" plus the key passed here are the same strings used
        ' to locate the reply files read next.
        Assert.True(New RecepcaoWS().Recepcao(certificado, pdiretorio, pxmlLote, "001", "NFe" & pstrChave, "1", "2", 35, "4.00", "55"))
        Dim dsEnvio As DataSet = Ler(pdiretorio, "001", "NFe" & pstrChave & "-env-lot-ret.xml")
        ' The send must return 103 before any query is made; the nRec from that same reply becomes
        ' the only variable part of the query below.
        Assert.Equal("103", Campo(dsEnvio, "retEnviNFe", "cStat"))
        Dim xmlConsulta As XmlDocument = Documento("<consReciNFe xmlns=""" & NS & """ versao=""4.00""><tpAmb>2</tpAmb><nRec>" & Campo(dsEnvio, "infRec", "nRec") & "</nRec></consReciNFe>")
        Assert.True(New RetRecepcaoWS().RetRecepcao(certificado, pdiretorio, "001", "NFe" & pstrChave, "1", "2", 35, "4.00", xmlConsulta, "55"))
        ' Returns the processing reply as a DataSet, which callers inspect with Campo.
        Return Ler(pdiretorio, "001", "NFe" & pstrChave & "-pro-rec-ret.xml")
    End Function

    Public Function Lote(pstrChave As String, pintNumero As Integer, pstrDestinatario As String, Optional pstrEmitente As String = CNPJ) As XmlDocument
        ' cNF is key characters 35–42 and cDV is character 43, matching the layout Chave builds:
        ' 2+4+14+5+9+1 = 35 characters come before the eight random digits. A 14-character emitter
        ' goes in CNPJ; any other length goes in CPF.
        Dim xmlLote As XmlDocument = Documento("<enviNFe xmlns=""" & NS & """ versao=""4.00""><idLote>000000000000001</idLote><indSinc>0</indSinc><NFe xmlns=""" & NS & """>" &
            "<infNFe Id=""NFe" & pstrChave & """ versao=""4.00""><ide><cUF>35</cUF><cNF>" & pstrChave.Substring(35, 8) & "</cNF><natOp>VENDA</natOp><mod>55</mod><serie>1</serie>" &
            "<nNF>" & pintNumero & "</nNF><dhEmi>" & agora.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00</dhEmi><tpNF>1</tpNF><tpEmis>1</tpEmis><cDV>" & pstrChave.Substring(43) &
            "</cDV><tpAmb>2</tpAmb></ide><emit>" & If(pstrEmitente.Length = 14, "<CNPJ>" & pstrEmitente & "</CNPJ>", "<CPF>" & pstrEmitente & "</CPF>") & "<xNome>EMPRESA TESTE LTDA</xNome><IE>111111111111</IE></emit><dest><CNPJ>" & pstrDestinatario &
            "</CNPJ><xNome>CLIENTE</xNome></dest><total><ICMSTot><vNF>150.00</vNF></ICMSTot></total></infNFe></NFe></enviNFe>")
        ' The signature is appended inside NFe, after infNFe, and refers to infNFe by its Id.
        Assina(xmlLote.GetElementsByTagName("NFe")(0), "NFe" & pstrChave)
        ' Reparsing OuterXml returns a new document that already contains the signature.
        Return Documento(xmlLote.OuterXml)
    End Function

    Public Sub Assina(pelmAlvo As XmlElement, pstrId As String)
        Dim xmlCopia As New XmlDocument
        ' Signing happens on a standalone copy of the element, so the "#Id" reference resolves
        ' within that copy.
        xmlCopia.LoadXml(pelmAlvo.OuterXml)
        Dim referencia As New Reference With {.Uri = "#" & pstrId, .DigestMethod = SignedXml.XmlDsigSHA1Url}
        referencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        referencia.AddTransform(New XmlDsigC14NTransform())
        ' Uses an RSA-SHA1 signature over a SHA-1 digest, with enveloped and C14N transforms, and
        ' puts the certificate in KeyInfo.
        Dim assinatura As New SignedXml(xmlCopia) With {.SigningKey = certificado.PrivateKey, .KeyInfo = New KeyInfo}
        assinatura.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url
        assinatura.AddReference(referencia)
        assinatura.KeyInfo.AddClause(New KeyInfoX509Data(certificado))
        assinatura.ComputeSignature()
        ' ImportNode is needed because the signature nodes belong to the copy's document, not to
        ' pelmAlvo's.
        pelmAlvo.AppendChild(pelmAlvo.OwnerDocument.ImportNode(assinatura.GetXml(), True))
    End Sub

    ' Chave de 44 dígitos: UF, AAMM, CNPJ (ou CPF com zeros à esquerda), modelo, série, número, tpEmis, cNF e dígito módulo 11.
    Public Function Chave(pintNumero As Integer, Optional pstrEmitente As String = CNPJ) As String
        ' For number 42 this gives 35, yyMM, the emitter padded to 14 digits, 55001, 000000042, 1
        ' and eight random digits (0 to 99999998 padded), 43 digits in all before the check digit.
        Dim strChave As String = "35" & agora.ToString("yyMM") & pstrEmitente.PadLeft(14, "0"c) & "55001" & pintNumero.ToString("D9") & "1" & sorteio.Next(99999999).ToString("D8")
        Dim intSoma As Integer = 0
        For i As Integer = 0 To 42
            ' Weights cycle from the rightmost digit leftward: i=0 multiplies the last digit by 2,
            ' i=7 by 9, and i=8 goes back to 2.
            intSoma += Val(strChave(42 - i)) * (2 + i Mod 8)
        Next
        ' A remainder of 0 or 1 gives check digit 0; any other remainder r gives 11−r, so a sum
        ' with remainder 4 ends the key in 7.
        Return strChave & If(intSoma Mod 11 < 2, 0, 11 - intSoma Mod 11)
    End Function

    Public Function NovoNumero() As Integer
        ' The upper bound is exclusive, so numbers fall between 1 and 999999989 and always fit the
        ' nine digits Chave uses.
        Return sorteio.Next(1, 999999990)
    End Function

    Public Function Documento(pstrXml As String) As XmlDocument
        Dim xmlDocumento As New XmlDocument
        xmlDocumento.LoadXml(pstrXml)
        Return xmlDocumento
    End Function

    Public Function Ler(pdiretorio As ConfigDiretorioInfo, pstrPasta As String, pstrArquivo As String) As DataSet
        Dim dsArquivo As New DataSet
        ' Reply files live in diretorio_comunicacao under pstrPasta; ReadXml turns each repeated
        ' element into a table named after it.
        dsArquivo.ReadXml(Path.Combine(pdiretorio.diretorio_comunicacao, pstrPasta, pstrArquivo))
        Return dsArquivo
    End Function

    Public Function Campo(pdsArquivo As DataSet, pstrTabela As String, pstrColuna As String) As String
        ' Reads only the first row; a missing table, row or column throws instead of returning an
        ' empty string.
        Return pdsArquivo.Tables(pstrTabela).Rows(0)(pstrColuna).ToString()
    End Function
End Module
