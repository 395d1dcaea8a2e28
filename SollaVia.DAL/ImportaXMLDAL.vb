' Imports fiscal XML files (CF-e, CT-e, NF-e, NF-e events and NFS-e) from the folder in
' RalvatraInfo.diretorio_saida and stores them in MySQL tables for the current client profile.
' BuscaArquivoXMLImportacao first runs AjustaArquivosXML, which gives each recognised file a
' canonical name, splits batch files into one document per file and deletes every other file. It
' then parses the remaining files into an ImportacaoDocumento that holds one list per document
' kind. The matching ValidacaoXML overload decides whether an item belongs to
' RalvatraInfo.cnpj_perfil_cliente and fills TipoNota, Tipo or the CC-e note data, which
' ImportacaoXML then relies on when it inserts or updates the row. Each row is found by
' RalvatraInfo.id_perfil_cliente plus a document key through a RetornaIndice function, where 0
' means insert and any other value is the id to update.
Imports SollaVia.Modelos
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' The class has no fields, so instances keep no state between calls. Each method works only from
''' the RalvatraInfo settings, the files in the output folder and the database rows it reads.
''' </summary>
Public Class ImportaXMLDAL
    Implements IImportaXML

#Region "Funções"

    ''' <summary>
    ''' AjustaArquivosXML runs first and enumerates the same folder, so the parsing below can assume
    ''' that unsigned, unreadable and unknown files are gone and that batch files are already split.
    ''' Each file is read twice. The DataSet read gives element values by table and column name, and
    ''' the XmlDocument read keeps the full text for storage in ArquivoXml. The document kind is
    ''' chosen by searching the schema text that the DataSet infers.
    ''' </summary>
    Public Function BuscaArquivoXMLImportacao() As SollaVia.Modelos.ImportacaoDocumento Implements IImportaXML.BuscaArquivoXMLImportacao
        Try
            Dim objDocumento As SollaVia.Modelos.ImportacaoDocumento

            Call AjustaArquivosXML()

            ' All five lists are created before the scan, so a caller gets empty lists rather than
            ' Nothing for any kind that has no file.
            objDocumento = New SollaVia.Modelos.ImportacaoDocumento
            objDocumento.CFe = New List(Of Modelos.ImportacaoCFe)
            objDocumento.CTe = New List(Of Modelos.ImportacaoCTe)
            objDocumento.NFe = New List(Of Modelos.ImportacaoNFe)
            objDocumento.CCe = New List(Of Modelos.ImportacaoCCe)
            objDocumento.NFSe = New List(Of Modelos.ImportacaoNFSe)

            ' Only the top level of the folder is scanned, and both extension casings are passed
            ' as patterns.
            For Each FileName As String In My.Computer.FileSystem.GetFiles(SollaVia.Modelos.RalvatraInfo.diretorio_saida, FileIO.SearchOption.SearchTopLevelOnly, "*.xml", "*.XML")
                ' A new DataSet for each file stops tables inferred from one document from mixing
                ' with the next one.
                Dim dsXML As New System.Data.DataSet

                If System.IO.File.Exists(FileName.ToString) Then
                    Try
                        dsXML.ReadXml(FileName.ToString)
                    Catch ex As Exception

                    Finally
                        dsXML.ReadXml(FileName.ToString)
                    End Try
                End If

                ' OuterXml of this document becomes the ArquivoXml text that ImportacaoXML saves
                ' in the database.
                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load(FileName.ToString)

                ' The test is "> 0" rather than ">= 0". The schema text starts with the XML
                ' declaration, so a real match never sits at position 0. "CFeCanc" also contains
                ' "CFe", so cancellations enter this branch and are told apart just below.
                If dsXML.GetXmlSchema.ToString.IndexOf("CFe") > 0 Then
                    ' dEmi is kept as raw text because it is an eight-digit yyyyMMdd value that
                    ' CDate cannot read directly.
                    Dim strDataEmissao As String = CStr(dsXML.Tables("ide").Rows(0).Item("dEmi"))

                    Dim objCFe As New ImportacaoCFe
                    objCFe.Arquivo = FileName.ToString
                    objCFe.Modelo = dsXML.Tables("ide").Rows(0).Item("mod").ToString
                    objCFe.CupomFiscal = Convert.ToInt32(dsXML.Tables("ide").Rows(0).Item("nCFe"))
                    objCFe.SerieSat = dsXML.Tables("ide").Rows(0).Item("nserieSAT").ToString
                    ' The yyyyMMdd text is cut into the first four characters (year), characters
                    ' five and six (month) and the last two (day), then joined with hyphens into
                    ' yyyy-MM-dd so that CDate can parse it.
                    objCFe.DataEmissao = CDate(Convert.ToString(Microsoft.VisualBasic.Left(strDataEmissao, 4) + "-" + Microsoft.VisualBasic.Mid(strDataEmissao, 5, 2) + "-" + Microsoft.VisualBasic.Right(strDataEmissao, 2)))
                    ' The lower-case name "cnpj" still finds the element's CNPJ column, because
                    ' DataSet column lookup falls back to a case-insensitive match when no exact
                    ' match exists.
                    objCFe.CnpjCpfEmitente = dsXML.Tables("emit").Rows(0).Item("cnpj").ToString
                    objCFe.RazaoSocialEmitente = dsXML.Tables("emit").Rows(0).Item("xNome").ToString
                    objCFe.ArquivoXml = xmlDoc.OuterXml

                    ' A cancellation takes its key from chCanc rather than from the infCFe Id.
                    ' ImportacaoXML(CFe) looks up rows by that key, so the cancellation updates
                    ' the row of the sale it names and sets cancelada, instead of adding a row of
                    ' its own.
                    If dsXML.GetXmlSchema.ToString.IndexOf("CFeCanc") > 0 Then
                        ' Right(…, 44) keeps only the last 44 characters, which is the access key,
                        ' and drops any text prefix on the attribute. For example, a 47-character
                        ' value loses its first 3 characters.
                        objCFe.ChaveCFe = Right(CStr(dsXML.Tables("infCFe").Rows(0).Item("chCanc").ToString), 44)
                        objCFe.Cancelada = True
                    ElseIf dsXML.GetXmlSchema.ToString.IndexOf("CFe") > 0 Then
                        objCFe.ChaveCFe = Right(CStr(dsXML.Tables("infCFe").Rows(0).Item("Id").ToString), 44)

                        ' The dest block is optional. When it is absent, the destinatário fields
                        ' stay Nothing and reach the database as empty strings through
                        ' CriaParametro.
                        If dsXML.Tables("dest") IsNot Nothing Then
                            If dsXML.Tables("dest").Rows(0) IsNot Nothing Then
                                ' ReadXml infers a parent-child relation for nested elements and
                                ' adds a column named after the parent table plus "_Id" to each
                                ' child table. Filtering on 0 keeps only the rows that belong to
                                ' the first infCFe.
                                Dim arrDesCon As DataRow() = dsXML.Tables("dest").Select("infCFe_Id = 0")
                                For Each row As DataRow In arrDesCon
                                    If row.Table.Columns.Contains("CNPJ") Then objCFe.CnpjCpfDestinatario = row("CNPJ").ToString
                                    If row.Table.Columns.Contains("CPF") Then objCFe.CnpjCpfDestinatario = row("CPF").ToString
                                    If row.Table.Columns.Contains("xNome") Then objCFe.RazaoSocialDestinatario = row("xNome").ToString
                                Next
                            End If
                        End If

                    End If

                    objDocumento.CFe.Add(objCFe)

                ElseIf dsXML.GetXmlSchema.ToString.IndexOf("CTe") > 0 Then
                    ' The CT-e branch fills the same kind of fields as the other kinds, plus the
                    ' taker indicators and the identities of every party. ValidacaoXML(CTe) needs
                    ' these to decide whether the client is the taker.
                    Dim objCTe As New ImportacaoCTe
                    objCTe.Arquivo = FileName.ToString
                    objCTe.ChaveCTe = Right(CStr(dsXML.Tables("infCTe").Rows(0).Item("Id").ToString), 44)
                    objCTe.Modelo = dsXML.Tables("ide").Rows(0).Item("mod").ToString
                    ' For now TipoNota holds the raw tpCTe code. ValidacaoXML(CTe) tests it for
                    ' "2" and replaces it with "E" or "S", so that overload has to run before
                    ' ImportacaoXML(CTe).
                    objCTe.TipoNota = Convert.ToString(dsXML.Tables("ide").Rows(0).Item("tpCTe"))
                    objCTe.NotaFiscal = Convert.ToInt32(dsXML.Tables("ide").Rows(0).Item("nCT"))
                    ' The series has to fit in Int16, and the note number in Int32. A value out of
                    ' range throws, and the whole scan stops.
                    objCTe.Serie = Convert.ToInt16(dsXML.Tables("ide").Rows(0).Item("serie"))
                    ' dhEmi is a date-time text with a time and an offset. Its first ten
                    ' characters are the yyyy-MM-dd date, so the time part is dropped.
                    objCTe.DataEmissao = CDate(Microsoft.VisualBasic.Left(CStr(dsXML.Tables("ide").Rows(0).Item("dhEmi")), 10))
                    objCTe.CnpjCpfEmitente = Convert.ToString(dsXML.Tables("emit").Rows(0).Item("cnpj"))
                    objCTe.RazaoSocialEmitente = Convert.ToString(dsXML.Tables("emit").Rows(0).Item("xNome"))
                    objCTe.ArquivoXml = xmlDoc.OuterXml

                    ' toma03, toma3 and toma4 are alternative element names for the taker
                    ' indicator, each stored in its own field. ValidacaoXML(CTe) uses the first
                    ' one that is not empty, in the order Toma03, Toma3, Toma4. The ide_Id = 0
                    ' filter keeps only the rows under the first ide.
                    If dsXML.Tables("toma03") IsNot Nothing Then
                        If dsXML.Tables("toma03").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("toma03").Select("ide_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("toma") Then objCTe.Toma03 = row("toma").ToString
                            Next
                        End If
                    End If

                    If dsXML.Tables("toma3") IsNot Nothing Then
                        If dsXML.Tables("toma3").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("toma3").Select("ide_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("toma") Then objCTe.Toma3 = row("toma").ToString
                            Next
                        End If
                    End If

                    ' Besides its indicator, the toma4 block names the third party whose CNPJ/CPF
                    ' ValidacaoXML(CTe) checks when the code is "4".
                    If dsXML.Tables("toma4") IsNot Nothing Then
                        If dsXML.Tables("toma4").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("toma4").Select("ide_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("toma") Then objCTe.Toma4 = row("toma").ToString
                                If row.Table.Columns.Contains("CNPJ") Then objCTe.CnpjCpfTerceiro = row("CNPJ").ToString
                                If row.Table.Columns.Contains("CPF") Then objCTe.CnpjCpfTerceiro = row("CPF").ToString
                                If row.Table.Columns.Contains("xNome") Then objCTe.RazaoSocialTerceiro = row("xNome").ToString
                            Next
                        End If
                    End If

                    ' The destinatário, remetente, recebedor and expedidor blocks each fill only
                    ' their own pair of fields. A missing block leaves its pair as Nothing.
                    If dsXML.Tables("dest") IsNot Nothing Then
                        If dsXML.Tables("dest").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("dest").Select("infCte_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("CNPJ") Then objCTe.CnpjCpfDestinatario = row("CNPJ").ToString
                                If row.Table.Columns.Contains("CPF") Then objCTe.CnpjCpfDestinatario = row("CPF").ToString
                                If row.Table.Columns.Contains("xNome") Then objCTe.RazaoSocialDestinatario = row("xNome").ToString
                            Next
                        End If
                    End If

                    If dsXML.Tables("rem") IsNot Nothing Then
                        If dsXML.Tables("rem").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("rem").Select("infCte_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("CNPJ") Then objCTe.CnpjCpfRemetente = row("CNPJ").ToString
                                If row.Table.Columns.Contains("CPF") Then objCTe.CnpjCpfRemetente = row("CPF").ToString
                                If row.Table.Columns.Contains("xNome") Then objCTe.RazaoSocialRemetente = row("xNome").ToString
                            Next
                        End If
                    End If

                    If dsXML.Tables("receb") IsNot Nothing Then
                        If dsXML.Tables("receb").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("receb").Select("infCte_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("CNPJ") Then objCTe.CnpjCpfRecebedor = row("CNPJ").ToString
                                If row.Table.Columns.Contains("CPF") Then objCTe.CnpjCpfRecebedor = row("CPF").ToString
                                If row.Table.Columns.Contains("xNome") Then objCTe.RazaoSocialRecebedor = row("xNome").ToString
                            Next
                        End If
                    End If

                    If dsXML.Tables("exped") IsNot Nothing Then
                        If dsXML.Tables("exped").Rows(0) IsNot Nothing Then
                            Dim arrDesCon As DataRow() = dsXML.Tables("exped").Select("infCte_Id = 0")
                            For Each row As DataRow In arrDesCon
                                If row.Table.Columns.Contains("CNPJ") Then objCTe.CnpjCpfExpedidor = row("CNPJ").ToString
                                If row.Table.Columns.Contains("CPF") Then objCTe.CnpjCpfExpedidor = row("CPF").ToString
                                If row.Table.Columns.Contains("xNome") Then objCTe.RazaoSocialExpedidor = row("xNome").ToString
                            Next
                        End If
                    End If

                    ' Only model 67 reads a toma table directly under ide. For every other model
                    ' CnpjCpfTomador stays unset.
                    If objCTe.Modelo = "67" Then
                        If dsXML.Tables("toma") IsNot Nothing Then
                            If dsXML.Tables("toma").Rows(0) IsNot Nothing Then
                                Dim arrDesCon As DataRow() = dsXML.Tables("toma").Select("ide_Id = 0")
                                For Each row As DataRow In arrDesCon
                                    If row.Table.Columns.Contains("CNPJ") Then
                                        objCTe.CnpjCpfTomador = row("CNPJ").ToString

                                    End If

                                    If row.Table.Columns.Contains("CPF") Then
                                        objCTe.CnpjCpfTomador = row("CPF").ToString

                                    End If

                                    If row.Table.Columns.Contains("xNome") Then
                                        objCTe.RazaoSocialTomador = row("xNome").ToString

                                    End If

                                Next
                            End If
                        End If


                        ' When a model-67 file names no taker, the remetente is copied in as
                        ' taker. ValidacaoXML(CTe) can then still match the client through
                        ' CnpjCpfTomador.
                        If String.IsNullOrEmpty(objCTe.CnpjCpfTomador) Then
                            objCTe.CnpjCpfTomador = objCTe.CnpjCpfRemetente
                            objCTe.RazaoSocialTomador = objCTe.RazaoSocialRemetente
                        End If
                    End If


                    objDocumento.CTe.Add(objCTe)

                ElseIf dsXML.GetXmlSchema.ToString.IndexOf("procEventoNfe") > 0 Then
                    ' The event test has to come before the NF-e test below. An event schema also
                    ' contains names with "NFe", such as chNFe, and would otherwise be parsed as a
                    ' note.
                    Dim objCCe As New ImportacaoCCe
                    objCCe.Arquivo = FileName.ToString
                    ' chNFe is the key of the note the event refers to. ValidacaoXML(CCe) uses it
                    ' to find that note's xml_receita row.
                    objCCe.ChaveNFe = Right(CStr(dsXML.Tables("infEvento").Rows(0).Item("chNFe").ToString), 44)
                    objCCe.Ambiente = Convert.ToInt16(dsXML.Tables("infEvento").Rows(0).Item("tpAmb"))
                    ' Two cStat values are kept: one from retEnvEvento and one from infEvento.
                    ' ImportacaoXML(CCe) writes only StatusRetorno, and only when it inserts.
                    objCCe.StatusEnvio = Convert.ToString(dsXML.Tables("retEnvEvento").Rows(0).Item("cStat"))
                    objCCe.StatusRetorno = Convert.ToString(dsXML.Tables("infEvento").Rows(0).Item("cStat"))
                    ' The event file does not supply NotaFiscal, Serie, DataEmissao, Contingencia
                    ' or NomeCliente. ValidacaoXML(CCe) copies them from the note's database row.
                    objCCe.TipoEvento = Convert.ToString(dsXML.Tables("infEvento").Rows(0).Item("tpEvento"))
                    objCCe.CnpjDestinatario = Convert.ToString(dsXML.Tables("infEvento").Rows(0).Item("CNPJDest"))
                    objCCe.DataEvento = Convert.ToString(dsXML.Tables("infEvento").Rows(0).Item("dhRegEvento"))
                    objCCe.Protocolo = Convert.ToString(dsXML.Tables("infEvento").Rows(0).Item("nProt"))
                    objCCe.ArquivoXml = xmlDoc.OuterXml

                    objDocumento.CCe.Add(objCCe)

                ElseIf dsXML.GetXmlSchema.ToString.IndexOf("NFe") > 0 Then
                    ' Cancellation notes are skipped without a list entry. AjustaArquivosXML
                    ' deletes the signed ones before this loop runs.
                    If dsXML.GetXmlSchema.ToString.ToLower.IndexOf("cancnfe") < 0 Then
                        Dim objNFe As New ImportacaoNFe
                        objNFe.Arquivo = FileName.ToString
                        objNFe.ChaveNFe = Right(CStr(dsXML.Tables("infNFe").Rows(0).Item("Id").ToString), 44)
                        objNFe.Modelo = dsXML.Tables("ide").Rows(0).Item("mod").ToString
                        objNFe.NotaFiscal = CInt(CStr(dsXML.Tables("ide").Rows(0).Item("nNF").ToString))
                        objNFe.Serie = Convert.ToInt16(dsXML.Tables("ide").Rows(0).Item("serie"))
                        objNFe.CnpjCpfEmitente = Convert.ToString(dsXML.Tables("emit").Rows(0).Item("cnpj"))
                        objNFe.RazaoSocialEmitente = Convert.ToString(dsXML.Tables("emit").Rows(0).Item("xNome"))
                        ' The infProt table has to exist. A note without an authorisation protocol
                        ' makes Tables("infProt") Nothing, and the exception stops the whole scan.
                        objNFe.Protocolo = Convert.ToString(dsXML.Tables("infProt").Rows(0).Item("nProt"))
                        objNFe.Status = Convert.ToString(dsXML.Tables("infProt").Rows(0).Item("cStat"))
                        ' vNF uses a point as its decimal separator. The point is swapped for a
                        ' comma before Convert.ToDecimal, which parses with the current culture.
                        ' So "1500.75" becomes "1500,75" and reads as 1500.75 where the comma is
                        ' the decimal separator.
                        objNFe.ValorNotaFiscal = Convert.ToDecimal(dsXML.Tables("ICMSTot").Rows(0).Item("vNF").ToString.Replace(".", ","))
                        objNFe.ArquivoXml = xmlDoc.OuterXml

                        ' Older layouts carry dEmi and newer ones carry dhEmi. If both columns
                        ' exist, dhEmi is applied last and wins. Taking the first ten characters
                        ' gives yyyy-MM-dd for either form.
                        Dim arrDesCon As DataRow() = dsXML.Tables("ide").Select("infNFe_Id = 0")
                        For Each row As DataRow In arrDesCon
                            If row.Table.Columns.Contains("dEmi") Then objNFe.DataEmissao = CDate(Microsoft.VisualBasic.Left(row("dEmi").ToString, 10))
                            If row.Table.Columns.Contains("dhEmi") Then objNFe.DataEmissao = CDate(Microsoft.VisualBasic.Left(row("dhEmi").ToString, 10))
                        Next

                        ' tpNF 0 gives "E" and any other value gives "S". ValidacaoXML(NFe) later
                        ' replaces this with the direction seen from the client profile whenever
                        ' it accepts the note.
                        objNFe.TipoNota = "S"
                        If Convert.ToInt16(dsXML.Tables("ide").Rows(0).Item("tpNF")) = 0 Then
                            objNFe.TipoNota = "E"
                        End If

                        If dsXML.Tables("dest") IsNot Nothing Then
                            If dsXML.Tables("dest").Rows(0) IsNot Nothing Then
                                Dim arrDesCon1 As DataRow() = dsXML.Tables("dest").Select("infNFe_Id = 0")
                                For Each row1 As DataRow In arrDesCon1
                                    If row1.Table.Columns.Contains("CNPJ") Then objNFe.CnpjCpfDestinatario = row1("CNPJ").ToString
                                    If row1.Table.Columns.Contains("CPF") Then objNFe.CnpjCpfDestinatario = row1("CPF").ToString
                                    If row1.Table.Columns.Contains("xNome") Then objNFe.RazaoSocialDestinatario = row1("xNome").ToString
                                Next
                            End If
                        End If

                        objDocumento.NFe.Add(objNFe)
                    End If

                ElseIf dsXML.GetXmlSchema.ToString.IndexOf("Nfse") > 0 Then
                    ' A schema reaches this test only if it matched none of the earlier names.
                    ' DeserializaNFSe can rewrite the file to add ns2 prefixes. xmlDoc was loaded
                    ' before that call, so ArquivoXml keeps the text as it was before any rewrite.
                    Dim objNFSEXML As SollaVia.Modelos.NFSE = DeserializaNFSe(FileName.ToString)

                    Dim objNFSe As New SollaVia.Modelos.ImportacaoNFSe
                    objNFSe.Arquivo = FileName.ToString
                    objNFSe.ArquivoXml = xmlDoc.OuterXml

                    ' Only the first Nfse entry is read. AjustaArquivosXML has already split files
                    ' with several notes, so each remaining file normally holds one.
                    objNFSe.Numero = CInt(objNFSEXML.Nfse(0).IdentificacaoNfse.Numero)
                    objNFSe.DataEmissao = objNFSEXML.Nfse(0).DataEmissao
                    objNFSe.CodigoVerificacao = objNFSEXML.Nfse(0).IdentificacaoNfse.CodigoVerificacao
                    objNFSe.CodigoTributacaoMunicipio = objNFSEXML.Nfse(0).Servico.CodigoTributacaoMunicipio
                    objNFSe.PrestadorCnpj = objNFSEXML.Nfse(0).PrestadorServico.IdentificacaoPrestador.Cnpj
                    objNFSe.PrestadorNome = objNFSEXML.Nfse(0).PrestadorServico.RazaoSocial

                    ' The taker's identity is read through CpfCnpj.Cnpj only.
                    objNFSe.TomadorCnpj = objNFSEXML.Nfse(0).TomadorServico.IdentificacaoTomador.CpfCnpj.Cnpj
                    objNFSe.TomadorNome = objNFSEXML.Nfse(0).TomadorServico.RazaoSocial

                    objDocumento.NFSe.Add(objNFSe)
                End If
            Next

            Return objDocumento
        Catch ex As Exception
            ' A failure in any file ends the whole call with a new Exception that carries only the
            ' message. No partial ImportacaoDocumento is returned.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Prepares the output folder before parsing, using the same schema-text tests as
    ''' BuscaArquivoXMLImportacao. CF-e, CT-e and NF-e files count only when the DataSet has a
    ''' Signature table, while event and NFS-e files need none. Recognised files are renamed to a
    ''' prefix plus access key (CFe, CFeCanc, CTe, NFe or CCe), and NFS-e files become
    ''' NFSe_&lt;number&gt;_&lt;code&gt;.xml. These names are the ones FazBackupArquivo later reads
    ''' its archive folder from. Every other file is deleted.
    ''' </summary>
    Private Sub AjustaArquivosXML()
        Try
            For Each FileName As String In My.Computer.FileSystem.GetFiles(SollaVia.Modelos.RalvatraInfo.diretorio_saida, FileIO.SearchOption.SearchTopLevelOnly, "*.xml", "*.XML")
                ' The flags are reset for each file. At most one gets set, because the tests form
                ' a single ElseIf chain.
                Dim blnCFe As Boolean = False
                Dim blnCTe As Boolean = False
                Dim blnNFe As Boolean = False
                Dim blnCCe As Boolean = False
                Dim blnNFSe As Boolean = False
                Dim dsXML As New System.Data.DataSet

                If System.IO.File.Exists(FileName.ToString) Then
                    ' A failed first read is retried once. If both reads fail, the outer Catch
                    ' discards the error, every flag stays False, and the final Else deletes the
                    ' file.
                    Try
                        Try
                            dsXML.ReadXml(FileName.ToString)
                        Catch ex As Exception
                            dsXML.ReadXml(FileName.ToString)
                        End Try

                        If dsXML.GetXmlSchema.ToString.IndexOf("CFe") > 0 Then
                            If dsXML.Tables("Signature") IsNot Nothing Then
                                blnCFe = True
                            End If

                        ElseIf dsXML.GetXmlSchema.ToString.IndexOf("CTe") > 0 Then
                            If dsXML.Tables("Signature") IsNot Nothing Then
                                blnCTe = True
                            End If

                        ElseIf dsXML.GetXmlSchema.ToString.IndexOf("procEventoNfe") > 0 Then
                            blnCCe = True

                        ElseIf dsXML.GetXmlSchema.ToString.IndexOf("NFe") > 0 Then
                            If dsXML.Tables("Signature") IsNot Nothing Then
                                blnNFe = True
                            End If
                        ElseIf dsXML.GetXmlSchema.ToString.IndexOf("Nfse") > 0 Then
                            blnNFSe = True
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Every rename branch first checks whether the file already has its target name,
                ' so running this twice over the same folder leaves the names unchanged.
                If blnCFe Then
                    If dsXML.GetXmlSchema.ToString.IndexOf("CFeCanc") > 0 Then
                        ' The cancellation file is named after the key in chCanc. For example, a
                        ' cancellation of key K becomes "CFeCanc" + K + ".xml".
                        Dim strNomeArquivo As String = "CFeCanc" + Right(CStr(dsXML.Tables("infCFe").Rows(0).Item("chCanc")), 44).ToString + ".xml"
                        Dim strArquivoDestino As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeArquivo)
                        ' The rename runs only when the current name differs. Any other file that
                        ' already has the target name is deleted first, because RenameFile fails
                        ' when the target exists. That earlier copy of the same key is replaced.
                        If Not My.Computer.FileSystem.GetFileInfo(FileName.ToString).Name = strNomeArquivo Then
                            If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                                My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                            End If

                            My.Computer.FileSystem.RenameFile(FileName.ToString, strNomeArquivo)
                        End If

                    Else
                        Dim intXML As Int16 = 0
                        ' Only an envCFe batch sets intXML, to the number of rows in the CFe
                        ' table, which is one per coupon. Any other signed CF-e takes the
                        ' single-file branch below.
                        If dsXML.GetXmlSchema.ToString.IndexOf("envCFe") > 0 Then intXML = CShort(dsXML.Tables("CFe").Rows.Count)

                        If intXML > 0 Then
                            For loop1 As Integer = 0 To intXML - 1
                                ' The batch is reloaded for each coupon. The coupons are taken by
                                ' position as the children of the fourth child node of the root
                                ' element, so that layout is required.
                                Dim xmlDoc As New XmlDocument()
                                xmlDoc.Load(FileName.ToString)

                                Dim xmlDoc02 As New XmlDocument()
                                xmlDoc02.LoadXml(xmlDoc.DocumentElement.ChildNodes(3).ChildNodes(loop1).OuterXml)

                                Dim strNomeXML As String = String.Empty
                                If xmlDoc02.DocumentElement.Name = "CFe" Then
                                    ' Row loop1 of infCFe is paired with the coupon node at
                                    ' position loop1, so both are assumed to follow the same
                                    ' document order.
                                    strNomeXML = "CFe" + Right(dsXML.Tables("infCFe").Rows(loop1).Item("Id").ToString, 44).ToString + ".xml"

                                ElseIf xmlDoc02.DocumentElement.Name = "CFeCanc" Then
                                    strNomeXML = "CFeCanc" + Right(CStr(dsXML.Tables("infCFe").Rows(0).Item("chCanc")), 44).ToString + ".xml"

                                End If
                                Dim strArquivoXML As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeXML)

                                If My.Computer.FileSystem.FileExists(strArquivoXML) Then
                                    My.Computer.FileSystem.DeleteFile(strArquivoXML)
                                End If

                                ' UTF8Encoding(False) writes the split file without a byte-order
                                ' mark.
                                Dim doctxt As New XmlTextWriter(strArquivoXML, New UTF8Encoding(False))
                                xmlDoc02.WriteTo(doctxt)
                                doctxt.Close()
                            Next

                            ' The batch file is deleted only after every coupon has been written,
                            ' so the parsing pass sees only the files for single coupons.
                            My.Computer.FileSystem.DeleteFile(FileName.ToString)

                        Else
                            ' A single signed CF-e becomes "CFe" plus the last 44 characters of
                            ' its infCFe Id.
                            Dim strNomeArquivo As String = "CFe" + Right(dsXML.Tables("infCFe").Rows(0).Item("Id").ToString, 44).ToString + ".xml"
                            Dim strArquivoDestino As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeArquivo)
                            If Not My.Computer.FileSystem.GetFileInfo(FileName.ToString).Name = strNomeArquivo Then
                                If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                                    My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                                End If

                                My.Computer.FileSystem.RenameFile(FileName.ToString, strNomeArquivo)
                            End If
                        End If
                    End If

                ElseIf blnCTe Then
                    ' A signed CT-e becomes "CTe" plus the last 44 characters of its infCTe Id,
                    ' and replaces any file that already has that name.
                    Dim strNomeArquivo As String = "CTe" + Right(dsXML.Tables("infCTe").Rows(0).Item("Id").ToString, 44).ToString + ".xml"
                    Dim strArquivoDestino As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeArquivo)
                    If Not My.Computer.FileSystem.GetFileInfo(FileName.ToString).Name = strNomeArquivo Then
                        If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                            My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                        End If

                        My.Computer.FileSystem.RenameFile(FileName.ToString, strNomeArquivo)
                    End If

                ElseIf blnNFe Then
                    ' Signed NF-e cancellation files are deleted here. Cancellation files in this
                    ' run therefore never reach the parsing pass.
                    If dsXML.GetXmlSchema.ToString.ToLower.IndexOf("cancnfe") > 0 Then
                        My.Computer.FileSystem.DeleteFile(FileName.ToString)
                    Else
                        ' A signed NF-e becomes "NFe" plus the last 44 characters of its infNFe
                        ' Id.
                        Dim strNomeArquivo As String = "NFe" + Right(dsXML.Tables("infNFe").Rows(0).Item("Id").ToString, 44).ToString + ".xml"
                        Dim strArquivoDestino As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeArquivo)
                        If Not My.Computer.FileSystem.GetFileInfo(FileName.ToString).Name = strNomeArquivo Then
                            If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                                My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                            End If

                            My.Computer.FileSystem.RenameFile(FileName.ToString, strNomeArquivo)
                        End If
                    End If

                ElseIf blnCCe Then
                    ' A CC-e is named after the key of the note it refers to, not after its own
                    ' event. Two events for the same note therefore get the same name, and the one
                    ' processed later replaces the earlier file.
                    Dim strNomeArquivo As String = "CCe" + Right(dsXML.Tables("infEvento").Rows(0).Item("chNFe").ToString, 44).ToString + ".xml"
                    Dim strArquivoDestino As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), strNomeArquivo)
                    If Not My.Computer.FileSystem.GetFileInfo(FileName.ToString).Name = strNomeArquivo Then
                        If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                            My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                        End If

                        My.Computer.FileSystem.RenameFile(FileName.ToString, strNomeArquivo)
                    End If

                ElseIf blnNFSe Then
                    ' An NFS-e file can hold several notes. Each note is written to its own file
                    ' by serialising a new NFSE whose Nfse array has exactly one element.
                    Dim objNFSEXML As SollaVia.Modelos.NFSE = DeserializaNFSe(FileName.ToString)

                    ' Despite its name, blnDeleta = True means the original file is kept. It is
                    ' set only when a file with a single note gets its own path back as the new
                    ' name. That file has just been rewritten in place, and deleting it would lose
                    ' the note.
                    Dim blnDeleta As Boolean = False
                    If objNFSEXML.Nfse.Count > 0 Then
                        For loop1 As Integer = 0 To objNFSEXML.Nfse.Count - 1
                            Dim objNFSEXML_Nfse As New SollaVia.Modelos.NFSE
                            objNFSEXML_Nfse.Nfse = New SollaVia.Modelos.NFSENfse(0) {}
                            objNFSEXML_Nfse.Nfse(0) = objNFSEXML.Nfse(loop1)
                            ' For example, note number 15 with verification code AB12 goes to
                            ' NFSe_15_AB12.xml in the same folder. CaminhoNaPasta throws if either
                            ' value contains a character that file names do not allow.
                            Dim strNovoArquivo As String = CaminhoNaPasta(System.IO.Path.GetDirectoryName(FileName.ToString), "NFSe_" + Convert.ToString(objNFSEXML_Nfse.Nfse(0).IdentificacaoNfse.Numero) + "_" + Convert.ToString(objNFSEXML_Nfse.Nfse(0).IdentificacaoNfse.CodigoVerificacao) + ".xml")

                            Dim serializadorDoc = New System.Xml.Serialization.XmlSerializer(objNFSEXML_Nfse.GetType)
                            Dim [NameSpace] = New System.Xml.Serialization.XmlSerializerNamespaces
                            ' FileName is a full path and strNovoArquivo is the folder plus a
                            ' separator plus the name, so the plain string comparison matches only
                            ' when the names match exactly.
                            If FileName.ToString = strNovoArquivo Then
                                If objNFSEXML.Nfse.Count = 1 Then blnDeleta = True
                            End If

                            ' FileMode.CreateNew fails when the file exists, so any file that
                            ' already has the target name is deleted first.
                            If System.IO.File.Exists(strNovoArquivo) Then
                                System.IO.File.Delete(strNovoArquivo)
                            End If
                            Using objeto = New System.IO.FileStream(strNovoArquivo, System.IO.FileMode.CreateNew)
                                Using escrever = System.Xml.XmlWriter.Create(objeto)
                                    serializadorDoc.Serialize(escrever, objNFSEXML_Nfse, [NameSpace], "")
                                End Using
                            End Using
                        Next

                    End If

                    ' The original file is removed after splitting unless it was rewritten in
                    ' place as the only note.
                    If blnDeleta = False Then
                        My.Computer.FileSystem.DeleteFile(FileName.ToString)
                    End If

                Else
                    ' Files that are unsigned, unreadable or unrecognised are deleted outright, so
                    ' the parsing pass never sees them.
                    My.Computer.FileSystem.DeleteFile(FileName.ToString)
                End If
            Next

        Catch ex As Exception
            ' One failure stops the processing of the remaining files. Files already renamed or
            ' split keep their new names.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a processed file to diretorio_entrada/Armazenamento/&lt;kind&gt;/&lt;same name&gt;
    ''' and leaves the source in place. The kind is the first three characters of the name, or four
    ''' when those are "NFS". With the names AjustaArquivosXML produces, "CFeCanc…" goes to CFe and
    ''' "NFSe_…" goes to NFSe.
    ''' </summary>
    Public Sub FazBackupArquivo(pstrArquivo As String) Implements IImportaXML.FazBackupArquivo
        Try
            Dim strArquivo As String = My.Computer.FileSystem.GetFileInfo(pstrArquivo).Name

            Dim strTipoDocumento As String = Left(strArquivo, 3)
            If strTipoDocumento = "NFS" Then strTipoDocumento = Left(strArquivo, 4)

            Dim strArquivoDestino As String = SollaVia.Modelos.RalvatraInfo.diretorio_entrada + Path.DirectorySeparatorChar + "Armazenamento" + Path.DirectorySeparatorChar + strTipoDocumento + Path.DirectorySeparatorChar + strArquivo

            ' A missing folder is created. When the folder exists, an older copy with the same
            ' name is deleted first, because File.Copy without overwrite throws when the target
            ' exists. A new folder cannot hold such a copy.
            If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(strArquivoDestino)) = False Then
                My.Computer.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(strArquivoDestino))
            Else
                If My.Computer.FileSystem.FileExists(strArquivoDestino) Then
                    My.Computer.FileSystem.DeleteFile(strArquivoDestino)
                End If
            End If

            System.IO.File.Copy(pstrArquivo, strArquivoDestino)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The emitter is checked first, so a note the client issued to itself counts as "S". When
    ''' neither the emitter nor the destinatário matches, the method returns False and TipoNota
    ''' keeps the value derived from tpNF.
    ''' </summary>
    Public Function ValidacaoXML(ByRef pNFe As Modelos.ImportacaoNFe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Dim blnValido As Boolean = False
            If pNFe.CnpjCpfEmitente = RalvatraInfo.cnpj_perfil_cliente Then
                pNFe.TipoNota = "S"
                blnValido = True
            Else
                If pNFe.CnpjCpfDestinatario = RalvatraInfo.cnpj_perfil_cliente Then
                    pNFe.TipoNota = "E"
                    blnValido = True
                End If
            End If

            Return blnValido

        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML (NF-e) - " + ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' A CF-e is accepted only when the client issued it. The destinatário is not considered, and
    ''' no direction is set.
    ''' </summary>
    Public Function ValidacaoXML(ByRef pCFe As Modelos.ImportacaoCFe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Dim blnValido As Boolean = False
            If pCFe.CnpjCpfEmitente = RalvatraInfo.cnpj_perfil_cliente Then
                blnValido = True
            End If

            Return blnValido

        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML (CF-e) - " + ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' When the client is the emitter, TipoNota still holds the raw tpCTe code: "2" becomes "E" and
    ''' any other code becomes "S". A second call would see "E" or "S" and turn both into "S", so it
    ''' must run once for each item.
    ''' </summary>
    Public Function ValidacaoXML(ByRef pCTe As Modelos.ImportacaoCTe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Dim blnValido As Boolean = False
            If pCTe.CnpjCpfEmitente = RalvatraInfo.cnpj_perfil_cliente Then
                If pCTe.TipoNota = "2" Then
                    pCTe.TipoNota = "E"
                Else
                    pCTe.TipoNota = "S"
                End If

                blnValido = True
            Else
                ' TipoNota is set to "E" before the taker test, so it stays "E" even when the
                ' method returns False.
                pCTe.TipoNota = "E"

                Dim strToma As String = String.Empty

                If Not String.IsNullOrEmpty(pCTe.Toma03) Then
                    strToma = pCTe.Toma03
                Else
                    If Not String.IsNullOrEmpty(pCTe.Toma3) Then
                        strToma = pCTe.Toma3
                    Else
                        If Not String.IsNullOrEmpty(pCTe.Toma4) Then strToma = pCTe.Toma4
                    End If
                End If

                ' The taker code picks which party must be the client: 0 remetente, 1 expedidor, 2
                ' recebedor, 3 destinatário, 4 terceiro. For example, code "3" is accepted only
                ' when CnpjCpfDestinatario equals the profile CNPJ.
                If strToma = "0" Then
                    If pCTe.CnpjCpfRemetente = RalvatraInfo.cnpj_perfil_cliente Then
                        blnValido = True
                    End If
                ElseIf strToma = "1" Then
                    If pCTe.CnpjCpfExpedidor = RalvatraInfo.cnpj_perfil_cliente Then
                        blnValido = True
                    End If
                ElseIf strToma = "2" Then
                    If pCTe.CnpjCpfRecebedor = RalvatraInfo.cnpj_perfil_cliente Then
                        blnValido = True
                    End If
                ElseIf strToma = "3" Then
                    If pCTe.CnpjCpfDestinatario = RalvatraInfo.cnpj_perfil_cliente Then
                        blnValido = True
                    End If
                ElseIf strToma = "4" Then
                    If pCTe.CnpjCpfTerceiro = RalvatraInfo.cnpj_perfil_cliente Then
                        blnValido = True
                    End If
                Else
                    ' Without a recognised taker code, only model 67 can still match, through
                    ' CnpjCpfTomador. BuscaArquivoXMLImportacao filled that field or defaulted it
                    ' to the remetente.
                    If pCTe.Modelo = "67" Then
                        If pCTe.CnpjCpfTomador = RalvatraInfo.cnpj_perfil_cliente Then
                            blnValido = True
                        End If
                    End If
                End If

            End If

            Return blnValido

        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML (CT-e) - " + ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Accepts an event only when its note has a non-suspended xml_receita row for this profile.
    ''' Passing False lets the lookup match rows of any tipo. When found, the note number, series,
    ''' issue date, contingency and customer name are copied from that row into the event.
    ''' ImportacaoXML(CCe) writes them into the event's own row.
    ''' </summary>
    Public Function ValidacaoXML(ByRef pCCe As Modelos.ImportacaoCCe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Dim blnValido As Boolean = False

            Dim intIndice As Integer = RetornaIndiceNFeSaida(pCCe.ChaveNFe, False)
            If intIndice > 0 Then
                Dim strsql As String = "select * from xml_receita x where x.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString + " and x.id_xml_receita = " + intIndice.ToString()
                Dim cmd As MySqlCommand = DataBase.CriarCommand(strsql, "<db_user>", "<db_password>")
                Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                    If reader.Read Then
                        pCCe.NotaFiscal = Convert.ToInt32(reader("nota_fiscal"))
                        pCCe.Serie = Convert.ToInt16(reader("nf_serie"))
                        pCCe.DataEmissao = Convert.ToDateTime(reader("data_emissao"))
                        pCCe.Contingencia = Convert.ToInt16(reader("contingencia"))
                        pCCe.NomeCliente = Convert.ToString(reader("nome_cliente"))
                    End If
                End Using

                blnValido = True
            End If

            Return blnValido

        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML (CC-e) - " + ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' The prestador is checked first. A note in which the client is both prestador and tomador
    ''' gets Tipo "P".
    ''' </summary>
    Public Function ValidacaoXML(ByRef pNFSe As Modelos.ImportacaoNFSe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Dim blnValido As Boolean = False
            If pNFSe.PrestadorCnpj = RalvatraInfo.cnpj_perfil_cliente Then
                pNFSe.Tipo = "P"
                blnValido = True

            ElseIf pNFSe.TomadorCnpj = RalvatraInfo.cnpj_perfil_cliente Then
                pNFSe.Tipo = "T"
                blnValido = True

            End If

            Return blnValido

        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML (NFS-e) - " + ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the direction that ValidacaoXML(NFe) or the tpNF mapping left in TipoNota. Any
    ''' other value returns without writing anything.
    ''' </summary>
    Public Sub ImportacaoXML(ByVal pNFe As Modelos.ImportacaoNFe) Implements IImportaXML.ImportacaoXML
        Try
            If pNFe.TipoNota = "E" Then
                Call ImportacaoXMLEntrada(pNFe)
            ElseIf pNFe.TipoNota = "S" Then
                Call ImportacaoXMLSaida(pNFe)
            End If
        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML (NF-e) - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates the incoming note in manifestacaodestinatario, matched by access key. The
    ''' insert sets the remaining columns to fixed literal values. The update rewrites only the note
    ''' data and the XML, and leaves those columns and cnpjdestinatario as they were.
    ''' </summary>
    Private Sub ImportacaoXMLEntrada(ByVal pNFe As Modelos.ImportacaoNFe)
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceNFeEntrada(pNFe.ChaveNFe)

            If intIndice = 0 Then
                strSQL = "insert into manifestacaodestinatario (id_perfil_cliente, chavenfe, dataemissao, cnpjcpfemitente, nomeemitente," +
                                 " tiponf, valornf, tipoevento, statusretorno, descricaostatusretorno, statusdownloadretorno, protocolo," +
                                 " cnpjdestinatario, xmldownload) values" +
                                 " (" + RalvatraInfo.id_perfil_cliente.ToString() + "," +
                                  " @chavenfe," +
                                  " @dataemissao," +
                                  " @cnpjcpfemitente," +
                                  " @nomeemitente," +
                                  " '1'," +
                                  " " + pNFe.ValorNotaFiscal.ToString().Replace(",", ".") + "," +
                                  " '210200'," +
                                  " '135'," +
                                  " 'Evento registrado e vinculado a NF-e'," +
                                  " '138'," +
                                  " @protocolo," +
                                  " @cnpjdestinatario," +
                                  " @xmldownload)"
                lstParametros.Add(CriaParametro("@chavenfe", pNFe.ChaveNFe))
                ' Dates are sent as yyyy-MM-dd text, so the stored value does not depend on the
                ' date format of the current culture.
                lstParametros.Add(CriaParametro("@dataemissao", pNFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpjcpfemitente", pNFe.CnpjCpfEmitente.ToString()))
                lstParametros.Add(CriaParametro("@nomeemitente", pNFe.RazaoSocialEmitente.ToString()))
                lstParametros.Add(CriaParametro("@protocolo", pNFe.Protocolo))
                lstParametros.Add(CriaParametro("@cnpjdestinatario", pNFe.CnpjCpfDestinatario.ToString))
                lstParametros.Add(CriaParametro("@xmldownload", pNFe.ArquivoXml))
            Else
                strSQL = "update manifestacaodestinatario" +
                         " set dataemissao = @dataemissao," +
                         " cnpjcpfemitente = @cnpjcpfemitente," +
                         " nomeemitente = @nomeemitente," +
                         " valornf = " + pNFe.ValorNotaFiscal.ToString().Replace(",", ".") + "," +
                         " protocolo = @protocolo," +
                         " xmldownload = @xmldownload" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString +
                         " and id_manifestacaodestinatario = " + intIndice.ToString
                lstParametros.Add(CriaParametro("@dataemissao", pNFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpjcpfemitente", pNFe.CnpjCpfEmitente.ToString))
                lstParametros.Add(CriaParametro("@nomeemitente", pNFe.RazaoSocialEmitente.ToString))
                lstParametros.Add(CriaParametro("@protocolo", pNFe.Protocolo.ToString))
                lstParametros.Add(CriaParametro("@xmldownload", pNFe.ArquivoXml))
            End If

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXMLEntrada (NF-e) - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates the outgoing note in xml_receita. The lookup skips suspended rows, so a
    ''' note whose only row is suspended gets a new row here.
    ''' </summary>
    Private Sub ImportacaoXMLSaida(ByVal pNFe As Modelos.ImportacaoNFe)
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceNFeSaida(pNFe.ChaveNFe, False)

            If intIndice = 0 Then
                ' On insert, the one @xml parameter fills both nfe_envio_xml and nfe_retorno_xml.
                ' The customer columns come from the destinatário fields, and the remaining
                ' columns get fixed literals.
                strSQL = "insert into xml_receita (id_perfil_cliente, nf_serie, tipo_ambiente, nota_fiscal, data_emissao, cnpj," +
                         " nome_cliente, chave_nfe, nfe_envio_xml, nfe_retorno_xml, nro_protocolo, lote, nfe_envio_status," +
                         " nfe_retorno_status, envio_inicio, envio_tentativas, recibo_envio, recibo_data, contingencia) values" +
                         " (" + RalvatraInfo.id_perfil_cliente.ToString + "," +
                         " " + pNFe.Serie.ToString + "," +
                         " 1," +
                         " " + pNFe.NotaFiscal.ToString + "," +
                         " @data_emissao," +
                         " @cnpj," +
                         " @nome_cliente," +
                         " @chave_nfe," +
                         " @xml," +
                         " @xml," +
                         " @protocolo," +
                         " 0," +
                         " 100," +
                         " 100," +
                         " now()," +
                         " 1," +
                         " null," +
                         " null," +
                         " 1)"
                lstParametros.Add(CriaParametro("@data_emissao", pNFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpj", pNFe.CnpjCpfDestinatario))
                lstParametros.Add(CriaParametro("@nome_cliente", pNFe.RazaoSocialDestinatario))
                lstParametros.Add(CriaParametro("@chave_nfe", pNFe.ChaveNFe))
                lstParametros.Add(CriaParametro("@xml", pNFe.ArquivoXml))
                lstParametros.Add(CriaParametro("@protocolo", pNFe.Protocolo))
            Else
                ' The update leaves the protocol, the status columns and nfe_retorno_xml as they
                ' were, and rewrites only the note data and nfe_envio_xml.
                strSQL = "update xml_receita" +
                         " set nf_serie = " + pNFe.Serie.ToString + "," +
                         " nota_fiscal = " + pNFe.NotaFiscal.ToString + "," +
                         " data_emissao = @data_emissao," +
                         " cnpj = @cnpj," +
                         " nome_cliente = @nome_cliente," +
                         " nfe_envio_xml = @xml" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() +
                         " and id_xml_receita = " + intIndice.ToString()
                lstParametros.Add(CriaParametro("@data_emissao", pNFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpj", pNFe.CnpjCpfDestinatario))
                lstParametros.Add(CriaParametro("@nome_cliente", pNFe.RazaoSocialDestinatario))
                lstParametros.Add(CriaParametro("@xml", pNFe.ArquivoXml))
            End If

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXMLSaida (NF-e) - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates a CF-e row, matched by ChaveCFe. Because a cancellation carries the
    ''' sale's key, it updates that sale's row: cancelada is set and arquivo_xml is replaced with
    ''' the cancellation XML.
    ''' </summary>
    Public Sub ImportacaoXML(pCFe As Modelos.ImportacaoCFe) Implements IImportaXML.ImportacaoXML
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceCFe(pCFe.ChaveCFe)
            ' A cancelled coupon is stored as -1, the numeric value of Visual Basic True, and any
            ' other coupon as 0.
            Dim bytCancelada As Int16 = 0
            If pCFe.Cancelada Then bytCancelada = -1

            If intIndice = 0 Then
                strSQL = "insert into cfe (id_perfil_cliente, chave_cfe, modelo, cupomfiscal, seriesat, data_emissao, cancelada, " +
                         "cnpj_cliente, nome_cliente, arquivo_xml) values" +
                         " (" + RalvatraInfo.id_perfil_cliente.ToString() + "," +
                         " @chave_cfe," +
                         " @modelo," +
                         " " + pCFe.CupomFiscal.ToString + "," +
                         " @seriesat," +
                         " @data_emissao, " +
                         " " + bytCancelada.ToString() + "," +
                         " @cnpj_cliente," +
                         " @nome_cliente," +
                         " @arquivo_xml)"
                lstParametros.Add(CriaParametro("@chave_cfe", pCFe.ChaveCFe))
                lstParametros.Add(CriaParametro("@modelo", pCFe.Modelo))
                lstParametros.Add(CriaParametro("@seriesat", pCFe.SerieSat.ToString))
                lstParametros.Add(CriaParametro("@data_emissao", pCFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpj_cliente", pCFe.CnpjCpfDestinatario))
                lstParametros.Add(CriaParametro("@nome_cliente", pCFe.RazaoSocialDestinatario))
                lstParametros.Add(CriaParametro("@arquivo_xml", pCFe.ArquivoXml))
            Else
                strSQL = "update cfe" +
                         " set modelo = @modelo," +
                         " cupomfiscal = " + pCFe.CupomFiscal.ToString + "," +
                         " seriesat = @seriesat," +
                         " data_emissao = @data_emissao," +
                         " cancelada = " + bytCancelada.ToString + ", " +
                         " cnpj_cliente = @cnpj_cliente," +
                         " nome_cliente = @nome_cliente," +
                         " arquivo_xml = @arquivo_xml" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() +
                         " and id_cfe = " + intIndice.ToString()
                lstParametros.Add(CriaParametro("@modelo", pCFe.Modelo))
                lstParametros.Add(CriaParametro("@seriesat", pCFe.SerieSat))
                lstParametros.Add(CriaParametro("@data_emissao", pCFe.DataEmissao.ToString("yyyy-MM-dd")))
                lstParametros.Add(CriaParametro("@cnpj_cliente", pCFe.CnpjCpfDestinatario))
                lstParametros.Add(CriaParametro("@nome_cliente", pCFe.RazaoSocialDestinatario))
                lstParametros.Add(CriaParametro("@arquivo_xml", pCFe.ArquivoXml))
            End If

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML (CF-e) - " + ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates a CT-e row, matched by ChaveCTe. For entries, the destinatário fields on
    ''' the passed object are overwritten with the emitter's, so cnpj_cliente and nome_cliente hold
    ''' the emitter. The caller sees that change afterwards.
    ''' </summary>
    Public Sub ImportacaoXML(pCTe As Modelos.ImportacaoCTe) Implements IImportaXML.ImportacaoXML
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceCTe(pCTe.ChaveCTe)

            If pCTe.TipoNota = "E" Then
                pCTe.CnpjCpfDestinatario = pCTe.CnpjCpfEmitente
                pCTe.RazaoSocialDestinatario = pCTe.RazaoSocialEmitente
            End If

            If intIndice = 0 Then
                strSQL = "insert into cte (id_perfil_cliente, chave_cte, modelo, tipo_nota, nota_fiscal, serie, data_emissao, " +
                         "cnpj_cliente, nome_cliente, arquivo_xml) values" +
                         " (" + RalvatraInfo.id_perfil_cliente.ToString() + "," +
                         " @chave_cte," +
                         " @modelo," +
                         "@tipo_nota," +
                         " " + pCTe.NotaFiscal.ToString + "," +
                         " " + pCTe.Serie.ToString + "," +
                         " @data_emissao, " +
                         " @cnpj_cliente," +
                         " @nome_cliente," +
                         " @arquivo_xml)"
                ' @chave_cte is added only for the insert, so an update keeps the stored key. The
                ' six parameters added after the If serve both statements.
                lstParametros.Add(CriaParametro("@chave_cte", pCTe.ChaveCTe))
            Else
                strSQL = "update cte" +
                         " set modelo = @modelo," +
                         " tipo_nota = @tipo_nota," +
                         " nota_fiscal = " + pCTe.NotaFiscal.ToString + "," +
                         " serie = " + pCTe.Serie.ToString + "," +
                         " data_emissao = @data_emissao," +
                         " cnpj_cliente = @cnpj_cliente," +
                         " nome_cliente = @nome_cliente," +
                         " arquivo_xml = @arquivo_xml" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() +
                         " and id_cte = " + intIndice.ToString()
            End If
            lstParametros.Add(CriaParametro("@modelo", pCTe.Modelo))
            lstParametros.Add(CriaParametro("@tipo_nota", pCTe.TipoNota))
            lstParametros.Add(CriaParametro("@data_emissao", pCTe.DataEmissao.ToString("yyyy-MM-dd")))
            lstParametros.Add(CriaParametro("@cnpj_cliente", pCTe.CnpjCpfDestinatario))
            lstParametros.Add(CriaParametro("@nome_cliente", pCTe.RazaoSocialDestinatario))
            lstParametros.Add(CriaParametro("@arquivo_xml", pCTe.ArquivoXml))

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML (CT-e) - " + ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Stores the event as its own xml_receita row with tipo '3', separate from the note's row.
    ''' Passing True makes the lookup match only tipo-3 rows for the key, so later events for the
    ''' same note update that one row. This overload reads the fields that ValidacaoXML(CCe) filled.
    ''' </summary>
    Public Sub ImportacaoXML(pCCe As Modelos.ImportacaoCCe) Implements IImportaXML.ImportacaoXML
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceNFeSaida(pCCe.ChaveNFe, True)

            If intIndice = 0 Then
                strSQL = "insert into xml_receita (id_perfil_cliente, data_emissao, nota_fiscal, nf_serie, chave_nfe, " +
                         "contingencia, cnpj, nome_cliente, tipo, tipo_ambiente, envio_fim, nfe_retorno_status, nfe_envio_xml, nfe_retorno_xml) values" +
                         " (" + RalvatraInfo.id_perfil_cliente.ToString() + "," +
                         " @data_emissao," +
                         " " + pCCe.NotaFiscal.ToString() + "," +
                         " " + pCCe.Serie.ToString() + "," +
                         "@chave_nfe," +
                         " " + pCCe.Contingencia.ToString + "," +
                         " @cnpj," +
                         "@nome_cliente," +
                         "3, " +
                         " " + pCCe.Ambiente.ToString() + "," +
                         " now(), " +
                         " @status_retorno," +
                         " ''," +
                         " @xml)"
                ' @status_retorno is used only by the insert. An update leaves nfe_retorno_status
                ' as it was.
                lstParametros.Add(CriaParametro("@status_retorno", pCCe.StatusRetorno.ToString()))
            Else
                strSQL = "update xml_receita" +
                         " set data_emissao = @data_emissao," +
                         " nota_fiscal = " + pCCe.NotaFiscal.ToString + "," +
                         " nf_serie = " + pCCe.Serie.ToString() + "," +
                         " chave_nfe = @chave_nfe," +
                         " cnpj = @cnpj," +
                         " nome_cliente = @nome_cliente," +
                         " tipo = '3'," +
                         " nfe_retorno_xml = @xml" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString +
                         " and id_xml_receita = " + intIndice.ToString
            End If
            lstParametros.Add(CriaParametro("@data_emissao", pCCe.DataEmissao.ToString("yyyy-MM-dd")))
            lstParametros.Add(CriaParametro("@chave_nfe", pCCe.ChaveNFe))
            ' The cnpj column receives the client profile's own CNPJ, not the CNPJDest read from
            ' the event.
            lstParametros.Add(CriaParametro("@cnpj", RalvatraInfo.cnpj_perfil_cliente))
            lstParametros.Add(CriaParametro("@nome_cliente", pCCe.NomeCliente))
            lstParametros.Add(CriaParametro("@xml", pCCe.ArquivoXml))

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML (CC-e) - " + ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates an NFS-e row, matched only by CodigoVerificacao within the profile. Tipo
    ''' comes from ValidacaoXML(NFSe).
    ''' </summary>
    Public Sub ImportacaoXML(pNFSe As Modelos.ImportacaoNFSe) Implements IImportaXML.ImportacaoXML
        Try
            Dim strSQL As String = String.Empty
            Dim lstParametros As New List(Of MySqlParameter)
            Dim intIndice As Integer = RetornaIndiceNFSe(pNFSe.CodigoVerificacao)

            If intIndice = 0 Then
                strSQL = "insert into nfse (id_perfil_cliente, tipo, codigoverificacao, numero, dataemissao, codigotributacao, " +
                         "prestadornome, prestadorcnpj, tomadornome, tomadorcnpj, arquivoxml) values" +
                         " (" + RalvatraInfo.id_perfil_cliente.ToString() + "," +
                         " @tipo," +
                         " @codigoverificacao," +
                         " " + pNFSe.Numero.ToString() + "," +
                         "@dataemissao," +
                         " @codigotributacao," +
                         " @prestadornome," +
                         " @prestadorcnpj," +
                         " @tomadornome," +
                         " @tomadorcnpj," +
                         " @arquivoxml)"
            Else
                strSQL = "update nfse" +
                         " set tipo = @tipo," +
                         " codigoverificacao = @codigoverificacao," +
                         " numero = " + pNFSe.Numero.ToString() + "," +
                         " dataemissao = @dataemissao," +
                         " codigotributacao = @codigotributacao," +
                         " prestadornome = @prestadornome," +
                         " prestadorcnpj = @prestadorcnpj," +
                         " tomadornome = @tomadornome," +
                         " tomadorcnpj = @tomadorcnpj," +
                         " arquivoxml = @arquivoxml" +
                         " where id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString +
                         " and id_nfse = " + intIndice.ToString
            End If
            lstParametros.Add(CriaParametro("@tipo", pNFSe.Tipo))
            lstParametros.Add(CriaParametro("@codigoverificacao", pNFSe.CodigoVerificacao))
            lstParametros.Add(CriaParametro("@dataemissao", pNFSe.DataEmissao.ToString("yyyy-MM-dd")))
            lstParametros.Add(CriaParametro("@codigotributacao", pNFSe.CodigoTributacaoMunicipio))
            lstParametros.Add(CriaParametro("@prestadornome", pNFSe.PrestadorNome))
            lstParametros.Add(CriaParametro("@prestadorcnpj", pNFSe.PrestadorCnpj))
            lstParametros.Add(CriaParametro("@tomadornome", pNFSe.TomadorNome))
            lstParametros.Add(CriaParametro("@tomadorcnpj", pNFSe.TomadorCnpj))
            lstParametros.Add(CriaParametro("@arquivoxml", pNFSe.ArquivoXml))

            If Not String.IsNullOrEmpty(strSQL) Then Call ExecuteSQL(strSQL, lstParametros.ToArray)

        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML (NFS-e) - " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the id of the manifestacaodestinatario row with this key, or 0 when none exists. The
    ''' query has no aggregate, so Read returns False when nothing matches. When several rows match,
    ''' the first returned is used.
    ''' </summary>
    Private Function RetornaIndiceNFeEntrada(ByVal pstrChave As String) As Integer
        Try
            Dim intRetorno As Integer = 0
            Dim strSQL As String = "select coalesce(m.id_manifestacaodestinatario,0) as id from manifestacaodestinatario m where m.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and coalesce(m.chavenfe,'') = @chave "
            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, "<db_user>", "<db_password>")
            cmd.Parameters.Add(CriaParametro("@chave", pstrChave))
            Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                If reader.Read Then
                    If Convert.ToInt32(reader("id")) > 0 Then
                        intRetorno = CInt(reader("id"))
                    End If
                End If
            End Using

            Return intRetorno

        Catch ex As Exception
            Throw New Exception("Function: RetornaIndiceNFeEntrada() - " + ex.Message)
        End Try
    End Function
    Private Function RetornaIndiceNFeSaida(ByVal pstrChave As String, ByVal pblnCCe As Boolean) As Integer
        Try
            Dim intRetorno As Integer = 0
            ' Because of max(), the query always returns exactly one row. coalesce turns no match
            ' into 0, and several matches give the highest id. Suspended rows never count.
            Dim strSQL As String = "select coalesce(max(x.id_xml_receita),0) as id from xml_receita x where x.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and coalesce(x.chave_nfe,'') = @chave and coalesce(x.suspensa,0) = 0 "
            ' With pblnCCe True the search is limited to event rows (tipo '3'). False lets note
            ' rows and event rows match alike.
            If pblnCCe Then strSQL = strSQL + "and coalesce(x.tipo,'') = '3' "

            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, "<db_user>", "<db_password>")
            cmd.Parameters.Add(CriaParametro("@chave", pstrChave))
            Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                If reader.Read Then
                    If Convert.ToInt32(reader("id")) > 0 Then
                        intRetorno = CInt(reader("id"))
                    End If
                End If
            End Using

            Return intRetorno

        Catch ex As Exception
            Throw New Exception("Function: RetornaIndiceNFeSaida() - " + ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' Returns the first matching id_cfe, or 0 when Read finds no row. RetornaIndiceCTe and
    ''' RetornaIndiceNFSe follow the same pattern for their own tables.
    ''' </summary>
    Private Function RetornaIndiceCFe(ByVal pstrChave As String) As Integer
        Try
            Dim intRetorno As Integer = 0
            Dim strSQL As String = "select c.id_cfe from cfe c where c.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and coalesce(c.chave_cfe,'') = @chave"
            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, "<db_user>", "<db_password>")
            cmd.Parameters.Add(CriaParametro("@chave", pstrChave))
            Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                If reader.Read Then
                    If Not String.IsNullOrEmpty(CStr(reader("id_cfe"))) Then
                        intRetorno = CInt(reader("id_cfe"))
                    End If
                End If
            End Using

            Return intRetorno

        Catch ex As Exception
            Throw New Exception("Function: RetornaIndiceCFe - " + ex.Message)

        End Try
    End Function
    Private Function RetornaIndiceCTe(ByVal pstrChave As String) As Integer
        Try
            Dim intRetorno As Integer = 0
            Dim strSQL As String = "select c.id_cte from cte c where c.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and coalesce(c.chave_cte,'') = @chave"
            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, "<db_user>", "<db_password>")
            cmd.Parameters.Add(CriaParametro("@chave", pstrChave))
            Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                If reader.Read Then
                    If Not String.IsNullOrEmpty(CStr(reader("id_cte"))) Then
                        intRetorno = CInt(reader("id_cte"))
                    End If
                End If
            End Using

            Return intRetorno

        Catch ex As Exception
            Throw New Exception("Function: RetornaIndiceCTe - " + ex.Message)

        End Try
    End Function
    Private Function RetornaIndiceNFSe(ByVal pstrCodigoVerificacao As String) As Integer
        Try
            Dim intRetorno As Integer = 0
            Dim strSQL As String = "select c.id_nfse from nfse c where c.id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and coalesce(c.codigoverificacao,'') = @codigoverificacao"
            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, "<db_user>", "<db_password>")
            cmd.Parameters.Add(CriaParametro("@codigoverificacao", pstrCodigoVerificacao))
            Using reader As MySqlDataReader = DataBase.ExecuteReader(cmd)
                If reader.Read Then
                    If Not String.IsNullOrEmpty(CStr(reader("id_nfse"))) Then
                        intRetorno = CInt(reader("id_nfse"))
                    End If
                End If
            End Using

            Return intRetorno

        Catch ex As Exception
            Throw New Exception("Function: RetornaIndiceNFSe - " + ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Each ImportacaoXML path sends its statement and parameters through here. An empty statement
    ''' is skipped. The parameters are attached exactly as the caller built them.
    ''' </summary>
    Private Sub ExecuteSQL(pstrSQL As String, ParamArray pParametros() As MySqlParameter)
        Try
            If pstrSQL <> String.Empty Then
                Dim cmd As New MySqlCommand
                cmd = DataBase.CriarCommand(pstrSQL, "<db_user>", "<db_password>")
                cmd.Parameters.AddRange(pParametros)
                DataBase.ExecuteNonQuery(cmd)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: ExecuteSQL - " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Joins folder and name with the path separator. It throws when the name holds any character invalid
    ''' in a file name, path separators included, and the exception aborts the whole
    ''' AjustaArquivosXML run.
    ''' </summary>
    Private Function CaminhoNaPasta(pstrPasta As String, pstrNome As String) As String
        If pstrNome.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
            Throw New Exception("Nome de arquivo inválido: " + pstrNome)
        End If

        Return pstrPasta + Path.DirectorySeparatorChar + pstrNome
    End Function

    Private Function CriaParametro(pstrNome As String, pstrValor As String) As MySqlParameter
        ' A Nothing value is sent as an empty string. Model fields that were never filled, such as
        ' the destinatário of a CF-e without a dest block, are therefore stored as '' and not as
        ' NULL.
        Return New MySqlParameter(pstrNome, If(pstrValor, String.Empty))
    End Function

    ''' <summary>
    ''' The upper-case checks make the tests case-insensitive. When the text declares an ns2 prefix
    ''' ("NS2=" found) but contains no "&lt;ns2:Nfse&gt;" tag, every Nfse or NFSE open and close tag
    ''' gets the prefix, so "&lt;Nfse&gt;" becomes "&lt;ns2:Nfse&gt;". The file on disk is then
    ''' overwritten with the result, so the change remains for later reads.
    ''' </summary>
    Private Function DeserializaNFSe(pstrArquivo As String) As SollaVia.Modelos.NFSE
        Dim objNFSe As New SollaVia.Modelos.NFSE
        Try
            Dim serializer As New XmlSerializer(GetType(SollaVia.Modelos.NFSE))

            Dim strNFSe As String = RetornaXmlString(pstrArquivo)
            If strNFSe.ToUpper.IndexOf("<NS2:NFSE>") < 0 And strNFSe.ToUpper.IndexOf("NS2=") > 0 Then
                strNFSe = strNFSe.Replace("<Nfse", "<ns2:Nfse").Replace("</Nfse", "</ns2:Nfse").Replace("<NFSE", "<ns2:NFSE").Replace("</NFSE", "</ns2:NFSE")

                Dim doc As New XmlDocument
                doc.LoadXml(strNFSe)
                ' Encoding.UTF8 writes a byte-order mark, and Formatting.None adds no indentation
                ' to the rewritten file.
                Dim doctxt As New XmlTextWriter(pstrArquivo, System.Text.Encoding.UTF8)
                doctxt.Formatting = Formatting.None
                doc.Save(doctxt)
                doctxt.Close()
            End If

            ' Deserialising from the file rather than from strNFSe means the rewritten version is
            ' read whenever the rewrite happened.
            Using reader As New StreamReader(pstrArquivo)
                objNFSe = CType(serializer.Deserialize(reader), SollaVia.Modelos.NFSE)
            End Using

        Catch ex As Exception
            ' Any failure, including invalid XML after the prefix replacement, is raised again, so
            ' callers never receive an empty NFSE from a failed read.
            Throw New Exception("Sub: DeserializaNFSe - " + ex.Message)
        End Try

        Return objNFSe
    End Function
    ''' <summary>
    ''' Reads the whole file as one string. StreamReader detects a byte-order mark and otherwise
    ''' reads UTF-8.
    ''' </summary>
    Public Function RetornaXmlString(pXML As String) As String
        Dim strXML As String = String.Empty
        Using reader As New StreamReader(pXML)
            strXML = reader.ReadToEnd
        End Using

        Return strXML
    End Function

#End Region

End Class
