Partial Class danfecceXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Code128Generator1 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.detevento_xcorrecaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.cabecalhoReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.ide_nnfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotoidentificacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotonfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.canhotoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.ccanhotodatarecebimentoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_serieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccanhotoemitenteXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cabecalhoPageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.linhadireitabarraXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.linhaesquerdabarraXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.logo_emitenteXrPictureBox = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.cnaturezaoperacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_natopXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cprotocoloautorizacaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctextofixocontrolefiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.infnfe_idXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cchaveacessoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccontrolefiscoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.infnfe_idXrBarCode = New DevExpress.XtraReports.UI.XRBarCode()
        Me.emit_enderecocompletoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.emit_xnomeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.id_tpnfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdanfecceabreviadoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cdanfeccecompletoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.centradaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.csaidaXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ctotalpaginaXrPageInfo = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.ide_seriedanfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ide_nnfdanfeXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_ieXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.inscricaoestadualsubstitutoXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_iestXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cinscricaoestadualsubstitutoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnpjcpfXrPanel = New DevExpress.XtraReports.UI.XRPanel()
        Me.emit_cnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.ccnpjcpfXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.linhaesquerdacabecalhoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.linhacentrocabecalhoXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.infprot_nprotXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.cnpjcpfGroupHeader = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.cdadoscartacorrecaoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.detevento_xcondusoXrLabel = New DevExpress.XtraReports.UI.XRLabel()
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
        Me.danfecceObjectDataSource = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        CType(Me.danfecceObjectDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.detevento_xcorrecaoXrLabel})
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 18.83333!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'detevento_xcorrecaoXrLabel
        '
        Me.detevento_xcorrecaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.detevento_xcorrecaoXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "detEvento_xCorrecao")})
        Me.detevento_xcorrecaoXrLabel.Dpi = 100.0!
        Me.detevento_xcorrecaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.detevento_xcorrecaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.detevento_xcorrecaoXrLabel.Multiline = True
        Me.detevento_xcorrecaoXrLabel.Name = "detevento_xcorrecaoXrLabel"
        Me.detevento_xcorrecaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.detevento_xcorrecaoXrLabel.SizeF = New System.Drawing.SizeF(725.0!, 18.83333!)
        Me.detevento_xcorrecaoXrLabel.StylePriority.UseBorders = False
        Me.detevento_xcorrecaoXrLabel.StylePriority.UseFont = False
        Me.detevento_xcorrecaoXrLabel.Text = "detevento_xcorrecaoXrLabel"
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 24.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 29.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'cabecalhoReportHeader
        '
        Me.cabecalhoReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_nnfXrLabel, Me.ccanhotoidentificacaoXrLabel, Me.ccanhotonfeXrLabel, Me.canhotoXrLine, Me.ccanhotodatarecebimentoXrLabel, Me.ide_serieXrLabel, Me.ccanhotoemitenteXrLabel})
        Me.cabecalhoReportHeader.Dpi = 100.0!
        Me.cabecalhoReportHeader.HeightF = 79.20833!
        Me.cabecalhoReportHeader.Name = "cabecalhoReportHeader"
        '
        'ide_nnfXrLabel
        '
        Me.ide_nnfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
        Me.ide_nnfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_nNF", "{0:000,000,000}")})
        Me.ide_nnfXrLabel.Dpi = 100.0!
        Me.ide_nnfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ide_nnfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.5209!, 24.04162!)
        Me.ide_nnfXrLabel.Name = "ide_nnfXrLabel"
        Me.ide_nnfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_nnfXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 23.00001!)
        Me.ide_nnfXrLabel.StylePriority.UseBorders = False
        Me.ide_nnfXrLabel.StylePriority.UseFont = False
        Me.ide_nnfXrLabel.Text = "ide_nnfXrLabel"
        '
        'ccanhotoidentificacaoXrLabel
        '
        Me.ccanhotoidentificacaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ccanhotoidentificacaoXrLabel.Dpi = 100.0!
        Me.ccanhotoidentificacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotoidentificacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(181.7709!, 35.58334!)
        Me.ccanhotoidentificacaoXrLabel.Name = "ccanhotoidentificacaoXrLabel"
        Me.ccanhotoidentificacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotoidentificacaoXrLabel.SizeF = New System.Drawing.SizeF(443.75!, 34.45831!)
        Me.ccanhotoidentificacaoXrLabel.StylePriority.UseBorders = False
        Me.ccanhotoidentificacaoXrLabel.StylePriority.UseFont = False
        Me.ccanhotoidentificacaoXrLabel.Text = "IDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR"
        '
        'ccanhotonfeXrLabel
        '
        Me.ccanhotonfeXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right
        Me.ccanhotonfeXrLabel.Dpi = 100.0!
        Me.ccanhotonfeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotonfeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.5209!, 0.0!)
        Me.ccanhotonfeXrLabel.Name = "ccanhotonfeXrLabel"
        Me.ccanhotonfeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotonfeXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 24.04164!)
        Me.ccanhotonfeXrLabel.StylePriority.UseBorders = False
        Me.ccanhotonfeXrLabel.StylePriority.UseFont = False
        Me.ccanhotonfeXrLabel.StylePriority.UseTextAlignment = False
        Me.ccanhotonfeXrLabel.Text = "NF-e"
        Me.ccanhotonfeXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'canhotoXrLine
        '
        Me.canhotoXrLine.BorderColor = System.Drawing.Color.Black
        Me.canhotoXrLine.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dash
        Me.canhotoXrLine.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.canhotoXrLine.Dpi = 100.0!
        Me.canhotoXrLine.ForeColor = System.Drawing.Color.Transparent
        Me.canhotoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(0.5208435!, 74.00001!)
        Me.canhotoXrLine.Name = "canhotoXrLine"
        Me.canhotoXrLine.SizeF = New System.Drawing.SizeF(723.9583!, 5.208321!)
        Me.canhotoXrLine.StylePriority.UseBorderColor = False
        Me.canhotoXrLine.StylePriority.UseBorderDashStyle = False
        Me.canhotoXrLine.StylePriority.UseBorders = False
        Me.canhotoXrLine.StylePriority.UseForeColor = False
        '
        'ccanhotodatarecebimentoXrLabel
        '
        Me.ccanhotodatarecebimentoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ccanhotodatarecebimentoXrLabel.Dpi = 100.0!
        Me.ccanhotodatarecebimentoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotodatarecebimentoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.5208435!, 35.58334!)
        Me.ccanhotodatarecebimentoXrLabel.Name = "ccanhotodatarecebimentoXrLabel"
        Me.ccanhotodatarecebimentoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotodatarecebimentoXrLabel.SizeF = New System.Drawing.SizeF(181.25!, 34.45833!)
        Me.ccanhotodatarecebimentoXrLabel.StylePriority.UseBorders = False
        Me.ccanhotodatarecebimentoXrLabel.StylePriority.UseFont = False
        Me.ccanhotodatarecebimentoXrLabel.Text = "DATA RECEBIMENTO"
        '
        'ide_serieXrLabel
        '
        Me.ide_serieXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ide_serieXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_serie")})
        Me.ide_serieXrLabel.Dpi = 100.0!
        Me.ide_serieXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ide_serieXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.5209!, 47.04167!)
        Me.ide_serieXrLabel.Name = "ide_serieXrLabel"
        Me.ide_serieXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_serieXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 23.0!)
        Me.ide_serieXrLabel.StylePriority.UseBorders = False
        Me.ide_serieXrLabel.StylePriority.UseFont = False
        Me.ide_serieXrLabel.Text = "ide_serieXrLabel"
        '
        'ccanhotoemitenteXrLabel
        '
        Me.ccanhotoemitenteXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top
        Me.ccanhotoemitenteXrLabel.Dpi = 100.0!
        Me.ccanhotoemitenteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotoemitenteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.5208435!, 0.0!)
        Me.ccanhotoemitenteXrLabel.Name = "ccanhotoemitenteXrLabel"
        Me.ccanhotoemitenteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotoemitenteXrLabel.SizeF = New System.Drawing.SizeF(625.0!, 35.58334!)
        Me.ccanhotoemitenteXrLabel.StylePriority.UseBorders = False
        Me.ccanhotoemitenteXrLabel.StylePriority.UseFont = False
        Me.ccanhotoemitenteXrLabel.Text = "RECEBEMOS DE ... OS PRODUTOS/SERVIÇOS CONSTANTES DA NOTA FISCAL INDICADA AO LADO" &
    ""
        '
        'cabecalhoPageHeader
        '
        Me.cabecalhoPageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.linhadireitabarraXrLine, Me.linhaesquerdabarraXrLine, Me.logo_emitenteXrPictureBox, Me.cnaturezaoperacaoXrLabel, Me.ide_natopXrLabel, Me.cprotocoloautorizacaoXrLabel, Me.ctextofixocontrolefiscoXrLabel, Me.infnfe_idXrLabel, Me.cchaveacessoXrLabel, Me.ccontrolefiscoXrLabel, Me.infnfe_idXrBarCode, Me.emit_enderecocompletoXrLabel, Me.emit_xnomeXrLabel, Me.id_tpnfXrLabel, Me.cdanfecceabreviadoXrLabel, Me.cdanfeccecompletoXrLabel, Me.centradaXrLabel, Me.csaidaXrLabel, Me.ctotalpaginaXrPageInfo, Me.ide_seriedanfeXrLabel, Me.ide_nnfdanfeXrLabel, Me.inscricaoestadualXrPanel, Me.inscricaoestadualsubstitutoXrPanel, Me.cnpjcpfXrPanel, Me.linhaesquerdacabecalhoXrLine, Me.linhacentrocabecalhoXrLine, Me.infprot_nprotXrLabel})
        Me.cabecalhoPageHeader.Dpi = 100.0!
        Me.cabecalhoPageHeader.HeightF = 195.0!
        Me.cabecalhoPageHeader.Name = "cabecalhoPageHeader"
        '
        'linhadireitabarraXrLine
        '
        Me.linhadireitabarraXrLine.Dpi = 100.0!
        Me.linhadireitabarraXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhadireitabarraXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhadireitabarraXrLine.LocationFloat = New DevExpress.Utils.PointFloat(723.0!, 0.0!)
        Me.linhadireitabarraXrLine.Name = "linhadireitabarraXrLine"
        Me.linhadireitabarraXrLine.SizeF = New System.Drawing.SizeF(2.0!, 90.0!)
        Me.linhadireitabarraXrLine.StylePriority.UseForeColor = False
        '
        'linhaesquerdabarraXrLine
        '
        Me.linhaesquerdabarraXrLine.Dpi = 100.0!
        Me.linhaesquerdabarraXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhaesquerdabarraXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhaesquerdabarraXrLine.LocationFloat = New DevExpress.Utils.PointFloat(419.0!, 2.0!)
        Me.linhaesquerdabarraXrLine.Name = "linhaesquerdabarraXrLine"
        Me.linhaesquerdabarraXrLine.SizeF = New System.Drawing.SizeF(2.0!, 90.0!)
        Me.linhaesquerdabarraXrLine.StylePriority.UseForeColor = False
        '
        'logo_emitenteXrPictureBox
        '
        Me.logo_emitenteXrPictureBox.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.logo_emitenteXrPictureBox.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Image", Nothing, "logo_emitente")})
        Me.logo_emitenteXrPictureBox.Dpi = 100.0!
        Me.logo_emitenteXrPictureBox.ImageAlignment = DevExpress.XtraPrinting.ImageAlignment.MiddleCenter
        Me.logo_emitenteXrPictureBox.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 0.0!)
        Me.logo_emitenteXrPictureBox.Name = "logo_emitenteXrPictureBox"
        Me.logo_emitenteXrPictureBox.SizeF = New System.Drawing.SizeF(101.1462!, 61.5!)
        Me.logo_emitenteXrPictureBox.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        Me.logo_emitenteXrPictureBox.StylePriority.UseBorders = False
        '
        'cnaturezaoperacaoXrLabel
        '
        Me.cnaturezaoperacaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
        Me.cnaturezaoperacaoXrLabel.Dpi = 100.0!
        Me.cnaturezaoperacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cnaturezaoperacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.041667!, 127.6!)
        Me.cnaturezaoperacaoXrLabel.Name = "cnaturezaoperacaoXrLabel"
        Me.cnaturezaoperacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cnaturezaoperacaoXrLabel.SizeF = New System.Drawing.SizeF(419.4167!, 11.00002!)
        Me.cnaturezaoperacaoXrLabel.StylePriority.UseBorders = False
        Me.cnaturezaoperacaoXrLabel.StylePriority.UseFont = False
        Me.cnaturezaoperacaoXrLabel.Text = "NATUREZA DE OPERAÇÃO"
        '
        'ide_natopXrLabel
        '
        Me.ide_natopXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ide_natopXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_natOp")})
        Me.ide_natopXrLabel.Dpi = 100.0!
        Me.ide_natopXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.ide_natopXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.041667!, 138.6!)
        Me.ide_natopXrLabel.Name = "ide_natopXrLabel"
        Me.ide_natopXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_natopXrLabel.SizeF = New System.Drawing.SizeF(419.4167!, 25.39998!)
        Me.ide_natopXrLabel.StylePriority.UseBorders = False
        Me.ide_natopXrLabel.StylePriority.UseFont = False
        Me.ide_natopXrLabel.StylePriority.UseTextAlignment = False
        Me.ide_natopXrLabel.Text = "ide_natopXrLabel"
        Me.ide_natopXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.ide_natopXrLabel.WordWrap = False
        '
        'cprotocoloautorizacaoXrLabel
        '
        Me.cprotocoloautorizacaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cprotocoloautorizacaoXrLabel.Dpi = 100.0!
        Me.cprotocoloautorizacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cprotocoloautorizacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(421.0!, 127.6!)
        Me.cprotocoloautorizacaoXrLabel.Name = "cprotocoloautorizacaoXrLabel"
        Me.cprotocoloautorizacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cprotocoloautorizacaoXrLabel.SizeF = New System.Drawing.SizeF(304.0!, 11.00002!)
        Me.cprotocoloautorizacaoXrLabel.StylePriority.UseBorders = False
        Me.cprotocoloautorizacaoXrLabel.StylePriority.UseFont = False
        Me.cprotocoloautorizacaoXrLabel.Text = "PROTOCOLO DE AUTORIZAÇÃO DE USO"
        '
        'ctextofixocontrolefiscoXrLabel
        '
        Me.ctextofixocontrolefiscoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ctextofixocontrolefiscoXrLabel.Dpi = 100.0!
        Me.ctextofixocontrolefiscoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 7.75!)
        Me.ctextofixocontrolefiscoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 75.99999!)
        Me.ctextofixocontrolefiscoXrLabel.Multiline = True
        Me.ctextofixocontrolefiscoXrLabel.Name = "ctextofixocontrolefiscoXrLabel"
        Me.ctextofixocontrolefiscoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ctextofixocontrolefiscoXrLabel.SizeF = New System.Drawing.SizeF(305.2083!, 51.59999!)
        Me.ctextofixocontrolefiscoXrLabel.StylePriority.UseBorders = False
        Me.ctextofixocontrolefiscoXrLabel.StylePriority.UseFont = False
        Me.ctextofixocontrolefiscoXrLabel.StylePriority.UseTextAlignment = False
        Me.ctextofixocontrolefiscoXrLabel.Text = "Consulta de autenticidade no portal nacional da NF-e www.nfe.fazenda.gov.br/porta" &
    "l ou no site da Sefaz Autorizadora"
        Me.ctextofixocontrolefiscoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'infnfe_idXrLabel
        '
        Me.infnfe_idXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.infnfe_idXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "infNFe_Id")})
        Me.infnfe_idXrLabel.Dpi = 100.0!
        Me.infnfe_idXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.infnfe_idXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 61.49998!)
        Me.infnfe_idXrLabel.Name = "infnfe_idXrLabel"
        Me.infnfe_idXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.infnfe_idXrLabel.SizeF = New System.Drawing.SizeF(305.2083!, 14.49991!)
        Me.infnfe_idXrLabel.StylePriority.UseBorders = False
        Me.infnfe_idXrLabel.StylePriority.UseFont = False
        Me.infnfe_idXrLabel.StylePriority.UseTextAlignment = False
        Me.infnfe_idXrLabel.Text = "35000000000000000000550000000000001000000001"
        Me.infnfe_idXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'cchaveacessoXrLabel
        '
        Me.cchaveacessoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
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
        'ccontrolefiscoXrLabel
        '
        Me.ccontrolefiscoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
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
        'infnfe_idXrBarCode
        '
        Me.infnfe_idXrBarCode.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.infnfe_idXrBarCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "infNFe_Id")})
        Me.infnfe_idXrBarCode.Dpi = 100.0!
        Me.infnfe_idXrBarCode.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.infnfe_idXrBarCode.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 10.7083!)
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
        'emit_enderecocompletoXrLabel
        '
        Me.emit_enderecocompletoXrLabel.AutoWidth = True
        Me.emit_enderecocompletoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.emit_enderecocompletoXrLabel.CanGrow = False
        Me.emit_enderecocompletoXrLabel.Dpi = 100.0!
        Me.emit_enderecocompletoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.emit_enderecocompletoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 61.49998!)
        Me.emit_enderecocompletoXrLabel.Multiline = True
        Me.emit_enderecocompletoXrLabel.Name = "emit_enderecocompletoXrLabel"
        Me.emit_enderecocompletoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_enderecocompletoXrLabel.SizeF = New System.Drawing.SizeF(305.375!, 66.09998!)
        Me.emit_enderecocompletoXrLabel.StylePriority.UseBorders = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UseFont = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UsePadding = False
        Me.emit_enderecocompletoXrLabel.StylePriority.UseTextAlignment = False
        Me.emit_enderecocompletoXrLabel.Text = "[enderEmit_xLgr], [enderEmit_nro] [enderEmit_xCpl] - [enderEmit_xBairro], [enderE" &
    "mit_xMun], [enderEmit_UF] - CEP: [enderEmit_CEP] - Fone/Fax: [enderEmit_fone] " &
    vbCrLf & "[emit_homepage] - [emit_email]"
        Me.emit_enderecocompletoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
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
        'cdanfecceabreviadoXrLabel
        '
        Me.cdanfecceabreviadoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.cdanfecceabreviadoXrLabel.Dpi = 100.0!
        Me.cdanfecceabreviadoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdanfecceabreviadoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 0.0!)
        Me.cdanfecceabreviadoXrLabel.Name = "cdanfecceabreviadoXrLabel"
        Me.cdanfecceabreviadoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdanfecceabreviadoXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 15.0!)
        Me.cdanfecceabreviadoXrLabel.StylePriority.UseBorders = False
        Me.cdanfecceabreviadoXrLabel.StylePriority.UseFont = False
        Me.cdanfecceabreviadoXrLabel.StylePriority.UseTextAlignment = False
        Me.cdanfecceabreviadoXrLabel.Text = "DACCe"
        Me.cdanfecceabreviadoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'cdanfeccecompletoXrLabel
        '
        Me.cdanfeccecompletoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdanfeccecompletoXrLabel.Dpi = 100.0!
        Me.cdanfeccecompletoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cdanfeccecompletoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 14.99996!)
        Me.cdanfeccecompletoXrLabel.Multiline = True
        Me.cdanfeccecompletoXrLabel.Name = "cdanfeccecompletoXrLabel"
        Me.cdanfeccecompletoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdanfeccecompletoXrLabel.SizeF = New System.Drawing.SizeF(110.4167!, 33.54171!)
        Me.cdanfeccecompletoXrLabel.StylePriority.UseBorders = False
        Me.cdanfeccecompletoXrLabel.StylePriority.UseFont = False
        Me.cdanfeccecompletoXrLabel.StylePriority.UseTextAlignment = False
        Me.cdanfeccecompletoXrLabel.Text = "Documento Auxiliar de Carta de Correção Eletrônica"
        Me.cdanfeccecompletoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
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
        'csaidaXrLabel
        '
        Me.csaidaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.csaidaXrLabel.Dpi = 100.0!
        Me.csaidaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.csaidaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 61.87496!)
        Me.csaidaXrLabel.Name = "csaidaXrLabel"
        Me.csaidaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.csaidaXrLabel.SizeF = New System.Drawing.SizeF(68.75003!, 13.00002!)
        Me.csaidaXrLabel.StylePriority.UseBorders = False
        Me.csaidaXrLabel.StylePriority.UseFont = False
        Me.csaidaXrLabel.Text = "1 - Saída"
        '
        'ctotalpaginaXrPageInfo
        '
        Me.ctotalpaginaXrPageInfo.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ctotalpaginaXrPageInfo.Dpi = 100.0!
        Me.ctotalpaginaXrPageInfo.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ctotalpaginaXrPageInfo.Format = "Página {0} de {1}"
        Me.ctotalpaginaXrPageInfo.LocationFloat = New DevExpress.Utils.PointFloat(309.375!, 110.875!)
        Me.ctotalpaginaXrPageInfo.Name = "ctotalpaginaXrPageInfo"
        Me.ctotalpaginaXrPageInfo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ctotalpaginaXrPageInfo.SizeF = New System.Drawing.SizeF(110.4167!, 16.72504!)
        Me.ctotalpaginaXrPageInfo.StylePriority.UseBorders = False
        Me.ctotalpaginaXrPageInfo.StylePriority.UseFont = False
        Me.ctotalpaginaXrPageInfo.StylePriority.UseTextAlignment = False
        Me.ctotalpaginaXrPageInfo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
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
        'inscricaoestadualXrPanel
        '
        Me.inscricaoestadualXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.inscricaoestadualXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_ieXrLabel, Me.cinscricaoestadualXrLabel})
        Me.inscricaoestadualXrPanel.Dpi = 100.0!
        Me.inscricaoestadualXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(1.041667!, 164.0!)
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
        'inscricaoestadualsubstitutoXrPanel
        '
        Me.inscricaoestadualsubstitutoXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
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
        'cnpjcpfXrPanel
        '
        Me.cnpjcpfXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cnpjcpfXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_cnpjcpfXrLabel, Me.ccnpjcpfXrLabel})
        Me.cnpjcpfXrPanel.Dpi = 100.0!
        Me.cnpjcpfXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 164.0!)
        Me.cnpjcpfXrPanel.Name = "cnpjcpfXrPanel"
        Me.cnpjcpfXrPanel.SizeF = New System.Drawing.SizeF(304.5833!, 30.99997!)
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
        'linhaesquerdacabecalhoXrLine
        '
        Me.linhaesquerdacabecalhoXrLine.Dpi = 100.0!
        Me.linhaesquerdacabecalhoXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhaesquerdacabecalhoXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhaesquerdacabecalhoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.linhaesquerdacabecalhoXrLine.Name = "linhaesquerdacabecalhoXrLine"
        Me.linhaesquerdacabecalhoXrLine.SizeF = New System.Drawing.SizeF(2.0!, 144.0!)
        Me.linhaesquerdacabecalhoXrLine.StylePriority.UseForeColor = False
        '
        'linhacentrocabecalhoXrLine
        '
        Me.linhacentrocabecalhoXrLine.Dpi = 100.0!
        Me.linhacentrocabecalhoXrLine.ForeColor = System.Drawing.Color.Black
        Me.linhacentrocabecalhoXrLine.LineDirection = DevExpress.XtraReports.UI.LineDirection.BackSlant
        Me.linhacentrocabecalhoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(307.375!, 0.0!)
        Me.linhacentrocabecalhoXrLine.Name = "linhacentrocabecalhoXrLine"
        Me.linhacentrocabecalhoXrLine.SizeF = New System.Drawing.SizeF(2.0!, 144.0!)
        Me.linhacentrocabecalhoXrLine.StylePriority.UseForeColor = False
        '
        'infprot_nprotXrLabel
        '
        Me.infprot_nprotXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.infprot_nprotXrLabel.Dpi = 100.0!
        Me.infprot_nprotXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.infprot_nprotXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(420.4793!, 138.6!)
        Me.infprot_nprotXrLabel.Name = "infprot_nprotXrLabel"
        Me.infprot_nprotXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.infprot_nprotXrLabel.SizeF = New System.Drawing.SizeF(304.5207!, 25.39998!)
        Me.infprot_nprotXrLabel.StylePriority.UseBorders = False
        Me.infprot_nprotXrLabel.StylePriority.UseFont = False
        Me.infprot_nprotXrLabel.StylePriority.UseTextAlignment = False
        Me.infprot_nprotXrLabel.Text = "[infProt_nProt] - [infEvento_dhRegEvento]"
        Me.infprot_nprotXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.infprot_nprotXrLabel.WordWrap = False
        '
        'cnpjcpfGroupHeader
        '
        Me.cnpjcpfGroupHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.cdadoscartacorrecaoXrLabel, Me.detevento_xcondusoXrLabel, Me.horaentradasaidaXrPanel, Me.inscricaoestadualdestinatarioXrPanel, Me.ufdestinatarioXrPanel, Me.telefonedestinatarioXrPanel, Me.municipiodestinatarioXrPanel, Me.dataentradasaidaXrPanel, Me.cepdestinatarioXrPanel, Me.bairrodestinatarioXrPanel, Me.enderecodestinatarioXrPanel, Me.dataemissaoXrPanel, Me.cnpjcpfdestinatarioXrPanel, Me.razaosocialdestinatarioXrPanel, Me.cdestinatarioremetenteXrLabel})
        Me.cnpjcpfGroupHeader.Dpi = 100.0!
        Me.cnpjcpfGroupHeader.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("emit_cnpjcpf", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.cnpjcpfGroupHeader.HeightF = 185.4167!
        Me.cnpjcpfGroupHeader.Name = "cnpjcpfGroupHeader"
        '
        'cdadoscartacorrecaoXrLabel
        '
        Me.cdadoscartacorrecaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdadoscartacorrecaoXrLabel.Dpi = 100.0!
        Me.cdadoscartacorrecaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdadoscartacorrecaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 170.4166!)
        Me.cdadoscartacorrecaoXrLabel.Name = "cdadoscartacorrecaoXrLabel"
        Me.cdadoscartacorrecaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdadoscartacorrecaoXrLabel.SizeF = New System.Drawing.SizeF(121.25!, 15.00003!)
        Me.cdadoscartacorrecaoXrLabel.StylePriority.UseBorders = False
        Me.cdadoscartacorrecaoXrLabel.StylePriority.UseFont = False
        Me.cdadoscartacorrecaoXrLabel.Text = "CARTA DE CORREÇÃO"
        '
        'detevento_xcondusoXrLabel
        '
        Me.detevento_xcondusoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.detevento_xcondusoXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "detEvento_xCondUso")})
        Me.detevento_xcondusoXrLabel.Dpi = 100.0!
        Me.detevento_xcondusoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.detevento_xcondusoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.041667!, 121.375!)
        Me.detevento_xcondusoXrLabel.Multiline = True
        Me.detevento_xcondusoXrLabel.Name = "detevento_xcondusoXrLabel"
        Me.detevento_xcondusoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.detevento_xcondusoXrLabel.SizeF = New System.Drawing.SizeF(723.3333!, 49.04166!)
        Me.detevento_xcondusoXrLabel.StylePriority.UseBorders = False
        Me.detevento_xcondusoXrLabel.StylePriority.UseFont = False
        Me.detevento_xcondusoXrLabel.Text = "detevento_xcondusoXrLabel"
        '
        'horaentradasaidaXrPanel
        '
        Me.horaentradasaidaXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.horaentradasaidaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_hsaientXrLabel, Me.horaentradasaidaXrLabel})
        Me.horaentradasaidaXrPanel.Dpi = 100.0!
        Me.horaentradasaidaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(599.0619!, 80.00006!)
        Me.horaentradasaidaXrPanel.Name = "horaentradasaidaXrPanel"
        Me.horaentradasaidaXrPanel.SizeF = New System.Drawing.SizeF(125.4172!, 30.99997!)
        Me.horaentradasaidaXrPanel.StylePriority.UseBorders = False
        '
        'ide_hsaientXrLabel
        '
        Me.ide_hsaientXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ide_hsaientXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_hSaiEnt", "{0:HH:mm:ss}")})
        Me.ide_hsaientXrLabel.Dpi = 100.0!
        Me.ide_hsaientXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.ide_hsaientXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.00006!)
        Me.ide_hsaientXrLabel.Name = "ide_hsaientXrLabel"
        Me.ide_hsaientXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_hsaientXrLabel.SizeF = New System.Drawing.SizeF(117.8332!, 18.0!)
        Me.ide_hsaientXrLabel.StylePriority.UseBorders = False
        Me.ide_hsaientXrLabel.StylePriority.UseFont = False
        Me.ide_hsaientXrLabel.Text = "ide_hsaientXrLabel"
        '
        'horaentradasaidaXrLabel
        '
        Me.horaentradasaidaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.horaentradasaidaXrLabel.Dpi = 100.0!
        Me.horaentradasaidaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.horaentradasaidaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 0.0!)
        Me.horaentradasaidaXrLabel.Name = "horaentradasaidaXrLabel"
        Me.horaentradasaidaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.horaentradasaidaXrLabel.SizeF = New System.Drawing.SizeF(122.459!, 11.00006!)
        Me.horaentradasaidaXrLabel.StylePriority.UseBorders = False
        Me.horaentradasaidaXrLabel.StylePriority.UseFont = False
        Me.horaentradasaidaXrLabel.Text = "HORA DE ENTRADA/SAÍDA"
        '
        'inscricaoestadualdestinatarioXrPanel
        '
        Me.inscricaoestadualdestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.inscricaoestadualdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_ieXrLabel, Me.cinscricaoestadualdestinatarioXrLabel})
        Me.inscricaoestadualdestinatarioXrPanel.Dpi = 100.0!
        Me.inscricaoestadualdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(468.2702!, 80.00006!)
        Me.inscricaoestadualdestinatarioXrPanel.Name = "inscricaoestadualdestinatarioXrPanel"
        Me.inscricaoestadualdestinatarioXrPanel.SizeF = New System.Drawing.SizeF(130.7917!, 30.99997!)
        Me.inscricaoestadualdestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'dest_ieXrLabel
        '
        Me.dest_ieXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.dest_ieXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "dest_IE")})
        Me.dest_ieXrLabel.Dpi = 100.0!
        Me.dest_ieXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.dest_ieXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.dest_ieXrLabel.Name = "dest_ieXrLabel"
        Me.dest_ieXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.dest_ieXrLabel.SizeF = New System.Drawing.SizeF(125.4174!, 18.0!)
        Me.dest_ieXrLabel.StylePriority.UseBorders = False
        Me.dest_ieXrLabel.StylePriority.UseFont = False
        Me.dest_ieXrLabel.Text = "dest_ieXrLabel"
        Me.dest_ieXrLabel.WordWrap = False
        '
        'cinscricaoestadualdestinatarioXrLabel
        '
        Me.cinscricaoestadualdestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cinscricaoestadualdestinatarioXrLabel.Dpi = 100.0!
        Me.cinscricaoestadualdestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinscricaoestadualdestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cinscricaoestadualdestinatarioXrLabel.Name = "cinscricaoestadualdestinatarioXrLabel"
        Me.cinscricaoestadualdestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinscricaoestadualdestinatarioXrLabel.SizeF = New System.Drawing.SizeF(107.3967!, 11.0!)
        Me.cinscricaoestadualdestinatarioXrLabel.StylePriority.UseBorders = False
        Me.cinscricaoestadualdestinatarioXrLabel.StylePriority.UseFont = False
        Me.cinscricaoestadualdestinatarioXrLabel.StylePriority.UseTextAlignment = False
        Me.cinscricaoestadualdestinatarioXrLabel.Text = "INSCRIÇÃO ESTADUAL"
        Me.cinscricaoestadualdestinatarioXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ufdestinatarioXrPanel
        '
        Me.ufdestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ufdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_ufXrLabel, Me.cufdestinatarioXrLabel})
        Me.ufdestinatarioXrPanel.Dpi = 100.0!
        Me.ufdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(436.6865!, 80.00006!)
        Me.ufdestinatarioXrPanel.Name = "ufdestinatarioXrPanel"
        Me.ufdestinatarioXrPanel.SizeF = New System.Drawing.SizeF(31.58389!, 30.99997!)
        Me.ufdestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'enderdest_ufXrLabel
        '
        Me.enderdest_ufXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.enderdest_ufXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "enderDest_UF")})
        Me.enderdest_ufXrLabel.Dpi = 100.0!
        Me.enderdest_ufXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.enderdest_ufXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.enderdest_ufXrLabel.Name = "enderdest_ufXrLabel"
        Me.enderdest_ufXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.enderdest_ufXrLabel.SizeF = New System.Drawing.SizeF(29.58389!, 18.0!)
        Me.enderdest_ufXrLabel.StylePriority.UseBorders = False
        Me.enderdest_ufXrLabel.StylePriority.UseFont = False
        Me.enderdest_ufXrLabel.WordWrap = False
        '
        'cufdestinatarioXrLabel
        '
        Me.cufdestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cufdestinatarioXrLabel.Dpi = 100.0!
        Me.cufdestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cufdestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cufdestinatarioXrLabel.Name = "cufdestinatarioXrLabel"
        Me.cufdestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cufdestinatarioXrLabel.SizeF = New System.Drawing.SizeF(28.125!, 11.0!)
        Me.cufdestinatarioXrLabel.StylePriority.UseBorders = False
        Me.cufdestinatarioXrLabel.StylePriority.UseFont = False
        Me.cufdestinatarioXrLabel.Text = "UF"
        '
        'telefonedestinatarioXrPanel
        '
        Me.telefonedestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.telefonedestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_foneXrLabel, Me.ctelefonedestinatarioXrLabel})
        Me.telefonedestinatarioXrPanel.Dpi = 100.0!
        Me.telefonedestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(312.521!, 80.00006!)
        Me.telefonedestinatarioXrPanel.Name = "telefonedestinatarioXrPanel"
        Me.telefonedestinatarioXrPanel.SizeF = New System.Drawing.SizeF(124.1656!, 30.99997!)
        Me.telefonedestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'enderdest_foneXrLabel
        '
        Me.enderdest_foneXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.enderdest_foneXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "enderDest_fone")})
        Me.enderdest_foneXrLabel.Dpi = 100.0!
        Me.enderdest_foneXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.enderdest_foneXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.enderdest_foneXrLabel.Name = "enderdest_foneXrLabel"
        Me.enderdest_foneXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.enderdest_foneXrLabel.SizeF = New System.Drawing.SizeF(120.8336!, 18.0!)
        Me.enderdest_foneXrLabel.StylePriority.UseBorders = False
        Me.enderdest_foneXrLabel.StylePriority.UseFont = False
        Me.enderdest_foneXrLabel.WordWrap = False
        '
        'ctelefonedestinatarioXrLabel
        '
        Me.ctelefonedestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ctelefonedestinatarioXrLabel.Dpi = 100.0!
        Me.ctelefonedestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ctelefonedestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.ctelefonedestinatarioXrLabel.Name = "ctelefonedestinatarioXrLabel"
        Me.ctelefonedestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ctelefonedestinatarioXrLabel.SizeF = New System.Drawing.SizeF(61.22922!, 11.0!)
        Me.ctelefonedestinatarioXrLabel.StylePriority.UseBorders = False
        Me.ctelefonedestinatarioXrLabel.StylePriority.UseFont = False
        Me.ctelefonedestinatarioXrLabel.Text = "FONE/FAX"
        '
        'municipiodestinatarioXrPanel
        '
        Me.municipiodestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.municipiodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_xmunXrLabel, Me.cmunicipiodestinatarioXrLabel})
        Me.municipiodestinatarioXrPanel.Dpi = 100.0!
        Me.municipiodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.5209351!, 80.00006!)
        Me.municipiodestinatarioXrPanel.Name = "municipiodestinatarioXrPanel"
        Me.municipiodestinatarioXrPanel.SizeF = New System.Drawing.SizeF(312.0!, 30.99997!)
        Me.municipiodestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'enderdest_xmunXrLabel
        '
        Me.enderdest_xmunXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.enderdest_xmunXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "enderDest_xMun")})
        Me.enderdest_xmunXrLabel.Dpi = 100.0!
        Me.enderdest_xmunXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.enderdest_xmunXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.0!)
        Me.enderdest_xmunXrLabel.Name = "enderdest_xmunXrLabel"
        Me.enderdest_xmunXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.enderdest_xmunXrLabel.SizeF = New System.Drawing.SizeF(307.1874!, 18.0!)
        Me.enderdest_xmunXrLabel.StylePriority.UseBorders = False
        Me.enderdest_xmunXrLabel.StylePriority.UseFont = False
        Me.enderdest_xmunXrLabel.WordWrap = False
        '
        'cmunicipiodestinatarioXrLabel
        '
        Me.cmunicipiodestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cmunicipiodestinatarioXrLabel.Dpi = 100.0!
        Me.cmunicipiodestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cmunicipiodestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cmunicipiodestinatarioXrLabel.Name = "cmunicipiodestinatarioXrLabel"
        Me.cmunicipiodestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cmunicipiodestinatarioXrLabel.SizeF = New System.Drawing.SizeF(61.22925!, 11.0!)
        Me.cmunicipiodestinatarioXrLabel.StylePriority.UseBorders = False
        Me.cmunicipiodestinatarioXrLabel.StylePriority.UseFont = False
        Me.cmunicipiodestinatarioXrLabel.Text = "MUNÍCIPIO"
        '
        'dataentradasaidaXrPanel
        '
        Me.dataentradasaidaXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.dataentradasaidaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_dsaientXrLabel, Me.cdataentradasaidaXrLabel})
        Me.dataentradasaidaXrPanel.Dpi = 100.0!
        Me.dataentradasaidaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(599.0619!, 46.00003!)
        Me.dataentradasaidaXrPanel.Name = "dataentradasaidaXrPanel"
        Me.dataentradasaidaXrPanel.SizeF = New System.Drawing.SizeF(125.4172!, 34.0001!)
        Me.dataentradasaidaXrPanel.StylePriority.UseBorders = False
        '
        'ide_dsaientXrLabel
        '
        Me.ide_dsaientXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ide_dsaientXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_dSaiEnt", "{0:dd/MM/yyyy}")})
        Me.ide_dsaientXrLabel.Dpi = 100.0!
        Me.ide_dsaientXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.ide_dsaientXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 10.99994!)
        Me.ide_dsaientXrLabel.Name = "ide_dsaientXrLabel"
        Me.ide_dsaientXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_dsaientXrLabel.SizeF = New System.Drawing.SizeF(117.8332!, 18.0!)
        Me.ide_dsaientXrLabel.StylePriority.UseBorders = False
        Me.ide_dsaientXrLabel.StylePriority.UseFont = False
        Me.ide_dsaientXrLabel.Text = "ide_dsaientXrLabel"
        '
        'cdataentradasaidaXrLabel
        '
        Me.cdataentradasaidaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdataentradasaidaXrLabel.Dpi = 100.0!
        Me.cdataentradasaidaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cdataentradasaidaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cdataentradasaidaXrLabel.Name = "cdataentradasaidaXrLabel"
        Me.cdataentradasaidaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdataentradasaidaXrLabel.SizeF = New System.Drawing.SizeF(123.4174!, 11.0!)
        Me.cdataentradasaidaXrLabel.StylePriority.UseBorders = False
        Me.cdataentradasaidaXrLabel.StylePriority.UseFont = False
        Me.cdataentradasaidaXrLabel.Text = "DATA DE ENTRADA/SAÍDA"
        '
        'cepdestinatarioXrPanel
        '
        Me.cepdestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cepdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_cepXrLabel, Me.ccepdestinatarioXrLabel})
        Me.cepdestinatarioXrPanel.Dpi = 100.0!
        Me.cepdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(512.3965!, 46.00003!)
        Me.cepdestinatarioXrPanel.Name = "cepdestinatarioXrPanel"
        Me.cepdestinatarioXrPanel.SizeF = New System.Drawing.SizeF(86.66541!, 34.00009!)
        Me.cepdestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'dest_cepXrLabel
        '
        Me.dest_cepXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.dest_cepXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "enderDest_CEP", "{0:#####-###}")})
        Me.dest_cepXrLabel.Dpi = 100.0!
        Me.dest_cepXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.dest_cepXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.dest_cepXrLabel.Name = "dest_cepXrLabel"
        Me.dest_cepXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.dest_cepXrLabel.SizeF = New System.Drawing.SizeF(81.29132!, 18.0!)
        Me.dest_cepXrLabel.StylePriority.UseBorders = False
        Me.dest_cepXrLabel.StylePriority.UseFont = False
        Me.dest_cepXrLabel.WordWrap = False
        '
        'ccepdestinatarioXrLabel
        '
        Me.ccepdestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ccepdestinatarioXrLabel.Dpi = 100.0!
        Me.ccepdestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccepdestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.ccepdestinatarioXrLabel.Name = "ccepdestinatarioXrLabel"
        Me.ccepdestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccepdestinatarioXrLabel.SizeF = New System.Drawing.SizeF(58.74999!, 11.0!)
        Me.ccepdestinatarioXrLabel.StylePriority.UseBorders = False
        Me.ccepdestinatarioXrLabel.StylePriority.UseFont = False
        Me.ccepdestinatarioXrLabel.Text = "CEP"
        '
        'bairrodestinatarioXrPanel
        '
        Me.bairrodestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.bairrodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_xbairroXrLabel, Me.cbairrodestinatarioXrLabel})
        Me.bairrodestinatarioXrPanel.Dpi = 100.0!
        Me.bairrodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(353.5209!, 46.00003!)
        Me.bairrodestinatarioXrPanel.Name = "bairrodestinatarioXrPanel"
        Me.bairrodestinatarioXrPanel.SizeF = New System.Drawing.SizeF(158.8756!, 34.00009!)
        Me.bairrodestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'dest_xbairroXrLabel
        '
        Me.dest_xbairroXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.dest_xbairroXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "enderDest_xBairro")})
        Me.dest_xbairroXrLabel.Dpi = 100.0!
        Me.dest_xbairroXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.dest_xbairroXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000014!, 10.99993!)
        Me.dest_xbairroXrLabel.Name = "dest_xbairroXrLabel"
        Me.dest_xbairroXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.dest_xbairroXrLabel.SizeF = New System.Drawing.SizeF(156.8756!, 18.0!)
        Me.dest_xbairroXrLabel.StylePriority.UseBorders = False
        Me.dest_xbairroXrLabel.StylePriority.UseFont = False
        Me.dest_xbairroXrLabel.WordWrap = False
        '
        'cbairrodestinatarioXrLabel
        '
        Me.cbairrodestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cbairrodestinatarioXrLabel.Dpi = 100.0!
        Me.cbairrodestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cbairrodestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cbairrodestinatarioXrLabel.Name = "cbairrodestinatarioXrLabel"
        Me.cbairrodestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cbairrodestinatarioXrLabel.SizeF = New System.Drawing.SizeF(93.29172!, 11.0!)
        Me.cbairrodestinatarioXrLabel.StylePriority.UseBorders = False
        Me.cbairrodestinatarioXrLabel.StylePriority.UseFont = False
        Me.cbairrodestinatarioXrLabel.Text = "BAIRRO/DISTRITO"
        '
        'enderecodestinatarioXrPanel
        '
        Me.enderecodestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.enderecodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.cenderecodestinatarioXrLabel, Me.enderecodestinatarioXrLabel})
        Me.enderecodestinatarioXrPanel.Dpi = 100.0!
        Me.enderecodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.5209351!, 46.00003!)
        Me.enderecodestinatarioXrPanel.Name = "enderecodestinatarioXrPanel"
        Me.enderecodestinatarioXrPanel.SizeF = New System.Drawing.SizeF(352.9999!, 34.00009!)
        Me.enderecodestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'cenderecodestinatarioXrLabel
        '
        Me.cenderecodestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cenderecodestinatarioXrLabel.Dpi = 100.0!
        Me.cenderecodestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cenderecodestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cenderecodestinatarioXrLabel.Name = "cenderecodestinatarioXrLabel"
        Me.cenderecodestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cenderecodestinatarioXrLabel.SizeF = New System.Drawing.SizeF(58.74999!, 11.0!)
        Me.cenderecodestinatarioXrLabel.StylePriority.UseBorders = False
        Me.cenderecodestinatarioXrLabel.StylePriority.UseFont = False
        Me.cenderecodestinatarioXrLabel.Text = "ENDEREÇO"
        '
        'enderecodestinatarioXrLabel
        '
        Me.enderecodestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.enderecodestinatarioXrLabel.Dpi = 100.0!
        Me.enderecodestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.enderecodestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999969!, 10.99992!)
        Me.enderecodestinatarioXrLabel.Name = "enderecodestinatarioXrLabel"
        Me.enderecodestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.enderecodestinatarioXrLabel.SizeF = New System.Drawing.SizeF(350.9999!, 18.0!)
        Me.enderecodestinatarioXrLabel.StylePriority.UseBorders = False
        Me.enderecodestinatarioXrLabel.StylePriority.UseFont = False
        Me.enderecodestinatarioXrLabel.Text = "[enderDest_xLgr], [enderDest_nro] [enderDest_xCpl]"
        Me.enderecodestinatarioXrLabel.WordWrap = False
        '
        'dataemissaoXrPanel
        '
        Me.dataemissaoXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.dataemissaoXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_demiXrLabel, Me.cdataemissaoXrLabel})
        Me.dataemissaoXrPanel.Dpi = 100.0!
        Me.dataemissaoXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(599.0619!, 15.00003!)
        Me.dataemissaoXrPanel.Name = "dataemissaoXrPanel"
        Me.dataemissaoXrPanel.SizeF = New System.Drawing.SizeF(125.4172!, 30.99997!)
        Me.dataemissaoXrPanel.StylePriority.UseBorders = False
        '
        'ide_demiXrLabel
        '
        Me.ide_demiXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ide_demiXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_dEmi", "{0:dd/MM/yyyy}")})
        Me.ide_demiXrLabel.Dpi = 100.0!
        Me.ide_demiXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.ide_demiXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000109!, 10.0!)
        Me.ide_demiXrLabel.Name = "ide_demiXrLabel"
        Me.ide_demiXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_demiXrLabel.SizeF = New System.Drawing.SizeF(117.8331!, 18.0!)
        Me.ide_demiXrLabel.StylePriority.UseBorders = False
        Me.ide_demiXrLabel.StylePriority.UseFont = False
        Me.ide_demiXrLabel.Text = "ide_demiXrLabel"
        '
        'cdataemissaoXrLabel
        '
        Me.cdataemissaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdataemissaoXrLabel.Dpi = 100.0!
        Me.cdataemissaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cdataemissaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cdataemissaoXrLabel.Name = "cdataemissaoXrLabel"
        Me.cdataemissaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdataemissaoXrLabel.SizeF = New System.Drawing.SizeF(98.33327!, 11.0!)
        Me.cdataemissaoXrLabel.StylePriority.UseBorders = False
        Me.cdataemissaoXrLabel.StylePriority.UseFont = False
        Me.cdataemissaoXrLabel.Text = "DATA DA EMISSÃO"
        '
        'cnpjcpfdestinatarioXrPanel
        '
        Me.cnpjcpfdestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cnpjcpfdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_cnpjcpfXrLabel, Me.ccnpjcpfdestinatarioXrLabel})
        Me.cnpjcpfdestinatarioXrPanel.Dpi = 100.0!
        Me.cnpjcpfdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(468.5207!, 15.00003!)
        Me.cnpjcpfdestinatarioXrPanel.Name = "cnpjcpfdestinatarioXrPanel"
        Me.cnpjcpfdestinatarioXrPanel.SizeF = New System.Drawing.SizeF(130.5413!, 30.99997!)
        Me.cnpjcpfdestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'dest_cnpjcpfXrLabel
        '
        Me.dest_cnpjcpfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.dest_cnpjcpfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "dest_cnpjcpf")})
        Me.dest_cnpjcpfXrLabel.Dpi = 100.0!
        Me.dest_cnpjcpfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.dest_cnpjcpfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 10.00001!)
        Me.dest_cnpjcpfXrLabel.Name = "dest_cnpjcpfXrLabel"
        Me.dest_cnpjcpfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.dest_cnpjcpfXrLabel.SizeF = New System.Drawing.SizeF(128.5413!, 18.0!)
        Me.dest_cnpjcpfXrLabel.StylePriority.UseBorders = False
        Me.dest_cnpjcpfXrLabel.StylePriority.UseFont = False
        Me.dest_cnpjcpfXrLabel.Text = "dest_cnpjcpfXrLabel"
        Me.dest_cnpjcpfXrLabel.WordWrap = False
        '
        'ccnpjcpfdestinatarioXrLabel
        '
        Me.ccnpjcpfdestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ccnpjcpfdestinatarioXrLabel.Dpi = 100.0!
        Me.ccnpjcpfdestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccnpjcpfdestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.ccnpjcpfdestinatarioXrLabel.Name = "ccnpjcpfdestinatarioXrLabel"
        Me.ccnpjcpfdestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccnpjcpfdestinatarioXrLabel.SizeF = New System.Drawing.SizeF(58.74999!, 11.0!)
        Me.ccnpjcpfdestinatarioXrLabel.StylePriority.UseBorders = False
        Me.ccnpjcpfdestinatarioXrLabel.StylePriority.UseFont = False
        Me.ccnpjcpfdestinatarioXrLabel.Text = "CNPJ/CPF"
        '
        'razaosocialdestinatarioXrPanel
        '
        Me.razaosocialdestinatarioXrPanel.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.razaosocialdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_xnomeXrLabel, Me.crazaosocialdestinatarioXrLabel})
        Me.razaosocialdestinatarioXrPanel.Dpi = 100.0!
        Me.razaosocialdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.5209351!, 15.00003!)
        Me.razaosocialdestinatarioXrPanel.Name = "razaosocialdestinatarioXrPanel"
        Me.razaosocialdestinatarioXrPanel.SizeF = New System.Drawing.SizeF(467.9997!, 30.99997!)
        Me.razaosocialdestinatarioXrPanel.StylePriority.UseBorders = False
        '
        'dest_xnomeXrLabel
        '
        Me.dest_xnomeXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.dest_xnomeXrLabel.CanShrink = True
        Me.dest_xnomeXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "dest_xNome")})
        Me.dest_xnomeXrLabel.Dpi = 100.0!
        Me.dest_xnomeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.dest_xnomeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 10.0!)
        Me.dest_xnomeXrLabel.Name = "dest_xnomeXrLabel"
        Me.dest_xnomeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.dest_xnomeXrLabel.SizeF = New System.Drawing.SizeF(464.2905!, 18.0!)
        Me.dest_xnomeXrLabel.StylePriority.UseBorders = False
        Me.dest_xnomeXrLabel.StylePriority.UseFont = False
        Me.dest_xnomeXrLabel.Text = "dest_xnomeXrLabel"
        Me.dest_xnomeXrLabel.WordWrap = False
        '
        'crazaosocialdestinatarioXrLabel
        '
        Me.crazaosocialdestinatarioXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.crazaosocialdestinatarioXrLabel.Dpi = 100.0!
        Me.crazaosocialdestinatarioXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.crazaosocialdestinatarioXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.crazaosocialdestinatarioXrLabel.Name = "crazaosocialdestinatarioXrLabel"
        Me.crazaosocialdestinatarioXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.crazaosocialdestinatarioXrLabel.SizeF = New System.Drawing.SizeF(108.3334!, 11.0!)
        Me.crazaosocialdestinatarioXrLabel.StylePriority.UseBorders = False
        Me.crazaosocialdestinatarioXrLabel.StylePriority.UseFont = False
        Me.crazaosocialdestinatarioXrLabel.Text = "NOME/RAZÃO SOCIAL"
        '
        'cdestinatarioremetenteXrLabel
        '
        Me.cdestinatarioremetenteXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cdestinatarioremetenteXrLabel.Dpi = 100.0!
        Me.cdestinatarioremetenteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdestinatarioremetenteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.5209351!, 0.0!)
        Me.cdestinatarioremetenteXrLabel.Name = "cdestinatarioremetenteXrLabel"
        Me.cdestinatarioremetenteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdestinatarioremetenteXrLabel.SizeF = New System.Drawing.SizeF(723.0!, 15.0!)
        Me.cdestinatarioremetenteXrLabel.StylePriority.UseBorders = False
        Me.cdestinatarioremetenteXrLabel.StylePriority.UseFont = False
        Me.cdestinatarioremetenteXrLabel.Text = "DESTINATÁRIO/REMETENTE"
        '
        'danfecceObjectDataSource
        '
        Me.danfecceObjectDataSource.DataSource = GetType(SollaVia.Modelos.DanfeCCeInfo)
        Me.danfecceObjectDataSource.Name = "danfecceObjectDataSource"
        '
        'danfecceXtraReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.cabecalhoReportHeader, Me.cabecalhoPageHeader, Me.cnpjcpfGroupHeader})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.danfecceObjectDataSource})
        Me.DataSource = Me.danfecceObjectDataSource
        Me.DisplayName = "Impressão/Visualização do DANFE CC-e"
        Me.Margins = New DevExpress.Drawing.DXMargins(50.0!, 52.0!, 24.0!, 29.0!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintMarginsWarning = False
        Me.Version = "16.2"
        CType(Me.danfecceObjectDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
