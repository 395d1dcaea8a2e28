Partial Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Microsoft Designer
    'It can be modified using the Microsoft Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Dim Code128Generator1 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.cabecalhoPageHeaderBand = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.infprot_nprotXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.linhacentrocabecalhoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.linhaesquerdacabecalhoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.cnpjcpfXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_cnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualsubstitutoXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_iestXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualsubstitutoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_ieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_nnfdanfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_seriedanfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctotalpaginaXrPageInfo = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.csaidaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.centradaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdanfecompletoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdanfeabreviadoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.id_tpnfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.emit_xnomeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.emit_enderecocompletoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.infnfe_idXrBarCode = New DevExpress.XtraReports.UI.XRBarCode()
        Me.ccontrolefiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cchaveacessoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.infnfe_idXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctextofixocontrolefiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cprotocoloautorizacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_natopXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnaturezaoperacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.logo_emitenteXrPictureBox = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.quantidadetransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_qvolXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cquantidadetransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.especietransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_espXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cespecietransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.marcatransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_marcaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cmarcatransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.numeracaotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_nvolXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnumeracaotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualtransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_ieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualtransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.uftransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_ufXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cuftransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.pesobrutotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_pesobXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cpesobrutotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.pesoliquidotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.vol_pesolXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cpesoliquidotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnpjcpftransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_cnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccnpjcpftransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ufplacaveiculotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.veictransp_ufXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cufplacaveiculotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigoantttransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.veictransp_rntcXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccodigoantttransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.placaveiculotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.veictransp_placaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cplacaveiculotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.municipiotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_xmunXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cmunicipiotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.enderecotransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_xenderXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cenderecotransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.freteporcontatransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_modfreteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cfreteporcontatransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.razaosocialtransportadoraXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.transporta_xnomeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.crazaosocialtransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctransportadoraXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valortotalprodutosXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vprodXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalortotalprodutosXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valoripiXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vipiXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvaloripiXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valoroutrasdespesasXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_voutroXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvaloroutrasdespesasXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valortotalnotaXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vnfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalortotalnotaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valorseguroXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vsegXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalorseguroXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valorfreteXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vfreteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalorfreteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valordescontoXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vdescXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalordescontoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valoricmsstXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vstXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvaloricmsstXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.basecalculoicmsstXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vbcstXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cbasecalculoicmsstXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valoricmsXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vicmsXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvaloricmsXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.basecalculoicmsXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.total_vbcXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cbasecalculoicmsXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccalculoimpostoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.detalhefaturaXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.faturaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cfaturaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.horaentradasaidaXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.ide_hsaientXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.horaentradasaidaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualdestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.dest_ieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualdestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ufdestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.enderdest_ufXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cufdestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.telefonedestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.enderdest_foneXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctelefonedestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.municipiodestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.enderdest_xmunXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cmunicipiodestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.dataentradasaidaXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.ide_dsaientXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdataentradasaidaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cepdestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.dest_cepXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccepdestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.bairrodestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.dest_xbairroXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cbairrodestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.enderecodestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.cenderecodestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.enderecodestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.dataemissaoXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.ide_demiXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdataemissaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnpjcpfdestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.dest_cnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccnpjcpfdestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.razaosocialdestinatarioXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.dest_xnomeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.crazaosocialdestinatarioXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdestinatarioremetenteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.canhotoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.ccanhotoidentificacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotodatarecebimentoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotonfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotoemitenteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_serieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_nnfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.nnfGroupHeaderBand = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.grupoitensnfXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.grupoitensnfXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.codigoprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.descricaoprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ncmprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cstprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cfopprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.unidadeprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.quantidadeprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.valorunitarioprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.valortotalprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.valorbaseicmsprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.valoricmsprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.valoripiprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.aliquotaicmsprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.aliquotaipiprodutoXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdadosprodutosXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.rodapePageFooterBand = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.dadosadicionaisXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.infadic_infadfiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.creservadofiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinformacoesadicionaisXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdadosadicionaisXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaomunicipalemitenteXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_imXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaomunicipalXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valortotalservicoXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.issqntot_vservXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalortotalservicoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.totalbasecalculoissXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.issqntot_vbcXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cbasecalculoservicoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.valortoalissXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.issqntot_vissXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cvalorservicoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccalculoissqnXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cabecalhoReportHeaderBand = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.Title = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.FieldCaption = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.PageInfo = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.DataField = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.itensnfDetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.itensnfDetail = New DevExpress.XtraReports.UI.DetailBand()
        Me.itensnfXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.linhaitensnfXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.prod_cprodXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_xprodXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_ncmXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.icms_cstXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_cfopXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_ucomXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_qcomXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_vuncomXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.prod_vprodXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.icms_vbcXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.icms_vicmsXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ipitrib_vipiXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.icms_picmsXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ipitrib_pipiXrTableCell = New DevExpress.XtraReports.UI.XRTableCell()
        Me.nnfGroupFooter = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.linhafinalXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.danfeinfoObjectDataSource = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.cnpjcpfGroupHeader = New DevExpress.XtraReports.UI.GroupHeaderBand()
        CType(Me.grupoitensnfXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itensnfXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.danfeinfoObjectDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.StyleName = "DataField"
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 22.95834!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 17.70833!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'cabecalhoPageHeaderBand
        '
        Me.cabecalhoPageHeaderBand.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.infprot_nprotXrLabel, Me.linhacentrocabecalhoXrLine, Me.linhaesquerdacabecalhoXrLine, Me.cnpjcpfXrPanel, Me.inscricaoestadualsubstitutoXrPanel, Me.inscricaoestadualXrPanel, Me.ide_nnfdanfeXrLabel, Me.ide_seriedanfeXrLabel, Me.ctotalpaginaXrPageInfo, Me.csaidaXrLabel, Me.centradaXrLabel, Me.cdanfecompletoXrLabel, Me.cdanfeabreviadoXrLabel, Me.id_tpnfXrLabel, Me.emit_xnomeXrLabel, Me.emit_enderecocompletoXrLabel, Me.infnfe_idXrBarCode, Me.ccontrolefiscoXrLabel, Me.cchaveacessoXrLabel, Me.infnfe_idXrLabel, Me.ctextofixocontrolefiscoXrLabel, Me.cprotocoloautorizacaoXrLabel, Me.ide_natopXrLabel, Me.cnaturezaoperacaoXrLabel, Me.logo_emitenteXrPictureBox})
        Me.cabecalhoPageHeaderBand.Dpi = 100.0!
        Me.cabecalhoPageHeaderBand.HeightF = 195.0!
        Me.cabecalhoPageHeaderBand.Name = "cabecalhoPageHeaderBand"
        '
        'infprot_nprotXrLabel
        '
        Me.infprot_nprotXrLabel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.infprot_nprotXrLabel.Dpi = 100.0!
        Me.infprot_nprotXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.infprot_nprotXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(420.1876!, 138.6!)
        Me.infprot_nprotXrLabel.Name = "infprot_nprotXrLabel"
        Me.infprot_nprotXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.infprot_nprotXrLabel.SizeF = New System.Drawing.SizeF(304.8122!, 25.39998!)
        Me.infprot_nprotXrLabel.StylePriority.UseBorders = False
        Me.infprot_nprotXrLabel.StylePriority.UseFont = False
        Me.infprot_nprotXrLabel.StylePriority.UseTextAlignment = False
        Me.infprot_nprotXrLabel.Text = "[infProt_nProt] - [infProt_dhRecbto]"
        Me.infprot_nprotXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.infprot_nprotXrLabel.WordWrap = False
        '
        'linhacentrocabecalhoXrLine
        '
        Me.linhacentrocabecalhoXrLine.Dpi = 100.0!
        Me.linhacentrocabecalhoXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhacentrocabecalhoXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhacentrocabecalhoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(307.375!, 0.0!)
        Me.linhacentrocabecalhoXrLine.Name = "linhacentrocabecalhoXrLine"
        Me.linhacentrocabecalhoXrLine.SizeF = New System.Drawing.SizeF(2.0!, 133.0!)
        Me.linhacentrocabecalhoXrLine.StylePriority.UseForeColor = False
        '
        'linhaesquerdacabecalhoXrLine
        '
        Me.linhaesquerdacabecalhoXrLine.Dpi = 100.0!
        Me.linhaesquerdacabecalhoXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhaesquerdacabecalhoXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhaesquerdacabecalhoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.linhaesquerdacabecalhoXrLine.Name = "linhaesquerdacabecalhoXrLine"
        Me.linhaesquerdacabecalhoXrLine.SizeF = New System.Drawing.SizeF(2.0!, 133.0!)
        Me.linhaesquerdacabecalhoXrLine.StylePriority.UseForeColor = False
        '
        'cnpjcpfXrPanel
        '
        Me.cnpjcpfXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cnpjcpfXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_cnpjcpfXrLabel, Me.ccnpjcpfXrLabel})
        Me.cnpjcpfXrPanel.Dpi = 100.0!
        Me.cnpjcpfXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 164.0!)
        Me.cnpjcpfXrPanel.Name = "cnpjcpfXrPanel"
        Me.cnpjcpfXrPanel.SizeF = New System.Drawing.SizeF(304.25!, 30.99997!)
        Me.cnpjcpfXrPanel.StylePriority.UseBorders = False
        '
        'emit_cnpjcpfXrLabel
        '
        Me.emit_cnpjcpfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.emit_cnpjcpfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "emit_cnpjcpf")})
        Me.emit_cnpjcpfXrLabel.Dpi = 100.0!
        Me.emit_cnpjcpfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.emit_cnpjcpfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.emit_cnpjcpfXrLabel.Name = "emit_cnpjcpfXrLabel"
        Me.emit_cnpjcpfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_cnpjcpfXrLabel.SizeF = New System.Drawing.SizeF(288.7498!, 18.0!)
        Me.emit_cnpjcpfXrLabel.StylePriority.UseBorders = False
        Me.emit_cnpjcpfXrLabel.StylePriority.UseFont = False
        Me.emit_cnpjcpfXrLabel.Text = "emit_cnpjcpfXrLabel"
        '
        'ccnpjcpfXrLabel
        '
        Me.ccnpjcpfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ccnpjcpfXrLabel.Dpi = 100.0!
        Me.ccnpjcpfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccnpjcpfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.ccnpjcpfXrLabel.Name = "ccnpjcpfXrLabel"
        Me.ccnpjcpfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccnpjcpfXrLabel.SizeF = New System.Drawing.SizeF(44.99942!, 11.0!)
        Me.ccnpjcpfXrLabel.StylePriority.UseBorders = False
        Me.ccnpjcpfXrLabel.StylePriority.UseFont = False
        Me.ccnpjcpfXrLabel.Text = "CNPJ"
        '
        'inscricaoestadualsubstitutoXrPanel
        '
        Me.inscricaoestadualsubstitutoXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.inscricaoestadualsubstitutoXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_iestXrLabel, Me.cinscricaoestadualsubstitutoXrLabel})
        Me.inscricaoestadualsubstitutoXrPanel.Dpi = 100.0!
        Me.inscricaoestadualsubstitutoXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(211.4583!, 164.0!)
        Me.inscricaoestadualsubstitutoXrPanel.Name = "inscricaoestadualsubstitutoXrPanel"
        Me.inscricaoestadualsubstitutoXrPanel.SizeF = New System.Drawing.SizeF(208.3334!, 30.99997!)
        Me.inscricaoestadualsubstitutoXrPanel.StylePriority.UseBorders = False
        '
        'emit_iestXrLabel
        '
        Me.emit_iestXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.emit_iestXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "emit_IEST")})
        Me.emit_iestXrLabel.Dpi = 100.0!
        Me.emit_iestXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.emit_iestXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.emit_iestXrLabel.Name = "emit_iestXrLabel"
        Me.emit_iestXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_iestXrLabel.SizeF = New System.Drawing.SizeF(206.25!, 18.0!)
        Me.emit_iestXrLabel.StylePriority.UseBorders = False
        Me.emit_iestXrLabel.StylePriority.UseFont = False
        Me.emit_iestXrLabel.Text = "emit_iestXrLabel"
        '
        'cinscricaoestadualsubstitutoXrLabel
        '
        Me.cinscricaoestadualsubstitutoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cinscricaoestadualsubstitutoXrLabel.Dpi = 100.0!
        Me.cinscricaoestadualsubstitutoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinscricaoestadualsubstitutoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cinscricaoestadualsubstitutoXrLabel.Name = "cinscricaoestadualsubstitutoXrLabel"
        Me.cinscricaoestadualsubstitutoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinscricaoestadualsubstitutoXrLabel.SizeF = New System.Drawing.SizeF(197.375!, 11.0!)
        Me.cinscricaoestadualsubstitutoXrLabel.StylePriority.UseBorders = False
        Me.cinscricaoestadualsubstitutoXrLabel.StylePriority.UseFont = False
        Me.cinscricaoestadualsubstitutoXrLabel.Text = "INSCRIÇÃO ESTADUAL DO SUBST. TRIB."
        '
        'inscricaoestadualXrPanel
        '
        Me.inscricaoestadualXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.inscricaoestadualXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_ieXrLabel, Me.cinscricaoestadualXrLabel})
        Me.inscricaoestadualXrPanel.Dpi = 100.0!
        Me.inscricaoestadualXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(1.041651!, 164.0!)
        Me.inscricaoestadualXrPanel.Name = "inscricaoestadualXrPanel"
        Me.inscricaoestadualXrPanel.SizeF = New System.Drawing.SizeF(210.4166!, 30.99997!)
        Me.inscricaoestadualXrPanel.StylePriority.UseBorders = False
        '
        'emit_ieXrLabel
        '
        Me.emit_ieXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.emit_ieXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "emit_IE")})
        Me.emit_ieXrLabel.Dpi = 100.0!
        Me.emit_ieXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.emit_ieXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.emit_ieXrLabel.Name = "emit_ieXrLabel"
        Me.emit_ieXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_ieXrLabel.SizeF = New System.Drawing.SizeF(199.375!, 18.0!)
        Me.emit_ieXrLabel.StylePriority.UseBorders = False
        Me.emit_ieXrLabel.StylePriority.UseFont = False
        Me.emit_ieXrLabel.Text = "emit_ieXrLabel"
        '
        'cinscricaoestadualXrLabel
        '
        Me.cinscricaoestadualXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cinscricaoestadualXrLabel.Dpi = 100.0!
        Me.cinscricaoestadualXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinscricaoestadualXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cinscricaoestadualXrLabel.Name = "cinscricaoestadualXrLabel"
        Me.cinscricaoestadualXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinscricaoestadualXrLabel.SizeF = New System.Drawing.SizeF(107.2917!, 11.0!)
        Me.cinscricaoestadualXrLabel.StylePriority.UseBorders = False
        Me.cinscricaoestadualXrLabel.StylePriority.UseFont = False
        Me.cinscricaoestadualXrLabel.Text = "INSCRIÇÃO ESTADUAL"
        '
        'ide_nnfdanfeXrLabel
        '
        Me.ide_nnfdanfeXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ide_nnfdanfeXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_nNF", "{0:000,000,000}")})
        Me.ide_nnfdanfeXrLabel.Dpi = 100.0!
        Me.ide_nnfdanfeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ide_nnfdanfeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 74.87501!)
        Me.ide_nnfdanfeXrLabel.Name = "ide_nnfdanfeXrLabel"
        Me.ide_nnfdanfeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_nnfdanfeXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 18.0!)
        Me.ide_nnfdanfeXrLabel.StylePriority.UseBorders = False
        Me.ide_nnfdanfeXrLabel.StylePriority.UseFont = False
        Me.ide_nnfdanfeXrLabel.Text = "ide_nnfXrLabel"
        '
        'ide_seriedanfeXrLabel
        '
        Me.ide_seriedanfeXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ide_seriedanfeXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_serie")})
        Me.ide_seriedanfeXrLabel.Dpi = 100.0!
        Me.ide_seriedanfeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ide_seriedanfeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 92.87497!)
        Me.ide_seriedanfeXrLabel.Name = "ide_seriedanfeXrLabel"
        Me.ide_seriedanfeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_seriedanfeXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 18.0!)
        Me.ide_seriedanfeXrLabel.StylePriority.UseBorders = False
        Me.ide_seriedanfeXrLabel.StylePriority.UseFont = False
        Me.ide_seriedanfeXrLabel.Text = "ide_serieXrLabel"
        '
        'ctotalpaginaXrPageInfo
        '
        Me.ctotalpaginaXrPageInfo.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ctotalpaginaXrPageInfo.Dpi = 100.0!
        Me.ctotalpaginaXrPageInfo.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ctotalpaginaXrPageInfo.Format = "Página {0} de {1}"
        Me.ctotalpaginaXrPageInfo.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 112.0!)
        Me.ctotalpaginaXrPageInfo.Name = "ctotalpaginaXrPageInfo"
        Me.ctotalpaginaXrPageInfo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ctotalpaginaXrPageInfo.SizeF = New System.Drawing.SizeF(110.4167!, 15.60002!)
        Me.ctotalpaginaXrPageInfo.StylePriority.UseBorders = False
        Me.ctotalpaginaXrPageInfo.StylePriority.UseFont = False
        Me.ctotalpaginaXrPageInfo.StylePriority.UseTextAlignment = False
        Me.ctotalpaginaXrPageInfo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'csaidaXrLabel
        '
        Me.csaidaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.csaidaXrLabel.Dpi = 100.0!
        Me.csaidaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.csaidaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 61.87499!)
        Me.csaidaXrLabel.Name = "csaidaXrLabel"
        Me.csaidaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.csaidaXrLabel.SizeF = New System.Drawing.SizeF(68.75003!, 13.00002!)
        Me.csaidaXrLabel.StylePriority.UseBorders = False
        Me.csaidaXrLabel.StylePriority.UseFont = False
        Me.csaidaXrLabel.Text = "1 - Saída"
        '
        'centradaXrLabel
        '
        Me.centradaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.centradaXrLabel.Dpi = 100.0!
        Me.centradaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.centradaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 48.87498!)
        Me.centradaXrLabel.Name = "centradaXrLabel"
        Me.centradaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.centradaXrLabel.SizeF = New System.Drawing.SizeF(68.75006!, 13.00002!)
        Me.centradaXrLabel.StylePriority.UseBorders = False
        Me.centradaXrLabel.StylePriority.UseFont = False
        Me.centradaXrLabel.Text = "0 - Entrada"
        '
        'cdanfecompletoXrLabel
        '
        Me.cdanfecompletoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdanfecompletoXrLabel.Dpi = 100.0!
        Me.cdanfecompletoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cdanfecompletoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 14.99999!)
        Me.cdanfecompletoXrLabel.Multiline = True
        Me.cdanfecompletoXrLabel.Name = "cdanfecompletoXrLabel"
        Me.cdanfecompletoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdanfecompletoXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 33.54171!)
        Me.cdanfecompletoXrLabel.StylePriority.UseBorders = False
        Me.cdanfecompletoXrLabel.StylePriority.UseFont = False
        Me.cdanfecompletoXrLabel.StylePriority.UseTextAlignment = False
        Me.cdanfecompletoXrLabel.Text = "Documento Auxiliar da Nota Fiscal Eletrônica"
        Me.cdanfecompletoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'cdanfeabreviadoXrLabel
        '
        Me.cdanfeabreviadoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.cdanfeabreviadoXrLabel.Dpi = 100.0!
        Me.cdanfeabreviadoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdanfeabreviadoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 0.0!)
        Me.cdanfeabreviadoXrLabel.Name = "cdanfeabreviadoXrLabel"
        Me.cdanfeabreviadoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdanfeabreviadoXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 15.0!)
        Me.cdanfeabreviadoXrLabel.StylePriority.UseBorders = False
        Me.cdanfeabreviadoXrLabel.StylePriority.UseFont = False
        Me.cdanfeabreviadoXrLabel.StylePriority.UseTextAlignment = False
        Me.cdanfeabreviadoXrLabel.Text = "DANFE"
        Me.cdanfeabreviadoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'id_tpnfXrLabel
        '
        Me.id_tpnfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.id_tpnfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_tpNF")})
        Me.id_tpnfXrLabel.Dpi = 100.0!
        Me.id_tpnfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.75!)
        Me.id_tpnfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(383.8333!, 48.87498!)
        Me.id_tpnfXrLabel.Name = "id_tpnfXrLabel"
        Me.id_tpnfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.id_tpnfXrLabel.SizeF = New System.Drawing.SizeF(23.95837!, 26.00003!)
        Me.id_tpnfXrLabel.StylePriority.UseBorders = False
        Me.id_tpnfXrLabel.StylePriority.UseFont = False
        Me.id_tpnfXrLabel.StylePriority.UseTextAlignment = False
        Me.id_tpnfXrLabel.Text = "id_tpnfXrLabel"
        Me.id_tpnfXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'emit_xnomeXrLabel
        '
        Me.emit_xnomeXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.emit_xnomeXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "emit_xNome")})
        Me.emit_xnomeXrLabel.Dpi = 100.0!
        Me.emit_xnomeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.emit_xnomeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(103.1462!, 0.0!)
        Me.emit_xnomeXrLabel.Name = "emit_xnomeXrLabel"
        Me.emit_xnomeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_xnomeXrLabel.SizeF = New System.Drawing.SizeF(204.2288!, 61.5!)
        Me.emit_xnomeXrLabel.StylePriority.UseBorders = False
        Me.emit_xnomeXrLabel.StylePriority.UseFont = False
        Me.emit_xnomeXrLabel.StylePriority.UsePadding = False
        Me.emit_xnomeXrLabel.StylePriority.UseTextAlignment = False
        Me.emit_xnomeXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'emit_enderecocompletoXrLabel
        '
        Me.emit_enderecocompletoXrLabel.AutoWidth = True
        Me.emit_enderecocompletoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.emit_enderecocompletoXrLabel.CanGrow = False
        Me.emit_enderecocompletoXrLabel.Dpi = 100.0!
        Me.emit_enderecocompletoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.emit_enderecocompletoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 61.49998!)
        Me.emit_enderecocompletoXrLabel.Multiline = True
        Me.emit_enderecocompletoXrLabel.Name = "emit_enderecocompletoXrLabel"
        Me.emit_enderecocompletoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_enderecocompletoXrLabel.SizeF = New System.Drawing.SizeF(305.375!, 66.09998!)
        Me.emit_enderecocompletoXrLabel.StylePriority.UseBorders = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UseFont = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UsePadding = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UseTextAlignment = False
        Me.emit_enderecocompletoXrLabel.Text = "[enderEmit_xLgr], [enderEmit_nro] [enderEmit_xCpl] - [enderEmit_xBairro], [enderEm" &
    "it_xMun], [enderEmit_UF] - CEP: [enderEmit_CEP] - Fone/Fax: [enderEmit_fone] " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[emit_homepage] - [emit_email]"
        Me.emit_enderecocompletoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'infnfe_idXrBarCode
        '
        Me.infnfe_idXrBarCode.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.infnfe_idXrBarCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "infNFe_Id")})
        Me.infnfe_idXrBarCode.Dpi = 100.0!
        Me.infnfe_idXrBarCode.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.infnfe_idXrBarCode.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 10.70833!)
        Me.infnfe_idXrBarCode.Module = 1.0!
        Me.infnfe_idXrBarCode.Name = "infnfe_idXrBarCode"
        Me.infnfe_idXrBarCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.infnfe_idXrBarCode.ShowText = False
        Me.infnfe_idXrBarCode.SizeF = New System.Drawing.SizeF(305.2083!, 40.08336!)
        Me.infnfe_idXrBarCode.StylePriority.UseBorders = False
        Me.infnfe_idXrBarCode.StylePriority.UseFont = False
        Me.infnfe_idXrBarCode.StylePriority.UseTextAlignment = False
        Code128Generator1.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetC
        Me.infnfe_idXrBarCode.Symbology = Code128Generator1
        Me.infnfe_idXrBarCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ccontrolefiscoXrLabel
        '
        Me.ccontrolefiscoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
        Me.ccontrolefiscoXrLabel.Dpi = 100.0!
        Me.ccontrolefiscoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccontrolefiscoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 0.0!)
        Me.ccontrolefiscoXrLabel.Name = "ccontrolefiscoXrLabel"
        Me.ccontrolefiscoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccontrolefiscoXrLabel.SizeF = New System.Drawing.SizeF(305.2083!, 10.70831!)
        Me.ccontrolefiscoXrLabel.StylePriority.UseBorders = False
        Me.ccontrolefiscoXrLabel.StylePriority.UseFont = False
        Me.ccontrolefiscoXrLabel.Text = "CONTROLE DO FISCO"
        '
        'cchaveacessoXrLabel
        '
        Me.cchaveacessoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
        Me.cchaveacessoXrLabel.Dpi = 100.0!
        Me.cchaveacessoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cchaveacessoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 50.79168!)
        Me.cchaveacessoXrLabel.Name = "cchaveacessoXrLabel"
        Me.cchaveacessoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cchaveacessoXrLabel.SizeF = New System.Drawing.SizeF(305.2083!, 10.70832!)
        Me.cchaveacessoXrLabel.StylePriority.UseBorders = False
        Me.cchaveacessoXrLabel.StylePriority.UseFont = False
        Me.cchaveacessoXrLabel.StylePriority.UseTextAlignment = False
        Me.cchaveacessoXrLabel.Text = "CHAVE DE ACESSO"
        Me.cchaveacessoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'infnfe_idXrLabel
        '
        Me.infnfe_idXrLabel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.infnfe_idXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "infNFe_Id")})
        Me.infnfe_idXrLabel.Dpi = 100.0!
        Me.infnfe_idXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
    End Sub

End Class
