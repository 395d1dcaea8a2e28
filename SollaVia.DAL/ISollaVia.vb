' Declares the data-access contracts and two enums used by the rest of the program, with no logic
' of its own. Most configuration interfaces follow the same pattern: a Busca method that takes an
' info object and returns one of the same type, an update Sub, and often a parameterless Boolean
' validation. Other interfaces cover logging, XML schema validation, web service exchanges that
' return strings, report filling through DevExpress XtraReport, and import of several document
' types through overloads. Implementations connect these contracts through shared types such as
' ConfigDiretorioInfo, enuDANFE and the Modelos info classes.
Imports SollaVia.Modelos
Imports System.Security.Cryptography.X509Certificates

Public Interface IConfigNotificacao
    ''' <summary>
    ''' Callers should use the returned object, since the contract does not say whether the argument
    ''' itself is filled in or only used as a key.
    ''' </summary>
    Function BuscaConfigNotificacao(pconfignotificacao As ConfigNotificacaoInfo) As ConfigNotificacaoInfo
    Sub Atualizar(pconfignotificacao As ConfigNotificacaoInfo)
End Interface

Public Interface IConfigContaEmail
    Function BuscaConfigContaEmail(pconfigcontaemail As ConfigContaEmailInfo) As ConfigContaEmailInfo
    Function ServicoEmailAutomatico() As Boolean
    Sub Atualizar(pconfigcontaemail As ConfigContaEmailInfo)
    ''' <summary>
    ''' The enuTipoEnvioEmail value and the EmailDanfeInfo travel together, so one method serves
    ''' every sending mode and the enum picks the case.
    ''' </summary>
    Sub EnviarEmail(penuTipoEnvioEmail As enuTipoEnvioEmail, pemaildanfe As EmailDanfeInfo)
    ''' <summary>
    ''' The parameter is ByRef, so an implementation may assign a new EmailDanfeInfo and the
    ''' caller's variable will then point to it. The same holds for the CCe variant below.
    ''' </summary>
    Sub BuscarDadosDanfeNFe(ByRef pemaildanfe As EmailDanfeInfo)
    Sub BuscarDadosDanfeCCe(ByRef pemaildanfe As EmailDanfeInfo)
    ''' <summary>
    ''' Takes the same enuDANFE type that IDanfe.TipoDanfe returns, so a value from that call can be
    ''' passed straight through with the file name.
    ''' </summary>
    Sub RegistrarEnvioEmail(penuDANFE As enuDANFE, pstrArquivo As String)
End Interface

Public Interface IConfigDanfe
    Function BuscaConfigDanfe(pconfigdanfe As ConfigDanfeInfo) As ConfigDanfeInfo
    Sub Atualizar(pconfigdanfe As ConfigDanfeInfo)
End Interface

Public Interface IConfigDiretorio
    Sub Atualizar(pconfigdiretorio As ConfigDiretorioInfo)
    Function ValidaConfigDiretorio() As Boolean
    Function BuscaConfigDiretorio(pconfigdiretorio As ConfigDiretorioInfo) As ConfigDiretorioInfo
End Interface

