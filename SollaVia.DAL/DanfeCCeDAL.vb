' Reads a CC-e XML file, finds its NF-e and event in the xml_receita table, fills a DevExpress
' report with one DanfeCCeInfo row and exports it as a PDF next to the file; it can also mark
' stored CC-e events as suspended. RetornaDanfeCCe loads the file into a DataSet and queries
' xml_receita for the authorized NF-e (tipo 0). When the file has an nProt column, the query also
' fetches the matching event (tipo 3). It then calls RetornaConteudoXML once per report field, and
' each call reads row 0 of a named table in the DataSet it is given. The homepage and email
' branches share two fields, so their call order matters. Rows flagged by SuspendeCCe are left out
' of the lookup in RetornaDanfeCCe.
Imports SollaVia.Modelos
Imports DevExpress.Drawing
Imports DevExpress.XtraPrinting.Drawing
Imports System.Drawing
Imports System.Globalization

''' <summary>
''' Keeps no database connection or report between calls. Its only state is the two fields below,
''' which RetornaConteudoXML reads and writes while a DanfeCCeInfo is being built.
''' </summary>
Public Class DanfeCCeDAL : Implements IDanfeCCe

    ''' <summary>
    ''' strHomePage and strEmail are both passed to BuscaDadosHomePageEmail in the emit_homepage
    ''' branch. The emit_email branch only reads strEmail, so it returns what the last homepage
    ''' lookup left there, or an empty string if none has run on this instance yet.
    ''' </summary>
    Private strHomePage As String = String.Empty
    Private strEmail As String = String.Empty

    ''' <summary>
    ''' Fills pReport and writes the PDF to disk; nothing is returned. pstrArquivoXML must be a path
    ''' that DataSet.ReadXml can open, and the PDF is written in that file's folder. Any failure
    ''' becomes a plain Exception that keeps only the original message, so callers cannot tell
    ''' failures apart by exception type.
    ''' </summary>
    Public Sub RetornaDanfeCCe(ByVal pstrArquivoXML As String, ByRef pReport As DevExpress.XtraReports.UI.XtraReport) Implements IDanfeCCe.RetornaDanfeCCe

        Try
            ' The report binds to a list, so the single DanfeCCeInfo built below is wrapped in a
            ' one-item list.
            Dim objInformacoes As New List(Of Modelos.DanfeCCeInfo)
            Dim dsXMLCCe As New DataSet
            ' ReadXml creates one DataTable per repeated XML element, such as infEvento, detEvento
            ' or retEnvEvento. A column exists only if at least one element in the file carried
            ' it.
            dsXMLCCe.ReadXml(pstrArquivoXML)

            'Neste trecho, é verificado se o XML selecionador é válido para a emissão da DANFE
            If dsXMLCCe.Tables("infEvento") Is Nothing Then
                ' Every later step reads chNFe from infEvento, so a file without that table is
                ' rejected here, before any database access.
                Throw New Exception("O XML selecionado não é válido para a emissão da DANFE de CC-e")

            End If

            ' The base filter accepts only the authorized NF-e row: status 100 and tipo 0.
            Dim strWhere As String = "(x.nfe_retorno_status = 100 and x.tipo = 0)"
            ' A file with an nProt column also asks for the event row (status 135, tipo 3) that
            ' has the same protocol. The outer parentheses keep the OR inside the AND chain. For
            ' example, the result is "((status = 100 and tipo = 0) or (status = 135 And tipo = 3
            ' And nro_protocolo = @nProt))", so the client, suspensa and chave_nfe conditions
            ' apply to both branches.
            If Not dsXMLCCe.Tables("infEvento").Columns("nProt") Is Nothing Then
                strWhere += " or (x.nfe_retorno_status = 135 And x.tipo = 3 And x.nro_protocolo = @nProt)"
                strWhere = "(" + strWhere + ")"

            End If

            ' The client profile id is concatenated into the SQL text, while the key and protocol
            ' go in as parameters. The chave_nfe value is taken as it appears in the file's chNFe
            ' element.
            Dim strSQL As String = "select x.tipo, x.nfe_envio_xml, x.nfe_retorno_xml " _
                                & "from xml_receita x " _
                                & "where x.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " _
                                & "and " & strWhere & " " _
                                & "and x.suspensa = 0 " _
                                & "and chave_nfe = @chNFe "

            Dim dsNFe As New DataSet
            Dim dsEvento As New DataSet
            Dim cmm As MySql.Data.MySqlClient.MySqlCommand = DataBase.CriarCommand(strSQL, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            ' Takes chNFe from row 0 of infEvento. The check above only proves the table exists,
            ' so a table with no rows makes Rows(0) throw, and that error is rethrown by the
            ' Catch.
            cmm.Parameters.AddWithValue("@chNFe", dsXMLCCe.Tables("infEvento").Rows(0)("chNFe").ToString)
            If Not dsXMLCCe.Tables("infEvento").Columns("nProt") Is Nothing Then
                ' infEvento may contain rows without nProt, so only rows that have a value are
                ' searched, and the first one is used. If every nProt is null, Select returns an
                ' empty array and (0) throws.
                cmm.Parameters.AddWithValue("@nProt", dsXMLCCe.Tables("infEvento").Select("nProt is not null")(0)("nProt").ToString())

            End If

            Using dtr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmm)
                While dtr.Read()
                    ' The tipo column chooses the target DataSet: tipo 0 loads the NF-e return XML
                    ' into dsNFe, and tipo 3 loads the event XML that was sent into dsEvento. If
                    ' several rows share a tipo, each is read into the same DataSet, and
                    ' RetornaConteudoXML later looks only at row 0 of each table. A null XML
                    ' column is skipped, which leaves the DataSet without the tables that the
                    ' checks below look for.
                    If dtr("tipo") = 0 Then
                        If Not (TypeOf (dtr("nfe_retorno_xml")) Is DBNull) Then
                            dsNFe.ReadXml(New System.IO.StringReader(Convert.ToString(dtr("nfe_retorno_xml"))))

                        End If

                    ElseIf dtr("tipo") = 3 Then
                        If Not (TypeOf (dtr("nfe_envio_xml")) Is DBNull) Then
                            ' The stored event XML has its first character removed, and an
                            ' empty-valued <dhEvento>%dhEvento%</dhEvento> element is stripped
                            ' before parsing. If the text is empty, Remove(0, 1) throws.
                            dsEvento.ReadXml(New System.IO.StringReader(Convert.ToString(dtr("nfe_envio_xml")).Remove(0, 1).Replace("<dhEvento>%dhEvento%</dhEvento>", String.Empty)))

                        End If

                    End If

                End While

            End Using

            Dim strTableName As String = String.Empty
            ' All emitter, recipient and ide fields come from dsNFe, so the report cannot be built
            ' unless the tipo 0 row was found and held an infNfe element.
            If dsNFe.Tables("infNfe") Is Nothing Then
                Throw New Exception("Não foi encontrado uma referencia da NF-e com CC-e selecionada")

            End If

            ' strTableName names the table whose tpAmb is checked for the watermark. A file with
            ' nProt uses retEnvEvento and needs the event from the database for detEvento. A file
            ' without nProt uses its own infEvento.
            If Not dsXMLCCe.Tables("infEvento").Columns("nProt") Is Nothing Then
                strTableName = "retEnvEvento"

                If dsEvento.Tables("detEvento") Is Nothing Then
                    Throw New Exception("Não foi encontrado uma referencia da NF-e com CC-e selecionada")

                End If

            Else
                strTableName = "infEvento"
                ' With no protocol there was no tipo 3 query, so the detEvento fields (xCondUso,
                ' xCorrecao) are read from the selected file itself.
                dsEvento = dsXMLCCe

            End If

            ' The arguments are positional and must follow the DanfeCCeInfo constructor's
            ' parameter order. VB evaluates them left to right, which guarantees that
            ' emit_homepage runs BuscaDadosHomePageEmail before emit_email reads strEmail.
            ' Swapping those two lines would print the previous call's email, or an empty one. The
            ' key, protocol and registration time come from the selected file, and the detEvento
            ' fields come from dsEvento.
            Dim objInfo As New Modelos.DanfeCCeInfo(RetornaConteudoXML(enuDANFECCe.logo_emitente, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.infNFe_Id, dsXMLCCe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_natOp, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_indPag, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_serie, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_nNF, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_dEmi, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_dSaiEnt, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_hSaiEnt, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.ide_tpNF, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_cnpjcpf, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_xNome, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_xLgr, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_nro, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_xCpl, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_xBairro, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_xMun, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_UF, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_CEP, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderEmit_fone, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_IE, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_IEST, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_IM, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_homepage, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.emit_email, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.dest_cnpjcpf, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.dest_xNome, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_xLgr, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_nro, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_xCpl, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_xBairro, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_xMun, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_UF, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_CEP, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.enderDest_fone, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.dest_IE, dsNFe), _
                                                    RetornaConteudoXML(enuDANFECCe.infProt_nProt, dsXMLCCe), _
                                                    RetornaConteudoXML(enuDANFECCe.infEvento_dhRegEvento, dsXMLCCe), _
                                                    RetornaConteudoXML(enuDANFECCe.detEvento_xCondUso, dsEvento), _
                                                    RetornaConteudoXML(enuDANFECCe.detEvento_xCorrecao, dsEvento))

            objInformacoes.Add(objInfo)

            pReport.DataSource = objInformacoes

            ' The watermark is optional. If the selected file lacks the strTableName table or a
            ' tpAmb column, no watermark is set. This is the case, for example, with a protocol
            ' file that has no retEnvEvento element.
            If Not dsXMLCCe.Tables(strTableName) Is Nothing Then
                Dim strWatermark As String = String.Empty

                If Not dsXMLCCe.Tables(strTableName).Columns("tpAmb") Is Nothing Then
                    ' A tpAmb of "2" always produces the three-line homologation text. This takes
                    ' precedence over the protocol checks below.
                    If dsXMLCCe.Tables(strTableName).Rows(0)("tpAmb").ToString() = "2" Then
                        strWatermark = "Ambiente de Homologação" & vbCrLf & "Este documento não tem validade" & vbCrLf & "jurídica."

                    Else
                        If dsXMLCCe.Tables("infEvento") Is Nothing Then
                            strWatermark = "Este documento não tem validade" & vbCrLf & "jurídica."

                        Else
                            ' A file without an nProt column gets the "no legal validity" text
                            ' even when tpAmb is not "2". A protocolled file with tpAmb "1"
                            ' reaches this point with nProt present, so strWatermark stays empty
                            ' and no watermark is drawn.
                            If dsXMLCCe.Tables("infEvento").Columns("nProt") Is Nothing Then
                                strWatermark = "Este documento não tem validade" & vbCrLf & "jurídica."

                            End If
                        End If

                    End If

                End If

                If Not String.IsNullOrEmpty(strWatermark) Then
                    ' The watermark is set through a cast to PageWatermark; the cast throws if the
                    ' report's watermark is another type. The size is 40, the existing font family
                    ' is kept, and the text is drawn diagonally in red. With ShowBehind False it
                    ' is drawn over the content, and a transparency of 190 on the 0 to 255 scale
                    ' keeps the text underneath readable.
                    CType(pReport.Watermark, PageWatermark).Text = strWatermark
                    CType(pReport.Watermark, PageWatermark).TextDirection = DirectionMode.ForwardDiagonal
                    CType(pReport.Watermark, PageWatermark).Font = New Font(CType(pReport.Watermark, PageWatermark).Font.Name, 40)
                    CType(pReport.Watermark, PageWatermark).ForeColor = Color.Red
                    CType(pReport.Watermark, PageWatermark).TextTransparency = 190
                    CType(pReport.Watermark, PageWatermark).ShowBehind = False

                End If

            End If

            ' These export options are set on the report instance, so they persist on pReport
            ' after this call. Low JPEG quality keeps the PDF small, mainly through the logo
            ' image.
            Dim objPdfOptions As DevExpress.XtraPrinting.PdfExportOptions = pReport.ExportOptions.Pdf
            objPdfOptions.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low
            objPdfOptions.DocumentOptions.Application = "SollaVia Service"
            objPdfOptions.DocumentOptions.Author = "Zentevo Data Sistemas LTDA"
            objPdfOptions.DocumentOptions.Subject = "DANFE"
            objPdfOptions.DocumentOptions.Title = "DANFE"

            ' The PDF takes the XML file's folder and base name. For example, C:\notas\cce.xml is
            ' exported as C:\notas\cce.pdf, and an existing file with that name is replaced by the
            ' export.
            Dim strFileName As String = System.IO.Path.GetFileNameWithoutExtension(pstrArquivoXML)
            Dim strPath As String = System.IO.Path.GetDirectoryName(pstrArquivoXML)

            pReport.ExportToPdf(strPath & IO.Path.DirectorySeparatorChar & strFileName & ".pdf", Nothing)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Marks CC-e event rows (tipo 3) as suspended and stamps envio_fim with the database time.
    ''' Marked rows then fail the suspensa = 0 filter in RetornaDanfeCCe. Only rows of the current
    ''' client profile that are not yet suspended are affected, so a second call on the same rows
    ''' changes nothing.
    ''' </summary>
    Public Sub SuspendeCCe(pstrIdChaveNFe As String, pintIdXmlReceita As Integer) Implements IDanfeCCe.SuspendeCCe

        Try

            Dim strWhere As String = String.Empty
            ' A positive id limits the update to that one xml_receita row. With zero or a negative
            ' id, every unsuspended event for the key and client profile is suspended.
            If pintIdXmlReceita > 0 Then
                strWhere = "and id_xml_receita = " & pintIdXmlReceita.ToString() & " "

            End If

            Dim strSQL As String = String.Empty
            strSQL = "update xml_receita set " _
                   & "envio_fim = now(), " _
                   & "suspensa = 1 " _
                   & "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " _
                   & "and chave_nfe = @chave_nfe " _
                   & "and tipo = 3 " _
                   & "and suspensa = 0 " _
                   & strWhere

            Dim cmm As MySql.Data.MySqlClient.MySqlCommand = DataBase.CriarCommand(strSQL, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            ' Each "NFe" substring is removed from the key before matching, so "NFe1234" and
            ' "1234" select the same rows.
            cmm.Parameters.AddWithValue("@chave_nfe", pstrIdChaveNFe.Replace("NFe", String.Empty))
            ' The update runs immediately through DataBase.ExecuteNonQuery, and the number of
            ' affected rows is ignored. A key that matches nothing completes without error.
            DataBase.ExecuteNonQuery(cmm)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Returns one report field chosen by penuCampo from the DataSet passed in, always reading row
    ''' 0 of the named table except in the three branches that use Select. When the table or column
    ''' is missing, most branches return String.Empty. The dSaiEnt, dhRegEvento, xCondUso and
    ''' xCorrecao branches return Nothing instead. Values read straight from a row are returned as
    ''' stored, so they can be a string or DBNull rather than a converted type.
    ''' </summary>
    Private Function RetornaConteudoXML(ByVal penuCampo As enuDANFECCe, ByVal pdsDataSet As DataSet) As Object
        Try
            Dim objReturn As Object = String.Empty
            ' The pt-BR culture is used only by the hSaiEnt branch to parse dhSaiEnt.
            Dim cultureInfo As New CultureInfo("pt-BR")

            ' The logo does not come from the XML. pdsDataSet is ignored, and the value is
            ' whatever RalvatraDAL.BuscaLogotipo returns.
            If penuCampo = enuDANFECCe.logo_emitente Then
                Dim objRalvatraDAL As New RalvatraDAL
                objReturn = objRalvatraDAL.BuscaLogotipo

            ElseIf penuCampo = enuDANFECCe.infNFe_Id Then
                ' Called with dsXMLCCe, so the access key printed is the one in the selected CC-e
                ' file, not the one in the NF-e.
                If Not pdsDataSet.Tables("infEvento") Is Nothing Then
                    If Not pdsDataSet.Tables("infEvento").Columns("chNFe") Is Nothing Then
                        objReturn = pdsDataSet.Tables("infEvento").Rows(0)("chNFe").ToString()

                    End If
                End If
            ElseIf penuCampo = enuDANFECCe.ide_natOp Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("natOp") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("natOp").ToString()

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_indPag Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("indPag") Is Nothing Then
                        ' Applies chained text replacements to the payment indicator. For example,
                        ' "0" becomes "Pagamento à Vista", "1" becomes "Pagamento à Prazo" and "2"
                        ' becomes "Outros". Any other value passes through unchanged.
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("indPag").ToString().Replace("0", "Pagamento à Vista").Replace("1", "Pagamento à Prazo").Replace("2", "Outros")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_serie Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("serie") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("serie").ToString()

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_nNF Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("nNF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("nNF").ToString()

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_dEmi Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    ' The dEmi column is used when present. Otherwise the dhEmi date-time column
                    ' is used, and its raw value is returned without reformatting, so the report
                    ' gets whichever form the NF-e carries.
                    If Not pdsDataSet.Tables("ide").Columns("dEmi") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("dEmi")

                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhEmi") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("dhEmi")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_dSaiEnt Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    ' Same fallback as for the issue date, but when neither column exists the
                    ' result is Nothing rather than an empty string, so the report sees a missing
                    ' value.
                    If Not pdsDataSet.Tables("ide").Columns("dSaiEnt") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("dSaiEnt")

                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhSaiEnt") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("dhSaiEnt")

                    Else
                        objReturn = Nothing

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_hSaiEnt Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    ' An hSaiEnt column is returned as it is.
                    If Not pdsDataSet.Tables("ide").Columns("hSaiEnt") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("hSaiEnt")

                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhSaiEnt") Is Nothing Then
                        ' When only dhSaiEnt exists, the time part is formatted as 24-hour
                        ' HH:mm:ss. DateTimeOffset.Parse keeps the value's own UTC offset, so the
                        ' time printed is the one written in the document.
                        objReturn = DateTimeOffset.Parse(pdsDataSet.Tables("ide").Rows(0)("dhSaiEnt").ToString, cultureInfo).ToString("HH:mm:ss")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.ide_tpNF Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("tpNF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("ide").Rows(0)("tpNF")

                    End If
                End If
            ElseIf penuCampo = enuDANFECCe.emit_cnpjcpf Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    ' CNPJ takes precedence over CPF. Only one is returned, and if neither column
                    ' exists the field is an empty string.
                    If Not pdsDataSet.Tables("emit").Columns("CNPJ") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("CNPJ")

                    ElseIf Not pdsDataSet.Tables("emit").Columns("CPF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("CPF")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.emit_xNome Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("xNome") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("xNome")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_xLgr Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xLgr") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("xLgr")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_nro Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("nro") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("nro")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_xCpl Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xCpl") Is Nothing Then
                        ' Optional address fields such as xCpl may be missing from the XML. In
                        ' that case the column does not exist and an empty string is returned. A
                        ' column that exists only in other rows gives DBNull for this row.
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("xCpl")


                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_xBairro Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xBairro") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("xBairro")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_xMun Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xMun") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("xMun")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_UF Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("UF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("UF")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_CEP Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("CEP") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("CEP")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderEmit_fone Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("fone") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderEmit").Rows(0)("fone")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.emit_IE Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IE") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("IE")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.emit_IEST Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IEST") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("IEST")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.emit_IM Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IM") Is Nothing Then
                        objReturn = pdsDataSet.Tables("emit").Rows(0)("IM")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.emit_homepage Then
                ' Ignores the DataSet. BuscaDadosHomePageEmail receives both shared fields in one
                ' call, and only the homepage is returned here; the email is returned by the
                ' emit_email branch.
                Dim objRalvatraDAL As New RalvatraDAL

                objRalvatraDAL.BuscaDadosHomePageEmail(strHomePage, strEmail)
                objReturn = strHomePage

            ElseIf penuCampo = enuDANFECCe.emit_email Then
                ' Reads strEmail without any lookup, so it depends on emit_homepage having been
                ' requested earlier on this instance.
                objReturn = strEmail

            ElseIf penuCampo = enuDANFECCe.dest_cnpjcpf Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("CNPJ") Is Nothing Then
                        ' Same CNPJ-before-CPF rule as for the emitter, applied to the recipient.
                        objReturn = pdsDataSet.Tables("dest").Rows(0)("CNPJ")

                    ElseIf Not pdsDataSet.Tables("dest").Columns("CPF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("dest").Rows(0)("CPF")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.dest_xNome Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("xNome") Is Nothing Then
                        objReturn = pdsDataSet.Tables("dest").Rows(0)("xNome")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_xLgr Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xLgr") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("xLgr")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_nro Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("nro") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("nro")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_xCpl Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xCpl") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("xCpl")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_xBairro Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xBairro") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("xBairro")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_xMun Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xMun") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("xMun")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_UF Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("UF") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("UF")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_CEP Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("CEP") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("CEP")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.enderDest_fone Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("fone") Is Nothing Then
                        objReturn = pdsDataSet.Tables("enderDest").Rows(0)("fone")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.dest_IE Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("IE") Is Nothing Then
                        objReturn = pdsDataSet.Tables("dest").Rows(0)("IE")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.infProt_nProt Then
                If Not pdsDataSet.Tables("infEvento") Is Nothing Then
                    If Not pdsDataSet.Tables("infEvento").Columns("nProt") Is Nothing Then
                        ' Called with dsXMLCCe. The first infEvento row that has a non-null nProt
                        ' supplies the protocol. If the column exists but every value is null,
                        ' Select returns an empty array and (0) throws, and the Catch below
                        ' rethrows the error.
                        objReturn = pdsDataSet.Tables("infEvento").Select("nProt is not null")(0)("nProt")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.infEvento_dhRegEvento Then
                ' Defaults to Nothing, not String.Empty, so a file without dhRegEvento leaves the
                ' registration date empty instead of giving the report an empty string.
                objReturn = Nothing
                If Not pdsDataSet.Tables("infEvento") Is Nothing Then
                    If Not pdsDataSet.Tables("infEvento").Columns("dhRegEvento") Is Nothing Then
                        ' Like nProt, dhRegEvento is taken from the first infEvento row where it
                        ' is not null.
                        objReturn = pdsDataSet.Tables("infEvento").Select("dhRegEvento is not null")(0)("dhRegEvento")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.detEvento_xCondUso Then
                objReturn = Nothing
                ' Called with dsEvento: the database event when the file has a protocol, otherwise
                ' the selected file itself. Nothing is returned when detEvento or the column is
                ' missing.
                If Not pdsDataSet.Tables("detEvento") Is Nothing Then
                    If Not pdsDataSet.Tables("detEvento").Columns("xCondUso") Is Nothing Then
                        objReturn = pdsDataSet.Tables("detEvento").Rows(0)("xCondUso")

                    End If
                End If

            ElseIf penuCampo = enuDANFECCe.detEvento_xCorrecao Then
                objReturn = Nothing
                If Not pdsDataSet.Tables("detEvento") Is Nothing Then
                    If Not pdsDataSet.Tables("detEvento").Columns("xCorrecao") Is Nothing Then
                        ' The correction text is returned exactly as stored in the first detEvento
                        ' row.
                        objReturn = pdsDataSet.Tables("detEvento").Rows(0)("xCorrecao")

                    End If
                End If

            End If

            Return objReturn

        Catch ex As Exception
            ' Wrapping keeps only the message. The caller in RetornaDanfeCCe wraps it again, so
            ' any failure reaches the outermost caller as a plain Exception with that same
            ' message.
            Throw New Exception(ex.Message)

        End Try
    End Function

End Class
