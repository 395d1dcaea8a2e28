' Turns an electronic invoice XML file into a filled DANFE report and writes it as a PDF beside
' the XML. RetornaDanfeNFe loads the file into a DataSet with an inferred schema. It then builds
' one DanfeNFeInfo header and one DanfeItensNFe per det row, asking the two RetornaConteudoXML
' overloads for one enuDANFENFe field at a time. The header overload reads row 0 of each table;
' the item overload reads row i and follows generated _Id keys to nested tax groups. The homepage
' field must be requested before the email field, because both come from one call whose results
' sit in two shared fields.
Imports System.Data.SqlClient
Imports System.Globalization

Imports SollaVia.Modelos
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Xml
Imports System.IO


''' <summary>
''' Implements IDanfeNFe by reading almost every value from the XML's DataSet. The logo, homepage
''' and email come from RalvatraDAL instead. An instance keeps state between calls only in the two
''' fields below.
''' </summary>
Public Class DanfeNFeDAL
    Implements IDanfeNFe

    ''' <summary>
    ''' Passed to BuscaDadosHomePageEmail when the emit_homepage field is read, and returned as that
    ''' field's value afterwards; it is never reset, so it keeps its last value across documents on
    ''' the same instance.
    ''' </summary>
    Private strHomePage As String = String.Empty
    ''' <summary>
    ''' Passed to the same call alongside strHomePage and read back for emit_email, which makes no
    ''' call of its own; if emit_email were requested before emit_homepage it would return whatever
    ''' the field held before, empty on a new instance.
    ''' </summary>
    Private strEmail As String = String.Empty

    ''' <summary>
    ''' Builds the report data from the XML at pstrArquivoXML, binds it to pReport, sets a watermark
    ''' for test or unprotocolled documents and exports the PDF. pReport is changed in place: its
    ''' DataSource, Watermark and PDF export options are all set here.
    ''' </summary>
    Public Sub RetornaDanfeNFe(pstrArquivoXML As String, ByRef pReport As XtraReport) Implements IDanfeNFe.RetornaDanfeNFe
        ' Any failure, such as an unreadable file, a malformed XML or a value that cannot be
        ' converted, reaches the caller as a plain System.Exception built from the original
        ' message.
        Try
            ' Holds only the single header built below; it exists because the report is bound to a
            ' list.
            Dim lstDadosNf As New List(Of DanfeNFeInfo)
            Dim lstDadosItensNfe As New List(Of DanfeItensNFe)
            Dim dsDadosDanfe As New DataSet
            Dim objDanfeNFeInfo As DanfeNFeInfo
            Dim objDanfeItensNFeInfo As DanfeItensNFe

            ' ReadXml infers tables from the element structure: each element with children becomes
            ' a table named after it, and nested elements get generated parent_Id columns such as
            ' prod_Id, ICMS_Id, imposto_Id and IPI_Id. All later item lookups depend on those
            ' generated keys.
            dsDadosDanfe.ReadXml(pstrArquivoXML)

            ' A file without the infNFe element is rejected before any field is read. The table
            ' lookup ignores case when only one table matches, so "infNfe" finds the table built
            ' from the infNFe element.
            If dsDadosDanfe.Tables("infNfe") Is Nothing Then
                Throw New System.Exception("O XML selecionado não é válido para a emissão da DANFE")
            End If

            ' The arguments are evaluated left to right, which is what makes emit_homepage run
            ' before emit_email. Each CType must fit what RetornaConteudoXML returns for that
            ' field: amounts default to 0, text to an empty string, and the date fields may yield
            ' Nothing, which CType turns into Date's default value.
            objDanfeNFeInfo = New DanfeNFeInfo(CType(RetornaConteudoXML(enuDANFENFe.logo_emitente, dsDadosDanfe), Byte()),
                                               CType(RetornaConteudoXML(enuDANFENFe.infNFe_Id, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_natOp, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_serie, dsDadosDanfe), Integer),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_nNF, dsDadosDanfe), Integer),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_dEmi, dsDadosDanfe), Date),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_dSaiEnt, dsDadosDanfe), Date),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_hSaiEnt, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.ide_tpNF, dsDadosDanfe), Integer),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_cnpjcpf, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_xNome, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_xLgr, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_nro, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_xCpl, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_xBairro, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_xMun, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_UF, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_CEP, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderEmit_fone, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_IE, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_IEST, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_IM, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_homepage, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.emit_email, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.dest_cnpjcpf, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.dest_xNome, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_xLgr, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_nro, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_xCpl, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_xBairro, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_xMun, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_UF, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_CEP, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.enderDest_fone, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.dest_IE, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vBC, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vICMS, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vBCST, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vST, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vProd, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vFrete, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vSeg, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vDesc, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vOutro, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vIPI, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.total_vNF, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.transp_modFrete, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_xNome, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.veicTransp_RNTC, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.veicTransp_placa, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.veicTransp_UF, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_cnpjcpf, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_xEnder, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_xMun, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_UF, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.transporta_IE, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_qVol, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_esp, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_marca, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_nVol, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_pesoL, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.vol_pesoB, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.issqntot_vServ, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.issqntot_vBC, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.issqntot_vISS, dsDadosDanfe), Decimal),
                                               CType(RetornaConteudoXML(enuDANFENFe.fat_nFat, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.infadic_infAdFisco, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.infProt_nProt, dsDadosDanfe), String),
                                               CType(RetornaConteudoXML(enuDANFENFe.infProt_dhRecbto, dsDadosDanfe), Date))


            ' The det rows decide how many items are printed. Row i of prod, ICMS and imposto is
            ' read as belonging to det row i; IPI, rastro and med are found through those rows.
            If Not dsDadosDanfe.Tables("det") Is Nothing Then
                ' The item count is the det row count; an XML with no det table produces a header
                ' whose ItensNF list is empty.
                For i As Integer = 0 To dsDadosDanfe.Tables("det").Rows.Count - 1
                    ' Every item field is fetched by a separate call with index i, so each call
                    ' repeats its own table lookups. The arguments follow the DanfeItensNFe
                    ' constructor order, not the field groups: icms_CST sits between prod_NCM and
                    ' prod_CFOP, and the two rates come last.
                    objDanfeItensNFeInfo = New DanfeItensNFe(CType(RetornaConteudoXML(enuDANFENFe.prod_cProd, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_xProd, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_NCM, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.icms_CST, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_CFOP, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_uCom, dsDadosDanfe, i), String),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_qCom, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_vUnCom, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.prod_vProd, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.icms_vBC, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.icms_vICMS, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.ipitrib_vIPI, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.icms_pICMS, dsDadosDanfe, i), Decimal),
                                                      CType(RetornaConteudoXML(enuDANFENFe.ipitrib_pIPI, dsDadosDanfe, i), Decimal))
                    ' Items are added in det order, which is the order they are printed in.
                    lstDadosItensNfe.Add(objDanfeItensNFeInfo)
                Next
            End If
            ' The items travel inside the header object, so the report sees one record whose
            ' ItensNF list holds all items.
            objDanfeNFeInfo.ItensNF = lstDadosItensNfe
            ' One header per call means one DANFE per XML file.
            lstDadosNf.Add(objDanfeNFeInfo)

            ' Binding happens before the watermark and export settings; none of the later steps
            ' touches the data.
            pReport.DataSource = lstDadosNf

            ' Watermark rules: tpAmb 2 marks the document as issued in the test (homologação)
            ' environment. Otherwise, with tpEmis 1, a missing infProt table or a missing nProt
            ' column marks it as having no legal validity. Any other case sets no watermark.
            If Not dsDadosDanfe.Tables("ide") Is Nothing Then
                Dim strMarcaAguaTexto As String = String.Empty

                ' Without a tpAmb column the whole watermark block is skipped, including the
                ' protocol check. Row 0 of ide is read directly, so ide must have at least one
                ' row.
                If Not dsDadosDanfe.Tables("ide").Columns("tpAmb") Is Nothing Then
                    If dsDadosDanfe.Tables("ide").Rows(0).Item("tpAmb").ToString = "2" Then
                        strMarcaAguaTexto = "Ambiente de Homologação" & ControlChars.CrLf & "Este documento não tem validade" & ControlChars.CrLf & "jurídica."
                    Else
                        If Not dsDadosDanfe.Tables("ide").Columns("tpEmis") Is Nothing Then
                            ' Only normal emission (tpEmis 1) is checked for a protocol; other
                            ' tpEmis values get no watermark here.
                            If dsDadosDanfe.Tables("ide").Rows(0).Item("tpEmis").ToString = "1" Then
                                If dsDadosDanfe.Tables("infProt") Is Nothing Then
                                    strMarcaAguaTexto = "Este documento não tem validade" & ControlChars.CrLf & "jurídica."
                                Else
                                    ' An infProt table with an nProt column counts as authorized,
                                    ' whatever value that column holds.
                                    If dsDadosDanfe.Tables("infProt").Columns("nProt") Is Nothing Then
                                        strMarcaAguaTexto = "Este documento não tem validade" & ControlChars.CrLf & "jurídica."
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Empty text means no watermark property is touched, so a report object reused
                    ' across calls keeps any watermark set earlier.
                    If Not String.IsNullOrEmpty(strMarcaAguaTexto) Then
                        pReport.Watermark.Text = strMarcaAguaTexto
                        pReport.Watermark.TextDirection = CType(4, DevExpress.XtraPrinting.Drawing.DirectionMode)
                        ' Keeps the current watermark font family and changes only the size, to 40
                        ' points.
                        pReport.Watermark.Font = New System.Drawing.Font(pReport.Watermark.Font.Name, 40)
                        ' Red text at partial transparency, drawn in front of the page content
                        ' because ShowBehind is False.
                        pReport.Watermark.ForeColor = System.Drawing.Color.Red
                        pReport.Watermark.TextTransparency = 190
                        pReport.Watermark.ShowBehind = False
                    End If
                End If
            End If

            ' options is the report's own PdfExportOptions object, so the settings below apply to
            ' the export at the end of this method.
            Dim options As PdfExportOptions = pReport.ExportOptions.Pdf

            ' Low JPEG quality shrinks embedded images such as the issuer logo in the PDF.
            options.ImageQuality = PdfJpegImageQuality.Low

            ' These four values go into the PDF document properties; none of them affects the
            ' printed page.
            options.DocumentOptions.Application = "SollaVia Service"
            options.DocumentOptions.Author = "Zentevo Data Sistemas LTDA"
            options.DocumentOptions.Subject = "DANFE"
            options.DocumentOptions.Title = "DANFE"

            Dim strArquivoSemExtensao As String
            Dim strDiretorioArq As String

            ' The PDF goes in the XML's folder with the same base name: for dir\nota.xml the
            ' output is dir\nota.pdf.
            strArquivoSemExtensao = Path.GetFileNameWithoutExtension(pstrArquivoXML)
            strDiretorioArq = Path.GetDirectoryName(pstrArquivoXML)

            ' Export runs last, after data, watermark and options are in place; an exception here
            ' still leaves pReport bound and configured.
            pReport.ExportToPdf(strDiretorioArq & Path.DirectorySeparatorChar & strArquivoSemExtensao & ".pdf")

        Catch ex As System.Exception
            ' The new exception carries the message text only; the original exception type and
            ' stack trace are not passed on.
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one header-level value for penuCampo, read from row 0 of the table that holds it.
    ''' Most branches first check that the table and column exist and otherwise keep the branch
    ''' default: an empty string for text, 0 for amounts, Nothing for some dates. A penuCampo with
    ''' no branch here also returns an empty string.
    ''' </summary>
    Private Function RetornaConteudoXML(penuCampo As enuDANFENFe, pdsDataSet As DataSet) As Object
        Try
            ' Text default; numeric branches overwrite it with 0 before looking anything up.
            Dim objConteudoCampo As Object = String.Empty
            ' pt-BR is used explicitly only for parsing dhSaiEnt and dVenc; the decimal
            ' conversions below go through the thread's current culture instead.
            Dim ciFormatacao As New CultureInfo("pt-BR")

            ' The logo comes from RalvatraDAL rather than from the XML and must be a Byte array
            ' for the caller's CType.
            If penuCampo = enuDANFENFe.logo_emitente Then
                ' A new RalvatraDAL is created for the logo, and whatever BuscaLogotipo returns is
                ' passed on unconverted.
                Dim objDadosEmpresaDAL As New RalvatraDAL

                objConteudoCampo = objDadosEmpresaDAL.BuscaLogotipo()
            ElseIf penuCampo = enuDANFENFe.infNFe_Id Then
                ' Rows(0) is read directly here and in the branches below, so any table that is
                ' present must have at least one row.
                If Not pdsDataSet.Tables("infNfe") Is Nothing Then
                    If Not pdsDataSet.Tables("infNfe").Columns("Id") Is Nothing Then
                        ' Strips the NFe prefix from the Id attribute, leaving the access key
                        ' digits: NFe123 becomes 123.
                        objConteudoCampo = pdsDataSet.Tables("infNfe").Rows(0).Item("Id").ToString.Replace("NFe", String.Empty)
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_natOp Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("natOp") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("natOp").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_serie Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("serie") Is Nothing Then
                        ' Returned as text; the caller's CType turns it into an Integer, so "1"
                        ' gives 1.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("serie").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_nNF Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("nNF") Is Nothing Then
                        ' Returned as text and turned into an Integer by the caller, so leading
                        ' zeros are dropped: 000123 is printed as 123.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("nNF").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_dEmi Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("dEmi") Is Nothing Then
                        ' dEmi is preferred; documents that carry dhEmi instead give the full
                        ' date-time text. Nothing when neither column exists lets CType produce
                        ' Date's default value rather than trying to convert an empty string.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("dEmi")
                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhEmi") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("dhEmi")
                    Else
                        objConteudoCampo = Nothing
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_dSaiEnt Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("dSaiEnt") Is Nothing Then
                        ' Same choice as for the emission date: dSaiEnt first, then dhSaiEnt, else
                        ' Nothing.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("dSaiEnt")
                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhSaiEnt") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("dhSaiEnt")
                    Else
                        objConteudoCampo = Nothing
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_hSaiEnt Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("hSaiEnt") Is Nothing Then
                        ' hSaiEnt is returned as written; if neither it nor dhSaiEnt exists the
                        ' field stays an empty string. For a dhSaiEnt ending in T14:30:00-03:00
                        ' the result is 14:30:00.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("hSaiEnt")
                    ElseIf Not pdsDataSet.Tables("ide").Columns("dhSaiEnt") Is Nothing Then
                        ' When there is no separate hSaiEnt, the time is taken from dhSaiEnt.
                        ' DateTimeOffset.Parse keeps the value's own UTC offset, so the time
                        ' printed is the one written in the document.
                        objConteudoCampo = DateTimeOffset.Parse(pdsDataSet.Tables("ide").Rows(0).Item("dhSaiEnt").ToString, ciFormatacao).ToString("HH:mm:ss")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.ide_tpNF Then
                If Not pdsDataSet.Tables("ide") Is Nothing Then
                    If Not pdsDataSet.Tables("ide").Columns("tpNF") Is Nothing Then
                        ' Raw value; the caller converts it with CType to Integer.
                        objConteudoCampo = pdsDataSet.Tables("ide").Rows(0).Item("tpNF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_cnpjcpf Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("CNPJ") Is Nothing Then
                        ' CNPJ wins over CPF when both columns exist; either one fills the same
                        ' issuer document slot.
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("CNPJ")
                    ElseIf Not pdsDataSet.Tables("emit").Columns("CPF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("CPF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_xNome Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("xNome") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("xNome")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_xLgr Then
                ' Issuer address parts all come from row 0 of enderEmit and are returned as the
                ' raw column values.
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xLgr") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("xLgr")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_nro Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("nro") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("nro")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_xCpl Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xCpl") Is Nothing Then
                        ' The complement carries a leading " - " so it can be printed right after
                        ' the street number: Sala 2 becomes " - Sala 2". Without the column the
                        ' field stays empty, so no dash appears.
                        objConteudoCampo = " - " + pdsDataSet.Tables("enderEmit").Rows(0).Item("xCpl")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_xBairro Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xBairro") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("xBairro")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_xMun Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("xMun") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("xMun")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_UF Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("UF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("UF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_CEP Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("CEP") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("CEP")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderEmit_fone Then
                If Not pdsDataSet.Tables("enderEmit") Is Nothing Then
                    If Not pdsDataSet.Tables("enderEmit").Columns("fone") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderEmit").Rows(0).Item("fone")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_IE Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IE") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("IE")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_IEST Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IEST") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("IEST")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_IM Then
                If Not pdsDataSet.Tables("emit") Is Nothing Then
                    If Not pdsDataSet.Tables("emit").Columns("IM") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("emit").Rows(0).Item("IM")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.emit_homepage Then
                ' The homepage and email come from RalvatraDAL, not from the XML. The call
                ' receives both shared fields, and this branch returns strHomePage as it stands
                ' after the call; the emit_email branch reads strEmail without calling again.
                Dim bw As New RalvatraDAL

                bw.BuscaDadosHomePageEmail(strHomePage, strEmail)

                objConteudoCampo = strHomePage
            ElseIf penuCampo = enuDANFENFe.emit_email Then
                ' No lookup here, so the value depends on emit_homepage having been read earlier
                ' on this instance.
                objConteudoCampo = strEmail
            ElseIf penuCampo = enuDANFENFe.dest_cnpjcpf Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("CNPJ") Is Nothing Then
                        ' Recipient document follows the issuer rule: CNPJ before CPF.
                        objConteudoCampo = pdsDataSet.Tables("dest").Rows(0).Item("CNPJ")
                    ElseIf Not pdsDataSet.Tables("dest").Columns("CPF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("dest").Rows(0).Item("CPF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.dest_xNome Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("xNome") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("dest").Rows(0).Item("xNome")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_xLgr Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xLgr") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("xLgr")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_nro Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("nro") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("nro")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_xCpl Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xCpl") Is Nothing Then
                        ' Same leading " - " as the issuer's complement.
                        objConteudoCampo = " - " + pdsDataSet.Tables("enderDest").Rows(0).Item("xCpl")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_xBairro Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xBairro") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("xBairro")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_xMun Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("xMun") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("xMun")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_UF Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("UF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("UF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_CEP Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("CEP") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("CEP")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.enderDest_fone Then
                If Not pdsDataSet.Tables("enderDest") Is Nothing Then
                    If Not pdsDataSet.Tables("enderDest").Columns("fone") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("enderDest").Rows(0).Item("fone")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.dest_IE Then
                If Not pdsDataSet.Tables("dest") Is Nothing Then
                    If Not pdsDataSet.Tables("dest").Columns("IE") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("dest").Rows(0).Item("IE")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vBC Then
                ' Amounts start at 0, so a note without ICMStot, or without one of its columns,
                ' still passes the caller's CType to Decimal.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vBC") Is Nothing Then
                        ' XML amounts use a dot; swapping it for a comma lets Convert.ToDecimal,
                        ' which uses the current thread culture, read them under a comma-decimal
                        ' culture such as pt-BR: 1234.56 becomes "1234,56" and parses as 1234.56.
                        ' The same step is used for every amount below.
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vBC").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vICMS Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vICMS") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vICMS").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vBCST Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vBCST") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vBCST").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vST Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vST") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vST").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vProd Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vProd") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vProd").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vFrete Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vFrete") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vFrete").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vSeg Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vSeg") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vSeg").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vDesc Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vDesc") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vDesc").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vOutro Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vOutro") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vOutro").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vIPI Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vIPI") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vIPI").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.total_vNF Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMStot") Is Nothing Then
                    If Not pdsDataSet.Tables("ICMStot").Columns("vNF") Is Nothing Then
                        ' vNF is taken as written in ICMStot; it is not recomputed from the other
                        ' totals.
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ICMStot").Rows(0).Item("vNF").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transp_modFrete Then
                If Not pdsDataSet.Tables("transp") Is Nothing Then
                    If Not pdsDataSet.Tables("transp").Columns("modFrete") Is Nothing Then
                        ' Turns the freight mode code into a labelled text, e.g. 9 becomes "9 -
                        ' Sem frete". The replacements run in this order and no added label
                        ' contains a later digit, so a single-digit code gets exactly one label;
                        ' other codes are returned as written.
                        objConteudoCampo = pdsDataSet.Tables("transp").Rows(0).Item("modFrete").Replace("0", "0 - Emitente").Replace("1", "1 - Destinatário/Remetente").Replace("2", "2 - Terceiros").Replace("9", "9 - Sem frete")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_xNome Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("xNome") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("xNome")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.veicTransp_RNTC Then
                If Not pdsDataSet.Tables("veicTransp") Is Nothing Then
                    If Not pdsDataSet.Tables("veicTransp").Columns("RNTC") Is Nothing Then
                        ' Vehicle data comes from the first veicTransp row only.
                        objConteudoCampo = pdsDataSet.Tables("veicTransp").Rows(0).Item("RNTC")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.veicTransp_placa Then
                If Not pdsDataSet.Tables("veicTransp") Is Nothing Then
                    If Not pdsDataSet.Tables("veicTransp").Columns("placa") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("veicTransp").Rows(0).Item("placa")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.veicTransp_UF Then
                If Not pdsDataSet.Tables("veicTransp") Is Nothing Then
                    If Not pdsDataSet.Tables("veicTransp").Columns("UF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("veicTransp").Rows(0).Item("UF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_cnpjcpf Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("CNPJ") Is Nothing Then
                        ' Carrier document: CNPJ before CPF, as for issuer and recipient.
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("CNPJ")
                    ElseIf Not pdsDataSet.Tables("transporta").Columns("CPF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("CPF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_xEnder Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("xEnder") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("xEnder")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_xMun Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("xMun") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("xMun")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_UF Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("UF") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("UF")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.transporta_IE Then
                If Not pdsDataSet.Tables("transporta") Is Nothing Then
                    If Not pdsDataSet.Tables("transporta").Columns("IE") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("transporta").Rows(0).Item("IE")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_qVol Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("qVol") Is Nothing Then
                        ' Only the first vol row is read, so a note with several volume groups
                        ' shows the first group's count, marks and weights.
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("vol").Rows(0).Item("qVol").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_esp Then
                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("esp") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("vol").Rows(0).Item("esp")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_marca Then
                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("marca") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("vol").Rows(0).Item("marca")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_nVol Then
                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("nVol") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("vol").Rows(0).Item("nVol")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_pesoL Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("pesoL") Is Nothing Then
                        ' Net and gross weights use the same dot-to-comma conversion: 12.345
                        ' becomes 12,345 before parsing.
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("vol").Rows(0).Item("pesoL").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.vol_pesoB Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("vol") Is Nothing Then
                    If Not pdsDataSet.Tables("vol").Columns("pesoB") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("vol").Rows(0).Item("pesoB").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.issqntot_vServ Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ISSQNtot") Is Nothing Then
                    If Not pdsDataSet.Tables("ISSQNtot").Columns("vServ") Is Nothing Then
                        ' Service totals default to 0 when the note has no ISSQNtot group.
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ISSQNtot").Rows(0).Item("vServ").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.issqntot_vBC Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ISSQNtot") Is Nothing Then
                    If Not pdsDataSet.Tables("ISSQNtot").Columns("vBC") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ISSQNtot").Rows(0).Item("vBC").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.issqntot_vISS Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ISSQNtot") Is Nothing Then
                    If Not pdsDataSet.Tables("ISSQNtot").Columns("vISS") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("ISSQNtot").Rows(0).Item("vISS").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.fat_nFat Then
                ' All dup rows are joined into one text in row order, each in brackets with its
                ' instalment number counted from 1. For two rows with vDup 100.00 and 50.50 the
                ' text is "[Parc: 1-Valor: 100,00-Vencto: dd/MM/yyyy] [Parc: 2-Valor:
                ' 50,50-Vencto: dd/MM/yyyy] ", trailing space included. Without a dup table the
                ' field is empty.
                If Not pdsDataSet.Tables("dup") Is Nothing Then
                    Dim strTextoDup As String = String.Empty

                    For i As Integer = 0 To pdsDataSet.Tables("dup").Rows.Count - 1
                        ' vDup and dVenc are read without column checks, so each dup row must
                        ' carry both; dVenc is parsed with pt-BR and printed as day/month/year.
                        strTextoDup += "[Parc: " + Convert.ToString(i + 1) + "-Valor: " + pdsDataSet.Tables("dup").Rows(i).Item("vDup").ToString.Replace(".", ",") + "-Vencto: " + Convert.ToDateTime(pdsDataSet.Tables("dup").Rows(i).Item("dVenc"), ciFormatacao).ToString("dd/MM/yyyy") + "] "
                    Next

                    objConteudoCampo = strTextoDup
                End If
            ElseIf penuCampo = enuDANFENFe.infadic_infAdFisco Then
                If Not pdsDataSet.Tables("infAdic") Is Nothing Then
                    If Not pdsDataSet.Tables("infAdic").Columns("infAdFisco") Is Nothing Then
                        ' Fiscal and complementary information share one field: infAdFisco, a line
                        ' break, then infCpl. The line break is added only when infAdFisco
                        ' produced text, so a note with only infCpl starts directly with it.
                        objConteudoCampo = pdsDataSet.Tables("infAdic").Rows(0).Item("infAdFisco")
                    End If

                    If Not String.IsNullOrEmpty(objConteudoCampo) Then
                        objConteudoCampo += ControlChars.CrLf
                    End If

                    If Not pdsDataSet.Tables("infAdic").Columns("infCpl") Is Nothing Then
                        objConteudoCampo += pdsDataSet.Tables("infAdic").Rows(0).Item("infCpl")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.infProt_nProt Then
                If Not pdsDataSet.Tables("infProt") Is Nothing Then
                    If Not pdsDataSet.Tables("infProt").Columns("nProt") Is Nothing Then
                        ' Empty when infProt or its nProt column is missing; RetornaDanfeNFe uses
                        ' the same absence to choose its watermark.
                        objConteudoCampo = pdsDataSet.Tables("infProt").Rows(0).Item("nProt")
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.infProt_dhRecbto Then
                ' Starts as Nothing rather than an empty string, so CType to Date yields Date's
                ' default value when the protocol date is absent.
                objConteudoCampo = Nothing

                If Not pdsDataSet.Tables("infProt") Is Nothing Then
                    If Not pdsDataSet.Tables("infProt").Columns("dhRecbto") Is Nothing Then
                        ' The raw dhRecbto text is passed on; the caller's CType to Date parses it
                        ' with the current culture.
                        objConteudoCampo = pdsDataSet.Tables("infProt").Rows(0).Item("dhRecbto")
                    End If
                End If
            End If

            ' The returned Object is cast by the caller, so its runtime type must fit the CType
            ' used there for this field.
            Return objConteudoCampo
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns one value for item pintItem, the zero-based det row index. Direct product fields
    ''' read row pintItem of prod. Tax values follow the generated ICMS_Id and imposto_Id keys to
    ''' the group the XML actually used, trying candidate group tables in a fixed order. Text fields
    ''' default to an empty string and numeric ones to 0.
    ''' </summary>
    Private Function RetornaConteudoXML(penuCampo As enuDANFENFe, pdsDataSet As DataSet, pintItem As Integer) As Object
        Try
            Dim objConteudoCampo As Object = String.Empty

            If penuCampo = enuDANFENFe.prod_cProd Then
                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("cProd") Is Nothing Then
                        ' Row pintItem of prod is taken as this item's product, which holds while
                        ' each det contains exactly one prod so the row counts match.
                        objConteudoCampo = pdsDataSet.Tables("prod").Rows(pintItem).Item("cProd").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_xProd Then
                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("xProd") Is Nothing Then
                        ' The description can gain up to three extra lines, each added as a space
                        ' and a line break: infAdProd from det, batch and price data from rastro
                        ' and med, and the approximate tax total from imposto.
                        objConteudoCampo = pdsDataSet.Tables("prod").Rows(pintItem).Item("xProd").ToString
                    End If
                End If

                ' The det table is present here, because the caller only asks for items inside its
                ' loop over det rows.
                If Not pdsDataSet.Tables("det").Columns("infAdProd") Is Nothing Then
                    If Not String.IsNullOrEmpty(pdsDataSet.Tables("det").Rows(pintItem).Item("infAdProd").ToString) Then
                        objConteudoCampo += " " + ControlChars.CrLf + pdsDataSet.Tables("det").Rows(pintItem).Item("infAdProd").ToString
                    End If
                End If

                ' Batch data is read from the rastro row linked to this item's prod row without
                ' checking its columns, so nLote, dFab and dVal must exist whenever the table does.
                If Not pdsDataSet.Tables("rastro") Is Nothing Then
                    Dim strInfoLoteRemedio As String = String.Empty

                    ' Only the first matching rastro row is used. The filter concatenates the
                    ' numeric key, e.g. prod_Id = 3.
                    For Each drRastro As DataRow In pdsDataSet.Tables("rastro").Select("prod_Id = " + pdsDataSet.Tables("prod").Rows(pintItem).Item("prod_Id").ToString)
                        If Not String.IsNullOrEmpty(drRastro.Item("nLote").ToString) Then
                            ' Plain assignment starts the batch text with the lot number; Fab and
                            ' Val are appended after it.
                            strInfoLoteRemedio = "Lote: " + drRastro.Item("nLote").ToString
                        End If

                        If Not String.IsNullOrEmpty(drRastro.Item("dFab").ToString) Then
                            ' Formatting as dd/MM/yyyy and taking 7 characters from index 3 keeps
                            ' only month and year, MM/yyyy.
                            strInfoLoteRemedio += " Fab: " + String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(drRastro.Item("dFab"))).Substring(3, 7)
                        End If

                        If Not String.IsNullOrEmpty(drRastro.Item("dVal").ToString) Then
                            strInfoLoteRemedio += " Val: " + String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(drRastro.Item("dVal"))).Substring(3, 7)
                        End If

                        Exit For
                    Next

                    ' med is consulted only inside the rastro check, so a PMC is printed only for
                    ' notes that also carry a rastro table.
                    If Not pdsDataSet.Tables("med") Is Nothing Then
                        ' The maximum consumer price is read from the med row linked to this
                        ' item's prod row.
                        For Each drMed As DataRow In pdsDataSet.Tables("med").Select("prod_Id = " + pdsDataSet.Tables("prod").Rows(pintItem).Item("prod_Id").ToString)
                            If Not String.IsNullOrEmpty(drMed.Item("vPMC").ToString) Then
                                ' The price is formatted with N, two decimals in the current
                                ' culture: vPMC 12.5 prints as 12,50 under pt-BR.
                                strInfoLoteRemedio += " PMC: " + Convert.ToDecimal(drMed.Item("vPMC").ToString.Replace(".", ",")).ToString("N")
                            End If

                            ' Only the first med row for the product is read.
                            Exit For
                        Next
                    End If

                    ' The batch line is added only when lot, dates or PMC produced some text.
                    If Not String.IsNullOrEmpty(strInfoLoteRemedio) Then
                        objConteudoCampo += " " + ControlChars.CrLf + strInfoLoteRemedio
                    End If
                End If

                If Not pdsDataSet.Tables("imposto") Is Nothing Then
                    If Not pdsDataSet.Tables("imposto").Columns("vTotTrib") Is Nothing Then
                        ' The tax total line appears only for a positive vTotTrib; a blank or zero
                        ' value adds nothing. With vTotTrib 3.75 the line ends in 3,75.
                        If Not String.IsNullOrEmpty(pdsDataSet.Tables("imposto").Rows(pintItem).Item("vTotTrib").ToString.Replace(".", ",")) Then
                            If Convert.ToDecimal(pdsDataSet.Tables("imposto").Rows(pintItem).Item("vTotTrib").ToString.Replace(".", ",")) > 0 Then
                                objConteudoCampo += " " + ControlChars.CrLf + "Total aproximado de tributos federais, estaduais e municipais: " + Convert.ToDecimal(pdsDataSet.Tables("imposto").Rows(pintItem).Item("vTotTrib").ToString.Replace(".", ",")).ToString("N")
                            End If
                        End If
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_NCM Then
                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("NCM") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("prod").Rows(pintItem).Item("NCM").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.icms_CST Then
                ' Empty text is what lets the loop below stop at the first group that yields
                ' anything.
                objConteudoCampo = String.Empty

                If Not pdsDataSet.Tables("ICMS") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIcms(,) As String = {{"ICMS00", "orig", "CST"},
                                                {"ICMS10", "orig", "CST"},
                                                {"ICMS20", "orig", "CST"},
                                                {"ICMS30", "orig", "CST"},
                                                {"ICMS40", "orig", "CST"},
                                                {"ICMS51", "orig", "CST"},
                                                {"ICMS60", "orig", "CST"},
                                                {"ICMS61", "orig", "CST"},
                                                {"ICMS70", "orig", "CST"},
                                                {"ICMS90", "orig", "CST"},
                                                {"ICMSPart", "orig", "CST"},
                                                {"ICMSST", "orig", "CST"},
                                                {"ICMSSN101", "orig", "CSOSN"},
                                                {"ICMSSN102", "orig", "CSOSN"},
                                                {"ICMSSN201", "orig", "CSOSN"},
                                                {"ICMSSN202", "orig", "CSOSN"},
                                                {"ICMSSN500", "orig", "CSOSN"},
                                                {"ICMSSN900", "orig", "CSOSN"}}

                    ' Walks the 18 group names in order and stops at the first that returns text.
                    ' For each group table present, the item's ICMS row is located, and the group
                    ' row is matched by that row's key, so only the group nested under this item's
                    ' ICMS element can match.
                    For i As Integer = 0 To 17
                        If Not pdsDataSet.Tables(strIcms(i, 0)) Is Nothing Then
                            Dim icms_Info() As DataRow

                            ' Generated ICMS_Id keys count from 0 in document order, so this
                            ' filter only confirms that row pintItem of ICMS exists before its key
                            ' is used below.
                            icms_Info = pdsDataSet.Tables("ICMS").Select("ICMS_Id = " + pintItem.ToString)

                            If icms_Info.Length > 0 Then
                                Dim icmsImposto() As DataRow

                                icmsImposto = pdsDataSet.Tables(strIcms(i, 0)).Select("ICMS_Id = " + pdsDataSet.Tables("ICMS").Rows(pintItem).Item("ICMS_Id").ToString)

                                For Each dr As DataRow In icmsImposto
                                    ' orig and the tax code are joined with no separator: orig 0
                                    ' with CST 00 gives 000, orig 0 with CSOSN 102 gives 0102.
                                    ' Both columns are read without a column check, so they must
                                    ' exist in any group table with a row for this item.
                                    objConteudoCampo = dr(strIcms(i, 1)).ToString + dr(strIcms(i, 2)).ToString

                                    Exit For
                                Next
                            End If
                        End If

                        If Not String.IsNullOrEmpty(objConteudoCampo) Then
                            Exit For
                        End If
                    Next
                End If
            ElseIf penuCampo = enuDANFENFe.prod_CFOP Then
                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("CFOP") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("prod").Rows(pintItem).Item("CFOP").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_uCom Then
                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("uCom") Is Nothing Then
                        objConteudoCampo = pdsDataSet.Tables("prod").Rows(pintItem).Item("uCom").ToString
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_qCom Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("qCom") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("prod").Rows(pintItem).Item("qCom").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_vUnCom Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("vUnCom") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("prod").Rows(pintItem).Item("vUnCom").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.prod_vProd Then
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("prod") Is Nothing Then
                    If Not pdsDataSet.Tables("prod").Columns("vProd") Is Nothing Then
                        objConteudoCampo = Convert.ToDecimal(pdsDataSet.Tables("prod").Rows(pintItem).Item("vProd").ToString.Replace(".", ","))
                    End If
                End If
            ElseIf penuCampo = enuDANFENFe.icms_vBC Then
                ' Tries the seven group tables that can carry vBC and stops at the first positive
                ' value; a group with vBC 0 lets the search continue, and if none is positive the
                ' result stays 0.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMS") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIcms(,) As String = {{"ICMS00", "vBC"},
                                                {"ICMS10", "vBC"},
                                                {"ICMS20", "vBC"},
                                                {"ICMS51", "vBC"},
                                                {"ICMS70", "vBC"},
                                                {"ICMS90", "vBC"},
                                                {"ICMSSN900", "vBC"}}

                    For i As Integer = 0 To 6
                        If Not pdsDataSet.Tables(strIcms(i, 0)) Is Nothing Then
                            ' Group tables without a vBC column are skipped before any row lookup.
                            If Not pdsDataSet.Tables(strIcms(i, 0)).Columns(strIcms(i, 1)) Is Nothing Then
                                Dim icms_Info() As DataRow

                                icms_Info = pdsDataSet.Tables("ICMS").Select("ICMS_Id = " + pintItem.ToString)

                                If icms_Info.Length > 0 Then
                                    Dim icmsImposto() As DataRow

                                    icmsImposto = pdsDataSet.Tables(strIcms(i, 0)).Select("ICMS_Id = " + pdsDataSet.Tables("ICMS").Rows(pintItem).Item("ICMS_Id").ToString)

                                    For Each dr As DataRow In icmsImposto
                                        ' A DBNull value leaves the running value unchanged;
                                        ' otherwise it goes through the dot-to-comma conversion.
                                        ' Only the first matching group row is read.
                                        If Not IsDBNull(dr(strIcms(i, 1))) Then
                                            objConteudoCampo = Convert.ToDecimal(dr(strIcms(i, 1)).ToString.Replace(".", ","))
                                        End If

                                        Exit For
                                    Next
                                End If
                            End If
                        End If

                        ' objConteudoCampo holds either the starting Integer 0 or a Decimal here,
                        ' and the comparison works on both.
                        If objConteudoCampo > 0 Then
                            Exit For
                        End If
                    Next
                End If
            ElseIf penuCampo = enuDANFENFe.icms_vICMS Then
                ' Same search as vBC over the same seven groups, for the item's ICMS amount: an
                ' ICMS20 item with vICMS 18.00 returns 18.00.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMS") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIcms(,) As String = {{"ICMS00", "vICMS"},
                                                {"ICMS10", "vICMS"},
                                                {"ICMS20", "vICMS"},
                                                {"ICMS51", "vICMS"},
                                                {"ICMS70", "vICMS"},
                                                {"ICMS90", "vICMS"},
                                                {"ICMSSN900", "vICMS"}}

                    For i As Integer = 0 To 6
                        If Not pdsDataSet.Tables(strIcms(i, 0)) Is Nothing Then
                            If Not pdsDataSet.Tables(strIcms(i, 0)).Columns(strIcms(i, 1)) Is Nothing Then
                                Dim icms_Info() As DataRow

                                icms_Info = pdsDataSet.Tables("ICMS").Select("ICMS_Id = " + pintItem.ToString)

                                If icms_Info.Length > 0 Then
                                    Dim icmsImposto() As DataRow

                                    icmsImposto = pdsDataSet.Tables(strIcms(i, 0)).Select("ICMS_Id = " + pdsDataSet.Tables("ICMS").Rows(pintItem).Item("ICMS_Id").ToString)

                                    For Each dr As DataRow In icmsImposto
                                        If Not IsDBNull(dr(strIcms(i, 1))) Then
                                            objConteudoCampo = Convert.ToDecimal(dr(strIcms(i, 1)).ToString.Replace(".", ","))
                                        End If

                                        Exit For
                                    Next
                                End If
                            End If
                        End If

                        If objConteudoCampo > 0 Then
                            Exit For
                        End If
                    Next
                End If
            ElseIf penuCampo = enuDANFENFe.ipitrib_vIPI Then
                ' Only IPITrib is searched, so items whose IPI group holds no IPITrib row return
                ' 0.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("IPI") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIpi(,) As String = {{"IPITrib", "vIPI"}}

                    ' A one-entry table searched with the same loop shape as the ICMS fields; the
                    ' loop body runs once.
                    For i As Integer = 0 To 0
                        If Not pdsDataSet.Tables(strIpi(i, 0)) Is Nothing Then
                            If Not pdsDataSet.Tables(strIpi(i, 0)).Columns(strIpi(i, 1)) Is Nothing Then
                                Dim ipi_Info() As DataRow

                                ' The IPI group is found through this item's imposto row, linked by
                                ' the generated imposto_Id, so items without IPI do not shift the
                                ' others.
                                ipi_Info = pdsDataSet.Tables("IPI").Select("imposto_Id = " + pdsDataSet.Tables("imposto").Rows(pintItem).Item("imposto_Id").ToString)

                                If ipi_Info.Length > 0 Then
                                    Dim ipiImposto() As DataRow

                                    ' Only the first IPI row for this imposto is followed to its
                                    ' IPITrib child; vIPI is converted without a DBNull check, so
                                    ' a present vIPI column must hold a value on that row.
                                    ipiImposto = pdsDataSet.Tables(strIpi(i, 0)).Select("IPI_Id = " + ipi_Info(0).Item("IPI_Id").ToString)

                                    For Each dr As DataRow In ipiImposto
                                        objConteudoCampo = Convert.ToDecimal(dr(strIpi(i, 1)).ToString.Replace(".", ","))

                                        Exit For
                                    Next
                                End If
                            End If
                        End If

                        If objConteudoCampo > 0 Then
                            Exit For
                        End If
                    Next
                End If
            ElseIf penuCampo = enuDANFENFe.icms_pICMS Then
                ' Rate search mirrors vBC and vICMS: the first positive pICMS across the seven
                ' groups, e.g. pICMS 18.00 gives 18.00.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("ICMS") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIcms(,) As String = {{"ICMS00", "pICMS"},
                                                {"ICMS10", "pICMS"},
                                                {"ICMS20", "pICMS"},
                                                {"ICMS51", "pICMS"},
                                                {"ICMS70", "pICMS"},
                                                {"ICMS90", "pICMS"},
                                                {"ICMSSN900", "pICMS"}}

                    For i As Integer = 0 To 6
                        If Not pdsDataSet.Tables(strIcms(i, 0)) Is Nothing Then
                            If Not pdsDataSet.Tables(strIcms(i, 0)).Columns(strIcms(i, 1)) Is Nothing Then
                                Dim icms_Info() As DataRow

                                icms_Info = pdsDataSet.Tables("ICMS").Select("ICMS_Id = " + pintItem.ToString)

                                If icms_Info.Length > 0 Then
                                    Dim icmsImposto() As DataRow

                                    icmsImposto = pdsDataSet.Tables(strIcms(i, 0)).Select("ICMS_Id = " + pdsDataSet.Tables("ICMS").Rows(pintItem).Item("ICMS_Id").ToString)

                                    For Each dr As DataRow In icmsImposto
                                        If Not IsDBNull(dr(strIcms(i, 1))) Then
                                            objConteudoCampo = Convert.ToDecimal(dr(strIcms(i, 1)).ToString.Replace(".", ","))
                                        End If

                                        Exit For
                                    Next
                                End If
                            End If
                        End If

                        If objConteudoCampo > 0 Then
                            Exit For
                        End If
                    Next
                End If
            ElseIf penuCampo = enuDANFENFe.ipitrib_pIPI Then
                ' pIPI is tried first and vUnid second, both in IPITrib; vUnid is used only when
                ' pIPI is missing, blank or 0, so a per-unit amount can fill the rate slot: with
                ' no pIPI and vUnid 1.50 the result is 1.50.
                objConteudoCampo = 0

                If Not pdsDataSet.Tables("IPI") Is Nothing Then
                    'Obs: A ordem deste array deve ser sempre da maior probabilidade de utilização para a menor,
                    'Para que o sistema possa trazer com acerto, quando houver a opção da localizar em vários nós do XML
                    Dim strIpi(,) As String = {{"IPITrib", "pIPI"},
                                                {"IPITrib", "vUnid"}}

                    ' Both passes use the same IPITrib table and differ only in the column read.
                    For i As Integer = 0 To 1
                        If Not pdsDataSet.Tables(strIpi(i, 0)) Is Nothing Then
                            If Not pdsDataSet.Tables(strIpi(i, 0)).Columns(strIpi(i, 1)) Is Nothing Then
                                Dim ipi_Info() As DataRow

                                ' Found through imposto_Id as for vIPI, so items without an IPI
                                ' group keep the rate at 0; row pintItem of imposto must exist
                                ' whenever an IPI table is present.
                                ipi_Info = pdsDataSet.Tables("IPI").Select("imposto_Id = " + pdsDataSet.Tables("imposto").Rows(pintItem).Item("imposto_Id").ToString)

                                If ipi_Info.Length > 0 Then
                                    Dim ipiImposto() As DataRow

                                    ipiImposto = pdsDataSet.Tables(strIpi(i, 0)).Select("IPI_Id = " + ipi_Info(0).Item("IPI_Id").ToString)

                                    For Each dr As DataRow In ipiImposto
                                        If dr.Table.Columns.Contains(strIpi(i, 1)) Then
                                            If Not IsDBNull(dr(strIpi(i, 1))) Then
                                                objConteudoCampo = Convert.ToDecimal(dr(strIpi(i, 1)).ToString.Replace(".", ","))
                                            End If
                                        End If

                                        Exit For
                                    Next
                                End If
                            End If
                        End If

                        ' A positive pIPI ends the search before vUnid is tried.
                        If objConteudoCampo > 0 Then
                            Exit For
                        End If
                    Next
                End If
            End If

            ' The result is a String for text fields and a Decimal, or the starting Integer 0, for
            ' numeric ones; the caller's CType converts it.
            Return objConteudoCampo
        Catch ex As System.Exception
            ' Same message-only rethrow as in RetornaDanfeNFe.
            Throw New System.Exception(ex.Message)
        End Try
    End Function
End Class