Public Interface IConfigCerficado
    Sub Atualizar(pconfigcertificado As ConfigCertificadoInfo)
    Function ValidaConfigCertificado() As Boolean
    Function BuscaConfigCertificado(pconfigcertificado As ConfigCertificadoInfo) As ConfigCertificadoInfo
    ''' <summary>
    ''' The certificate comes back through the ByRef argument, while the Boolean result is separate.
    ''' Callers must check the result before trusting the certificate variable, which may be left as
    ''' Nothing.
    ''' </summary>
    Function SelecionarCertificado(ByRef pinfoCertificado As X509Certificate2, pblnSelecionar As Boolean) As Boolean
    ''' <summary>
    ''' Returns nothing, so any output has to appear outside the call, for example in the
    ''' directories described by pdiretorio and pstrDiretorioSerieNota.
    ''' </summary>
    Sub Assinatura(pintTipoNFe As Integer, pstrIdChaveNFe As String, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String)
End Interface

Public Interface IConfigComunicacao
    Sub Atualizar(pconfigcomunicacao As ConfigComunicacaoInfo)
    Function ValidaConfigComunicacao() As Boolean
    Function BuscaConfigComunicacao(pconfigcomunicacao As ConfigComunicacaoInfo) As ConfigComunicacaoInfo
    Function IPCliente() As String
End Interface

Public Interface IConfigServer
    Sub AtualizaConfigServer(pconfigserver As ConfigServerInfo)
    Function ValidaConfigServer() As Boolean
    Function BuscaConfigServer(pconfigservidor As ConfigServerInfo) As ConfigServerInfo
End Interface

Public Interface IConfigLicenca
    Sub AtivarInstalacao(pconfiglicenca As ConfigLicencaInfo, pstrinstalador As String, pstrsenha As String)
    ''' <summary>
    ''' Returns a list, so several licence records can match one installer and password pair.
    ''' </summary>
    Function ProcurarPorInstalacao(pstrinstalador As String, pstrsenha As String) As List(Of ConfigLicencaInfo)
    Function ValidaConfigLicenca() As Boolean
    Function BuscaConfigLicenca(pconfiglicenca As ConfigLicencaInfo) As ConfigLicencaInfo
    Function LicencaLiberada() As Boolean
End Interface

Public Interface ILogNFe
    ''' <summary>
    ''' Nota and serie are passed separately from the LogNFeInfo, so the same log object can be
    ''' written under any note and series pair. BuscaLogNFe below takes the same pair.
    ''' </summary>
    Sub AtualizarLogNFe(plognfe As LogNFeInfo, pintNota As Integer, pintSerie As Integer)
    Sub ExcluirLogNFe(pmonitoramento As MonitoramentoInfo)
    Function BuscaLogNFe(plognfe As LogNFeInfo, pintNota As Integer, pintSerie As Integer) As LogNFeInfo
    Sub ValidaColunasLogNFe()
End Interface

Public Interface ILogSistema
    Sub Erro(plogsistema As LogSistemaInfo)
    Sub Sucesso(plogsistema As LogSistemaInfo)
    Sub BancoDados(plogsistema As LogSistemaInfo)
End Interface

Public Interface ILogXML
    ''' <summary>
    ''' Returns a Boolean, while ValidarXML returns a list of LogValidacao entries. Callers wanting
    ''' the individual errors must use ValidarXML.
    ''' </summary>
    Function GeraXMLValidacaoSchema(pstrDiretorioValidacao As String, plogxml As LogXMLInfo, pstrIdChaveNFe As String, pstrDiretorioSerieNota As String) As Boolean
    Function ValidarXML(pstrArquivoXMLNFe As String, pstrschema As String, penuModelo As EnumModeloDocumento) As List(Of LogValidacao)
End Interface

Public Interface IWebService
    ''' <summary>
    ''' These two overloads differ only by the trailing pstrIdChaveNFeAprovado argument, so VB picks
    ''' the version by argument count at compile time.
    ''' </summary>
    Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String)
    Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrIdChaveNFeAprovado As String)
    ''' <summary>
    ''' Only this member takes pstrnRec ByRef, so it is the one of these methods that can hand a
    ''' value back through it. The return, cancellation and correction members take pstrnRec by
    ''' value.
    ''' </summary>
    Function EnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, ByRef pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String
    Function RetornoEnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String
    Function CancelamentoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String
    Function CartaCorrecaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String
    Function InutilizacaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String
    Function ConsultaNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pblnJaManifestada As Boolean) As String
    Function RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String
    Function DownloadNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String
    Function ComprovanteEntregaCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdComprovanteEntregaCTe As Integer) As String
    Function DesacordoCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdDesacordoCTe As Integer) As String
    ''' <summary>
    ''' Takes an array of DataRow rather than a DataTable, so it works on the result of a Select or
    ''' on hand-built row arrays.
    ''' </summary>
    Function VerificaSeColunaExisteDataRow(pDr() As DataRow, pstrColuna As String) As Boolean
End Interface

Public Interface IDanfe
    ''' <summary>
    ''' Nullable(Of Date) lets callers pass Nothing for the emission date while still giving the
    ''' other arguments.
    ''' </summary>
    Function RetornaDanfePortal(pintNotaFiscal As Integer, pintSerie As Integer, pdtaDataEmissao As Nullable(Of Date), pstrCnpjCpf As String, pstrRazaoSocial As String) As DataSet
    Function TipoDanfe(pstrArquivoXML As String) As enuDANFE
End Interface

Public Interface IDanfeNFe
    ''' <summary>
    ''' The report is ByRef, so an implementation may create or replace the XtraReport instance and
    ''' the caller sees the new object after the call.
    ''' </summary>
    Sub RetornaDanfeNFe(pstrArquivoXML As String, ByRef pReport As DevExpress.XtraReports.UI.XtraReport)
End Interface

Public Interface IDanfeCCe
    Sub RetornaDanfeCCe(pstrArquivoXML As String, ByRef pReport As DevExpress.XtraReports.UI.XtraReport)
    Sub SuspendeCCe(pstrIdChaveNFe As String, pintIdXmlReceita As Integer)
End Interface

''' <summary>
''' The BuscaConfig subs take no arguments and return nothing. Whatever they load must be kept by
''' the implementing object or somewhere else for later calls to use.
''' </summary>
Public Interface ISollaVia
    Sub BuscaConfigNFe()
    Sub BuscaConfigServer()
    Sub BuscaConfigLicenca()
    Sub BuscaConfigDiretorio()
    Sub BuscaConfigCertificado()
    Sub BuscaConfigComunicacao()
    Sub BuscaConfigEnvioNFe()
    Sub BuscaConfigDanfe()
    Sub BuscaConfigNotificacao()
    Sub BuscaConfigContaEmail()
    ''' <summary>
    ''' Both strings are ByRef outputs. Callers pass variables to receive the values, not literals.
    ''' </summary>
    Sub BuscaDadosHomePageEmail(ByRef pstrHomePage As String, ByRef pstrEmail As String)
    ''' <summary>
    ''' The enum value and the integer id must be given together, since the id alone does not say
    ''' which enuTabelaSuspensao case it belongs to.
    ''' </summary>
    Sub Suspende(penuTabelaSuspensao As enuTabelaSuspensao, pintId As Integer)

    Function BuscaRetornoNFe() As List(Of NFeInfo)
    Function BuscaEnvioNFe() As List(Of NFeInfo)
    Function BuscaCancelamentoNFe() As List(Of NFeInfo)
    Function BuscaInutilizacaoNFe() As List(Of NFeInutilizacao)
    Function BuscaCartaCorrecao() As List(Of NFeInfo)
    ''' <summary>
    ''' Each of these queries receives the schema directory as a string.
    ''' </summary>
    Function BuscaConsultaNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of NFeConsultaDest)
    Function BuscaRecepcaoEventoNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of RecepcaoEvento)
    Function BuscaDownloadNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of DownloadNF)
    Function BuscaComprovanteEntregaCTe(pstrDiretorioSchemas As String) As List(Of CTeComprovanteEntrega)
    Function BuscaDesacordoCTe(pstrDiretorioSchemas As String) As List(Of CTeDesacordo)
    ''' <summary>
    ''' Returns raw bytes, so any image decoding is left to the caller.
    ''' </summary>
    Function BuscaLogotipo() As Byte()
End Interface

Public Interface IEmail
    Sub IncluirEmail(pEmail As EmailInfo)
End Interface

Public Interface IImportaXML
    Function BuscaArquivoXMLImportacao() As ImportacaoDocumento
    Sub FazBackupArquivo(pstrArquivo As String)
    ''' <summary>
    ''' One ValidacaoXML overload exists per import type, and VB resolves the call by the static
    ''' type of the argument. ByRef lets validation replace the caller's object, so a later
    ''' ImportacaoXML call on that variable sees the replacement.
    ''' </summary>
    Function ValidacaoXML(ByRef pNFe As ImportacaoNFe) As Boolean
    Function ValidacaoXML(ByRef pCFe As ImportacaoCFe) As Boolean
    Function ValidacaoXML(ByRef pCTe As ImportacaoCTe) As Boolean
    Function ValidacaoXML(ByRef pCCe As ImportacaoCCe) As Boolean
    Function ValidacaoXML(ByRef pNFSe As ImportacaoNFSe) As Boolean
    ''' <summary>
    ''' The import overloads take their argument by value, so reassigning the parameter inside an
    ''' implementation does not affect the caller's variable.
    ''' </summary>
    Sub ImportacaoXML(pNFe As ImportacaoNFe)
    Sub ImportacaoXML(pCFe As ImportacaoCFe)
    Sub ImportacaoXML(pCTe As ImportacaoCTe)
    Sub ImportacaoXML(pCCe As ImportacaoCCe)
    Sub ImportacaoXML(pNFSe As ImportacaoNFSe)
End Interface

''' <summary>
''' Members get implicit values from 0 in declaration order, so logo_emitente is 0, infNFe_Id is 1
''' and the 83rd member, ipitrib_pIPI, is 82. Inserting or reordering members changes every later
''' value for any code that stores or indexes by these integers.
''' </summary>
Public Enum enuDANFENFe
    logo_emitente
    infNFe_Id
    ide_natOp
    ide_serie
    ide_nNF
    ide_dEmi
    ide_dSaiEnt
    ide_hSaiEnt
    ide_tpNF
    emit_cnpjcpf
    emit_xNome
    enderEmit_xLgr
    enderEmit_nro
    enderEmit_xCpl
    enderEmit_xBairro
    enderEmit_xMun
    enderEmit_UF
    enderEmit_CEP
    enderEmit_fone
    emit_IE
    emit_IEST
    emit_IM
    emit_homepage
    emit_email
    dest_cnpjcpf
    dest_xNome
    enderDest_xLgr
    enderDest_nro
    enderDest_xCpl
    enderDest_xBairro
    enderDest_xMun
    enderDest_UF
    enderDest_CEP
    enderDest_fone
    dest_IE
    total_vBC
    total_vICMS
    total_vBCST
    total_vST
    total_vProd
    total_vFrete
    total_vSeg
    total_vDesc
    total_vOutro
    total_vIPI
    total_vNF
    transp_modFrete
    transporta_xNome
    veicTransp_RNTC
    veicTransp_placa
    veicTransp_UF
    transporta_cnpjcpf
    transporta_xEnder
    transporta_xMun
    transporta_UF
    transporta_IE
    vol_qVol
    vol_esp
    vol_marca
    vol_nVol
    vol_pesoL
    vol_pesoB
    issqntot_vServ
    issqntot_vBC
    issqntot_vISS
    fat_nFat
    infadic_infAdFisco
    infProt_nProt
    infProt_dhRecbto
    prod_cProd
    prod_xProd
    prod_NCM
    icms_CST
    prod_CFOP
    prod_uCom
    prod_qCom
    prod_vUnCom
    prod_vProd
    icms_vBC
    icms_vICMS
    ipitrib_vIPI
    icms_pICMS
    ipitrib_pIPI
End Enum

''' <summary>
''' Many names match enuDANFENFe, but the values do not. ide_indPag takes value 3 here, so ide_serie
''' is 4 in this enum and 3 in enuDANFENFe. Converting between the two enums by integer therefore
''' maps fields wrongly from that point on. This enum has 41 members, valued 0 to 40.
''' </summary>
Public Enum enuDANFECCe
    logo_emitente
    infNFe_Id
    ide_natOp
    ide_indPag
    ide_serie
    ide_nNF
    ide_dEmi
    ide_dSaiEnt
    ide_hSaiEnt
    ide_tpNF
    emit_cnpjcpf
    emit_xNome
    enderEmit_xLgr
    enderEmit_nro
    enderEmit_xCpl
    enderEmit_xBairro
    enderEmit_xMun
    enderEmit_UF
    enderEmit_CEP
    enderEmit_fone
    emit_IE
    emit_IEST
    emit_IM
    emit_homepage
    emit_email
    dest_cnpjcpf
    dest_xNome
    enderDest_xLgr
    enderDest_nro
    enderDest_xCpl
    enderDest_xBairro
    enderDest_xMun
    enderDest_UF
    enderDest_CEP
    enderDest_fone
    dest_IE
    infProt_nProt
    infProt_dhRecbto
    infEvento_dhRegEvento
    detEvento_xCorrecao
    detEvento_xCondUso
End Enum
