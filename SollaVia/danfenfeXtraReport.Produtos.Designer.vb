Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the report designer
    'It can be modified using the report designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        ccanhotoemitenteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        ccanhotoemitenteXrLabel.SizeF = New System.Drawing.SizeF(625.0!, 35.58334!)
        ccanhotoemitenteXrLabel.StylePriority.UseBorders = False
        ccanhotoemitenteXrLabel.StylePriority.UseFont = False
        ccanhotoemitenteXrLabel.Text = "RECEBEMOS DE ... OS PRODUTOS/SERVIÇOS CONSTANTES DA NOTA FISCAL INDICADA AO LADO"
        '
        'ide_serieXrLabel
        '
        Me.ide_serieXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ide_serieXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_serie")})
        Me.ide_serieXrLabel.Dpi = 100.0!
        Me.ide_serieXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ide_serieXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.1876!, 47.04167!)
        Me.ide_serieXrLabel.Name = "ide_serieXrLabel"
        Me.ide_serieXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_serieXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 23.0!)
        Me.ide_serieXrLabel.StylePriority.UseBorders = False
        Me.ide_serieXrLabel.StylePriority.UseFont = False
        Me.ide_serieXrLabel.Text = "ide_serieXrLabel"
        '
        'ide_nnfXrLabel
        '
        Me.ide_nnfXrLabel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.ide_nnfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_nNF", "{0:000,000,000}")})
        Me.ide_nnfXrLabel.Dpi = 100.0!
        Me.ide_nnfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ide_nnfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.1876!, 24.04162!)
        Me.ide_nnfXrLabel.Name = "ide_nnfXrLabel"
        Me.ide_nnfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_nnfXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 23.00001!)
        Me.ide_nnfXrLabel.StylePriority.UseBorders = False
        Me.ide_nnfXrLabel.StylePriority.UseFont = False
        Me.ide_nnfXrLabel.Text = "ide_nnfXrLabel"
        '
        'nnfGroupHeaderBand
        '
        Me.nnfGroupHeaderBand.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.grupoitensnfXrTable, Me.cdadosprodutosXrLabel})
        Me.nnfGroupHeaderBand.Dpi = 100.0!
        Me.nnfGroupHeaderBand.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ide_nNF", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.nnfGroupHeaderBand.HeightF = 30.00003!
        Me.nnfGroupHeaderBand.Name = "nnfGroupHeaderBand"
        Me.nnfGroupHeaderBand.RepeatEveryPage = True
        Me.nnfGroupHeaderBand.StyleName = "DataField"
        '
        'grupoitensnfXrTable
        '
        Me.grupoitensnfXrTable.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.grupoitensnfXrTable.Dpi = 100.0!
        Me.grupoitensnfXrTable.Font = New DevExpress.Drawing.DXFont("Courier New", 5.75!)
        Me.grupoitensnfXrTable.LocationFloat = New DevExpress.Utils.PointFloat(1.041668!, 15.00003!)
        Me.grupoitensnfXrTable.Name = "grupoitensnfXrTable"
        Me.grupoitensnfXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.grupoitensnfXrTableRow})
        Me.grupoitensnfXrTable.SizeF = New System.Drawing.SizeF(723.9581!, 15.0!)
        Me.grupoitensnfXrTable.StylePriority.UseBorders = False
        Me.grupoitensnfXrTable.StylePriority.UseFont = False
        '
        'grupoitensnfXrTableRow
        '
        Me.grupoitensnfXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.codigoprodutoXrTableCell, Me.descricaoprodutoXrTableCell, Me.ncmprodutoXrTableCell, Me.cstprodutoXrTableCell, Me.cfopprodutoXrTableCell, Me.unidadeprodutoXrTableCell, Me.quantidadeprodutoXrTableCell, Me.valorunitarioprodutoXrTableCell, Me.valortotalprodutoXrTableCell, Me.valorbaseicmsprodutoXrTableCell, Me.valoricmsprodutoXrTableCell, Me.valoripiprodutoXrTableCell, Me.aliquotaicmsprodutoXrTableCell, Me.aliquotaipiprodutoXrTableCell})
        Me.grupoitensnfXrTableRow.Dpi = 100.0!
        Me.grupoitensnfXrTableRow.Name = "grupoitensnfXrTableRow"
        Me.grupoitensnfXrTableRow.Weight = 1.0R
        '
        'codigoprodutoXrTableCell
        '
        Me.codigoprodutoXrTableCell.Dpi = 100.0!
        Me.codigoprodutoXrTableCell.Name = "codigoprodutoXrTableCell"
        Me.codigoprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.codigoprodutoXrTableCell.Text = "CÓDIGO"
        Me.codigoprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.codigoprodutoXrTableCell.Weight = 0.6114590208898476R
        '
        'descricaoprodutoXrTableCell
        '
        Me.descricaoprodutoXrTableCell.Dpi = 100.0!
        Me.descricaoprodutoXrTableCell.Name = "descricaoprodutoXrTableCell"
        Me.descricaoprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.descricaoprodutoXrTableCell.Text = "DESCRIÇÃO DO PRODUTO/SERVIÇO"
        Me.descricaoprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.descricaoprodutoXrTableCell.Weight = 1.8499993610009786R
        '
        'ncmprodutoXrTableCell
        '
        Me.ncmprodutoXrTableCell.Dpi = 100.0!
        Me.ncmprodutoXrTableCell.Name = "ncmprodutoXrTableCell"
        Me.ncmprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.ncmprodutoXrTableCell.Text = "NCM/SH"
        Me.ncmprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ncmprodutoXrTableCell.Weight = 0.43000032247338077R
        '
        'cstprodutoXrTableCell
        '
        Me.cstprodutoXrTableCell.Dpi = 100.0!
        Me.cstprodutoXrTableCell.Name = "cstprodutoXrTableCell"
        Me.cstprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.cstprodutoXrTableCell.Text = "CST"
        Me.cstprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cstprodutoXrTableCell.Weight = 0.2199994704829345R
        '
        'cfopprodutoXrTableCell
        '
        Me.cfopprodutoXrTableCell.Dpi = 100.0!
        Me.cfopprodutoXrTableCell.Name = "cfopprodutoXrTableCell"
        Me.cfopprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.cfopprodutoXrTableCell.Text = "CFOP"
        Me.cfopprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cfopprodutoXrTableCell.Weight = 0.24999990538528008R
        '
        'unidadeprodutoXrTableCell
        '
        Me.unidadeprodutoXrTableCell.Dpi = 100.0!
        Me.unidadeprodutoXrTableCell.Name = "unidadeprodutoXrTableCell"
        Me.unidadeprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.unidadeprodutoXrTableCell.Text = "UNID"
        Me.unidadeprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.unidadeprodutoXrTableCell.Weight = 0.24999992275506377R
        '
        'quantidadeprodutoXrTableCell
        '
        Me.quantidadeprodutoXrTableCell.Dpi = 100.0!
        Me.quantidadeprodutoXrTableCell.Name = "quantidadeprodutoXrTableCell"
        Me.quantidadeprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.quantidadeprodutoXrTableCell.Text = "QTD."
        Me.quantidadeprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.quantidadeprodutoXrTableCell.Weight = 0.4899998439156236R
        '
        'valorunitarioprodutoXrTableCell
        '
        Me.valorunitarioprodutoXrTableCell.Dpi = 100.0!
        Me.valorunitarioprodutoXrTableCell.Name = "valorunitarioprodutoXrTableCell"
        Me.valorunitarioprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.valorunitarioprodutoXrTableCell.Text = "VLR. UNIT"
        Me.valorunitarioprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.valorunitarioprodutoXrTableCell.Weight = 0.5899998201557892R
        '
        'valortotalprodutoXrTableCell
        '
        Me.valortotalprodutoXrTableCell.Dpi = 100.0!
        Me.valortotalprodutoXrTableCell.Name = "valortotalprodutoXrTableCell"
        Me.valortotalprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.valortotalprodutoXrTableCell.Text = "VLR. TOTAL"
        Me.valortotalprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.valortotalprodutoXrTableCell.Weight = 0.5899998250509004R
        '
        'valorbaseicmsprodutoXrTableCell
        '
        Me.valorbaseicmsprodutoXrTableCell.Dpi = 100.0!
        Me.valorbaseicmsprodutoXrTableCell.Name = "valorbaseicmsprodutoXrTableCell"
        Me.valorbaseicmsprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.valorbaseicmsprodutoXrTableCell.Text = "BC ICMS"
        Me.valorbaseicmsprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.valorbaseicmsprodutoXrTableCell.Weight = 0.4899998561361701R
        '
        'valoricmsprodutoXrTableCell
        '
        Me.valoricmsprodutoXrTableCell.Dpi = 100.0!
        Me.valoricmsprodutoXrTableCell.Name = "valoricmsprodutoXrTableCell"
        Me.valoricmsprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.valoricmsprodutoXrTableCell.Text = "VLR ICMS"
        Me.valoricmsprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.valoricmsprodutoXrTableCell.Weight = 0.46999986235399505R
        '
        'valoripiprodutoXrTableCell
        '
        Me.valoripiprodutoXrTableCell.Dpi = 100.0!
        Me.valoripiprodutoXrTableCell.Name = "valoripiprodutoXrTableCell"
        Me.valoripiprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.valoripiprodutoXrTableCell.Text = "VLR IPI"
        Me.valoripiprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.valoripiprodutoXrTableCell.Weight = 0.4181227805651577R
        '
        'aliquotaicmsprodutoXrTableCell
        '
        Me.aliquotaicmsprodutoXrTableCell.Dpi = 100.0!
        Me.aliquotaicmsprodutoXrTableCell.Name = "aliquotaicmsprodutoXrTableCell"
        Me.aliquotaicmsprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.aliquotaicmsprodutoXrTableCell.Text = "%ICMS"
        Me.aliquotaicmsprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.aliquotaicmsprodutoXrTableCell.Weight = 0.29999987838749925R
        '
        'aliquotaipiprodutoXrTableCell
        '
        Me.aliquotaipiprodutoXrTableCell.Dpi = 100.0!
        Me.aliquotaipiprodutoXrTableCell.Name = "aliquotaipiprodutoXrTableCell"
        Me.aliquotaipiprodutoXrTableCell.StylePriority.UseTextAlignment = False
        Me.aliquotaipiprodutoXrTableCell.Text = "%IPI"
        Me.aliquotaipiprodutoXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.aliquotaipiprodutoXrTableCell.Weight = 0.2799992745157759R
        '
        'cdadosprodutosXrLabel
        '
        Me.cdadosprodutosXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cdadosprodutosXrLabel.Dpi = 100.0!
        Me.cdadosprodutosXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdadosprodutosXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.cdadosprodutosXrLabel.Name = "cdadosprodutosXrLabel"
        Me.cdadosprodutosXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdadosprodutosXrLabel.SizeF = New System.Drawing.SizeF(166.0417!, 15.00003!)
        Me.cdadosprodutosXrLabel.StylePriority.UseBorders = False
        Me.cdadosprodutosXrLabel.StylePriority.UseFont = False
        Me.cdadosprodutosXrLabel.Text = "DADOS DO PRODUTO/SERVIÇO"
        '
        'rodapePageFooterBand
        '
        Me.rodapePageFooterBand.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dadosadicionaisXrPanel, Me.cdadosadicionaisXrLabel, Me.inscricaomunicipalemitenteXrPanel, Me.valortotalservicoXrPanel, Me.totalbasecalculoissXrPanel, Me.valortoalissXrPanel, Me.ccalculoissqnXrLabel})
        Me.rodapePageFooterBand.Dpi = 100.0!
        Me.rodapePageFooterBand.HeightF = 207.2917!
        Me.rodapePageFooterBand.Name = "rodapePageFooterBand"
        '
        'dadosadicionaisXrPanel
        '
        Me.dadosadicionaisXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.dadosadicionaisXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.infadic_infadfiscoXrLabel, Me.creservadofiscoXrLabel, Me.cinformacoesadicionaisXrLabel})
        Me.dadosadicionaisXrPanel.Dpi = 100.0!
        Me.dadosadicionaisXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 61.00006!)
        Me.dadosadicionaisXrPanel.Name = "dadosadicionaisXrPanel"
        Me.dadosadicionaisXrPanel.SizeF = New System.Drawing.SizeF(725.0!, 145.2499!)
        Me.dadosadicionaisXrPanel.StylePriority.UseBorders = False
        '
        'infadic_infadfiscoXrLabel
        '
        Me.infadic_infadfiscoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.infadic_infadfiscoXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "infadic_infAdFisco", "{0}")})
        Me.infadic_infadfiscoXrLabel.Dpi = 100.0!
        Me.infadic_infadfiscoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.infadic_infadfiscoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.0!)
        Me.infadic_infadfiscoXrLabel.Multiline = True
        Me.infadic_infadfiscoXrLabel.Name = "infadic_infadfiscoXrLabel"
        Me.infadic_infadfiscoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.infadic_infadfiscoXrLabel.SizeF = New System.Drawing.SizeF(392.5483!, 133.0!)
        Me.infadic_infadfiscoXrLabel.StylePriority.UseBorders = False
        Me.infadic_infadfiscoXrLabel.StylePriority.UseFont = False
        Me.infadic_infadfiscoXrLabel.StylePriority.UseTextAlignment = False
        Me.infadic_infadfiscoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'creservadofiscoXrLabel
        '
        Me.creservadofiscoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.creservadofiscoXrLabel.Dpi = 100.0!
        Me.creservadofiscoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.creservadofiscoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(394.5483!, 0.0!)
        Me.creservadofiscoXrLabel.Name = "creservadofiscoXrLabel"
        Me.creservadofiscoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.creservadofiscoXrLabel.SizeF = New System.Drawing.SizeF(328.6392!, 10.99997!)
        Me.creservadofiscoXrLabel.StylePriority.UseBorders = False
        Me.creservadofiscoXrLabel.StylePriority.UseFont = False
        Me.creservadofiscoXrLabel.Text = "RESERVADO AO FISCO"
        '
        'cinformacoesadicionaisXrLabel
        '
        Me.cinformacoesadicionaisXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cinformacoesadicionaisXrLabel.Dpi = 100.0!
        Me.cinformacoesadicionaisXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinformacoesadicionaisXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.04169!, 0.0!)
        Me.cinformacoesadicionaisXrLabel.Name = "cinformacoesadicionaisXrLabel"
        Me.cinformacoesadicionaisXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinformacoesadicionaisXrLabel.SizeF = New System.Drawing.SizeF(393.5066!, 10.99997!)
        Me.cinformacoesadicionaisXrLabel.StylePriority.UseBorders = False
        Me.cinformacoesadicionaisXrLabel.StylePriority.UseFont = False
        Me.cinformacoesadicionaisXrLabel.Text = "INFORMAÇÕES COMPLEMENTARES"
        '
        'cdadosadicionaisXrLabel
        '
        Me.cdadosadicionaisXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cdadosadicionaisXrLabel.Dpi = 100.0!
        Me.cdadosadicionaisXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdadosadicionaisXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 46.00006!)
        Me.cdadosadicionaisXrLabel.Name = "cdadosadicionaisXrLabel"
        Me.cdadosadicionaisXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdadosadicionaisXrLabel.SizeF = New System.Drawing.SizeF(724.0417!, 15.0!)
        Me.cdadosadicionaisXrLabel.StylePriority.UseBorders = False
        Me.cdadosadicionaisXrLabel.StylePriority.UseFont = False
        Me.cdadosadicionaisXrLabel.Text = "DADOS ADICIONAIS"
        '
        'inscricaomunicipalemitenteXrPanel
        '
        Me.inscricaomunicipalemitenteXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.inscricaomunicipalemitenteXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.emit_imXrLabel, Me.cinscricaomunicipalXrLabel})
        Me.inscricaomunicipalemitenteXrPanel.Dpi = 100.0!
        Me.inscricaomunicipalemitenteXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(1.041667!, 15.00003!)
        Me.inscricaomunicipalemitenteXrPanel.Name = "inscricaomunicipalemitenteXrPanel"
        Me.inscricaomunicipalemitenteXrPanel.SizeF = New System.Drawing.SizeF(228.7599!, 30.99997!)
        Me.inscricaomunicipalemitenteXrPanel.StylePriority.UseBorders = False
        '
        'emit_imXrLabel
        '
        Me.emit_imXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.emit_imXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "emit_IM", "{0:#,#}")})
        Me.emit_imXrLabel.Dpi = 100.0!
        Me.emit_imXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.emit_imXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.0!)
        Me.emit_imXrLabel.Name = "emit_imXrLabel"
        Me.emit_imXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.emit_imXrLabel.SizeF = New System.Drawing.SizeF(226.7599!, 18.0!)
        Me.emit_imXrLabel.StylePriority.UseBorders = False
        Me.emit_imXrLabel.StylePriority.UseFont = False
        Me.emit_imXrLabel.StylePriority.UseTextAlignment = False
        Me.emit_imXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'cinscricaomunicipalXrLabel
        '
        Me.cinscricaomunicipalXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cinscricaomunicipalXrLabel.Dpi = 100.0!
        Me.cinscricaomunicipalXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinscricaomunicipalXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 0.0!)
        Me.cinscricaomunicipalXrLabel.Name = "cinscricaomunicipalXrLabel"
        Me.cinscricaomunicipalXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinscricaomunicipalXrLabel.SizeF = New System.Drawing.SizeF(135.4577!, 10.99997!)
        Me.cinscricaomunicipalXrLabel.StylePriority.UseBorders = False
        Me.cinscricaomunicipalXrLabel.StylePriority.UseFont = False
        Me.cinscricaomunicipalXrLabel.Text = "INSCRIÇÃO MUNICIPAL"
        '
        'valortotalservicoXrPanel
        '
        Me.valortotalservicoXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.valortotalservicoXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.issqntot_vservXrLabel, Me.cvalortotalservicoXrLabel})
        Me.valortotalservicoXrPanel.Dpi = 100.0!
        Me.valortotalservicoXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(229.8016!, 15.00003!)
        Me.valortotalservicoXrPanel.Name = "valortotalservicoXrPanel"
        Me.valortotalservicoXrPanel.SizeF = New System.Drawing.SizeF(164.7467!, 31.0!)
        Me.valortotalservicoXrPanel.StylePriority.UseBorders = False
        '
        'issqntot_vservXrLabel
        '
        Me.issqntot_vservXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.issqntot_vservXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "issqntot_vServ", "{0:n2}")})
        Me.issqntot_vservXrLabel.Dpi = 100.0!
        Me.issqntot_vservXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.issqntot_vservXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 11.0!)
        Me.issqntot_vservXrLabel.Name = "issqntot_vservXrLabel"
        Me.issqntot_vservXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.issqntot_vservXrLabel.SizeF = New System.Drawing.SizeF(162.7467!, 18.0!)
        Me.issqntot_vservXrLabel.StylePriority.UseBorders = False
        Me.issqntot_vservXrLabel.StylePriority.UseFont = False
        Me.issqntot_vservXrLabel.StylePriority.UseTextAlignment = False
        Me.issqntot_vservXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalortotalservicoXrLabel
        '
        Me.cvalortotalservicoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cvalortotalservicoXrLabel.Dpi = 100.0!
        Me.cvalortotalservicoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalortotalservicoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 0.0!)
        Me.cvalortotalservicoXrLabel.Name = "cvalortotalservicoXrLabel"
        Me.cvalortotalservicoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalortotalservicoXrLabel.SizeF = New System.Drawing.SizeF(149.4458!, 10.99997!)
        Me.cvalortotalservicoXrLabel.StylePriority.UseBorders = False
        Me.cvalortotalservicoXrLabel.StylePriority.UseFont = False
        Me.cvalortotalservicoXrLabel.Text = "VALOR TOTAL DOS SERVIÇOS"
        '
        'totalbasecalculoissXrPanel
        '
        Me.totalbasecalculoissXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.totalbasecalculoissXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.issqntot_vbcXrLabel, Me.cbasecalculoservicoXrLabel})
        Me.totalbasecalculoissXrPanel.Dpi = 100.0!
        Me.totalbasecalculoissXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(394.5483!, 15.00009!)
        Me.totalbasecalculoissXrPanel.Name = "totalbasecalculoissXrPanel"
        Me.totalbasecalculoissXrPanel.SizeF = New System.Drawing.SizeF(164.7467!, 30.99997!)
        Me.totalbasecalculoissXrPanel.StylePriority.UseBorders = False
        '
        'issqntot_vbcXrLabel
        '
        Me.issqntot_vbcXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.issqntot_vbcXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "issqntot_vBC", "{0:n2}")})
        Me.issqntot_vbcXrLabel.Dpi = 100.0!
        Me.issqntot_vbcXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.issqntot_vbcXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 11.0!)
        Me.issqntot_vbcXrLabel.Name = "issqntot_vbcXrLabel"
        Me.issqntot_vbcXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.issqntot_vbcXrLabel.SizeF = New System.Drawing.SizeF(161.7411!, 18.0!)
        Me.issqntot_vbcXrLabel.StylePriority.UseBorders = False
        Me.issqntot_vbcXrLabel.StylePriority.UseFont = False
        Me.issqntot_vbcXrLabel.StylePriority.UseTextAlignment = False
        Me.issqntot_vbcXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cbasecalculoservicoXrLabel
        '
        Me.cbasecalculoservicoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cbasecalculoservicoXrLabel.Dpi = 100.0!
        Me.cbasecalculoservicoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cbasecalculoservicoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.99995!, 0.0!)
        Me.cbasecalculoservicoXrLabel.Name = "cbasecalculoservicoXrLabel"
        Me.cbasecalculoservicoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cbasecalculoservicoXrLabel.SizeF = New System.Drawing.SizeF(161.7411!, 10.99997!)
        Me.cbasecalculoservicoXrLabel.StylePriority.UseBorders = False
        Me.cbasecalculoservicoXrLabel.StylePriority.UseFont = False
        Me.cbasecalculoservicoXrLabel.Text = "BASE DE CÁLCULO DO ISSQN"
        '
        'valortoalissXrPanel
        '
        Me.valortoalissXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.valortoalissXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.issqntot_vissXrLabel, Me.cvalorservicoXrLabel})
        Me.valortoalissXrPanel.Dpi = 100.0!
        Me.valortoalissXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(559.295!, 15.00009!)
        Me.valortoalissXrPanel.Name = "valortoalissXrPanel"
        Me.valortoalissXrPanel.SizeF = New System.Drawing.SizeF(164.7467!, 30.99997!)
        Me.valortoalissXrPanel.StylePriority.UseBorders = False
        '
        'issqntot_vissXrLabel
        '
        Me.issqntot_vissXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.issqntot_vissXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "issqntot_vISS", "{0:n2}")})
        Me.issqntot_vissXrLabel.Dpi = 100.0!
        Me.issqntot_vissXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.issqntot_vissXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000109!, 11.0!)
        Me.issqntot_vissXrLabel.Name = "issqntot_vissXrLabel"
        Me.issqntot_vissXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.issqntot_vissXrLabel.SizeF = New System.Drawing.SizeF(159.2464!, 18.0!)
        Me.issqntot_vissXrLabel.StylePriority.UseBorders = False
        Me.issqntot_vissXrLabel.StylePriority.UseFont = False
        Me.issqntot_vissXrLabel.StylePriority.UseTextAlignment = False
        Me.issqntot_vissXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalorservicoXrLabel
        '
        Me.cvalorservicoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cvalorservicoXrLabel.Dpi = 100.0!
        Me.cvalorservicoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalorservicoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(3.041713!, 0.0!)
        Me.cvalorservicoXrLabel.Name = "cvalorservicoXrLabel"
        Me.cvalorservicoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalorservicoXrLabel.SizeF = New System.Drawing.SizeF(158.2048!, 10.99997!)
        Me.cvalorservicoXrLabel.StylePriority.UseBorders = False
        Me.cvalorservicoXrLabel.StylePriority.UseFont = False
        Me.cvalorservicoXrLabel.Text = "VALOR DO ISSQN"
        '
        'ccalculoissqnXrLabel
        '
        Me.ccalculoissqnXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ccalculoissqnXrLabel.Dpi = 100.0!
        Me.ccalculoissqnXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ccalculoissqnXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.ccalculoissqnXrLabel.Name = "ccalculoissqnXrLabel"
        Me.ccalculoissqnXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccalculoissqnXrLabel.SizeF = New System.Drawing.SizeF(724.0417!, 15.0!)
        Me.ccalculoissqnXrLabel.StylePriority.UseBorders = False
        Me.ccalculoissqnXrLabel.StylePriority.UseFont = False
        Me.ccalculoissqnXrLabel.Text = "CÁLCULO DO ISSQN"
        '
        'cabecalhoReportHeaderBand
        '
        Me.cabecalhoReportHeaderBand.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ccanhotoemitenteXrLabel, Me.ide_serieXrLabel, Me.ccanhotodatarecebimentoXrLabel, Me.canhotoXrLine, Me.ccanhotonfeXrLabel, Me.ccanhotoidentificacaoXrLabel, Me.ide_nnfXrLabel})
        Me.cabecalhoReportHeaderBand.Dpi = 100.0!
        Me.cabecalhoReportHeaderBand.HeightF = 79.20833!
        Me.cabecalhoReportHeaderBand.Name = "cabecalhoReportHeaderBand"
        '
        'Title
        '
        Me.Title.BackColor = System.Drawing.Color.Transparent
        Me.Title.BorderColor = System.Drawing.Color.Black
        Me.Title.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.Title.BorderWidth = 1.0!
        Me.Title.Font = New DevExpress.Drawing.DXFont("Times New Roman", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Title.ForeColor = System.Drawing.Color.Maroon
        Me.Title.Name = "Title"
        '
        'FieldCaption
        '
        Me.FieldCaption.BackColor = System.Drawing.Color.Transparent
        Me.FieldCaption.BorderColor = System.Drawing.Color.Black
        Me.FieldCaption.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.FieldCaption.BorderWidth = 1.0!
        Me.FieldCaption.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.FieldCaption.ForeColor = System.Drawing.Color.Maroon
        Me.FieldCaption.Name = "FieldCaption"
        '
        'PageInfo
        '
        Me.PageInfo.BackColor = System.Drawing.Color.Transparent
        Me.PageInfo.BorderColor = System.Drawing.Color.Black
        Me.PageInfo.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.PageInfo.BorderWidth = 1.0!
        Me.PageInfo.Font = New DevExpress.Drawing.DXFont("Times New Roman", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.PageInfo.ForeColor = System.Drawing.Color.Black
        Me.PageInfo.Name = "PageInfo"
        '
        'DataField
        '
        Me.DataField.BackColor = System.Drawing.Color.Transparent
        Me.DataField.BorderColor = System.Drawing.Color.Black
        Me.DataField.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.DataField.BorderWidth = 1.0!
        Me.DataField.Font = New DevExpress.Drawing.DXFont("Times New Roman", 10.0!)
        Me.DataField.ForeColor = System.Drawing.Color.Black
        Me.DataField.Name = "DataField"
        Me.DataField.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        '
        'itensnfDetailReport
        '
        Me.itensnfDetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.itensnfDetail, Me.nnfGroupFooter})
        Me.itensnfDetailReport.DataMember = "ItensNF"
        Me.itensnfDetailReport.DataSource = Me.danfeinfoObjectDataSource
        Me.itensnfDetailReport.Dpi = 100.0!
        Me.itensnfDetailReport.Level = 0
        Me.itensnfDetailReport.Name = "itensnfDetailReport"
        '
        'itensnfDetail
        '
        Me.itensnfDetail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.itensnfXrTable})
        Me.itensnfDetail.Dpi = 100.0!
        Me.itensnfDetail.HeightF = 15.0!
        Me.itensnfDetail.KeepTogether = True
        Me.itensnfDetail.Name = "itensnfDetail"
        '
        'itensnfXrTable
        '
        Me.itensnfXrTable.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.itensnfXrTable.Dpi = 100.0!
        Me.itensnfXrTable.Font = New DevExpress.Drawing.DXFont("Courier New", 5.75!)
        Me.itensnfXrTable.LocationFloat = New DevExpress.Utils.PointFloat(1.041668!, 0.0!)
        Me.itensnfXrTable.Name = "itensnfXrTable"
        Me.itensnfXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.linhaitensnfXrTableRow})
        Me.itensnfXrTable.SizeF = New System.Drawing.SizeF(723.9581!, 15.0!)
        Me.itensnfXrTable.StylePriority.UseBorders = False
        Me.itensnfXrTable.StylePriority.UseFont = False
        '
        'linhaitensnfXrTableRow
        '
        Me.linhaitensnfXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.prod_cprodXrTableCell, Me.prod_xprodXrTableCell, Me.prod_ncmXrTableCell, Me.icms_cstXrTableCell, Me.prod_cfopXrTableCell, Me.prod_ucomXrTableCell, Me.prod_qcomXrTableCell, Me.prod_vuncomXrTableCell, Me.prod_vprodXrTableCell, Me.icms_vbcXrTableCell, Me.icms_vicmsXrTableCell, Me.ipitrib_vipiXrTableCell, Me.icms_picmsXrTableCell, Me.ipitrib_pipiXrTableCell})
        Me.linhaitensnfXrTableRow.Dpi = 100.0!
        Me.linhaitensnfXrTableRow.Name = "linhaitensnfXrTableRow"
        Me.linhaitensnfXrTableRow.Weight = 1.0R
        '
        'prod_cprodXrTableCell
        '
        Me.prod_cprodXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_cProd")})
        Me.prod_cprodXrTableCell.Dpi = 100.0!
        Me.prod_cprodXrTableCell.Name = "prod_cprodXrTableCell"
        Me.prod_cprodXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_cprodXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.prod_cprodXrTableCell.Weight = 0.6114590208898476R
        '
        'prod_xprodXrTableCell
        '
        Me.prod_xprodXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_xProd")})
        Me.prod_xprodXrTableCell.Dpi = 100.0!
        Me.prod_xprodXrTableCell.Multiline = True
        Me.prod_xprodXrTableCell.Name = "prod_xprodXrTableCell"
        Me.prod_xprodXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_xprodXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.prod_xprodXrTableCell.Weight = 1.8499993610009786R
        '
        'prod_ncmXrTableCell
        '
        Me.prod_ncmXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_NCM")})
        Me.prod_ncmXrTableCell.Dpi = 100.0!
        Me.prod_ncmXrTableCell.Name = "prod_ncmXrTableCell"
        Me.prod_ncmXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_ncmXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.prod_ncmXrTableCell.Weight = 0.4300012380004521R
        '
        'icms_cstXrTableCell
        '
        Me.icms_cstXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.icms_CST")})
        Me.icms_cstXrTableCell.Dpi = 100.0!
        Me.icms_cstXrTableCell.Name = "icms_cstXrTableCell"
        Me.icms_cstXrTableCell.StylePriority.UseTextAlignment = False
        Me.icms_cstXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.icms_cstXrTableCell.Weight = 0.2199985740293434R
        '
        'prod_cfopXrTableCell
        '
        Me.prod_cfopXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_CFOP")})
        Me.prod_cfopXrTableCell.Dpi = 100.0!
        Me.prod_cfopXrTableCell.Name = "prod_cfopXrTableCell"
        Me.prod_cfopXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_cfopXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.prod_cfopXrTableCell.Weight = 0.24999992445876026R
        '
        'prod_ucomXrTableCell
        '
        Me.prod_ucomXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_uCom")})
        Me.prod_ucomXrTableCell.Dpi = 100.0!
        Me.prod_ucomXrTableCell.Name = "prod_ucomXrTableCell"
        Me.prod_ucomXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_ucomXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.prod_ucomXrTableCell.Weight = 0.2499999227550638R
        '
        'prod_qcomXrTableCell
        '
        Me.prod_qcomXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_qCom", "{0:n4}")})
        Me.prod_qcomXrTableCell.Dpi = 100.0!
        Me.prod_qcomXrTableCell.Name = "prod_qcomXrTableCell"
        Me.prod_qcomXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_qcomXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.prod_qcomXrTableCell.Weight = 0.4899998439156235R
        '
        'prod_vuncomXrTableCell
        '
        Me.prod_vuncomXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_vUnCom", "{0:n4}")})
        Me.prod_vuncomXrTableCell.Dpi = 100.0!
        Me.prod_vuncomXrTableCell.Name = "prod_vuncomXrTableCell"
        Me.prod_vuncomXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_vuncomXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.prod_vuncomXrTableCell.Weight = 0.5899998201557892R
        '
        'prod_vprodXrTableCell
        '
        Me.prod_vprodXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.prod_vProd", "{0:n2}")})
        Me.prod_vprodXrTableCell.Dpi = 100.0!
        Me.prod_vprodXrTableCell.Name = "prod_vprodXrTableCell"
        Me.prod_vprodXrTableCell.StylePriority.UseTextAlignment = False
        Me.prod_vprodXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.prod_vprodXrTableCell.Weight = 0.5899998250509004R
        '
        'icms_vbcXrTableCell
        '
        Me.icms_vbcXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.icms_vBC", "{0:n2}")})
        Me.icms_vbcXrTableCell.Dpi = 100.0!
        Me.icms_vbcXrTableCell.Name = "icms_vbcXrTableCell"
        Me.icms_vbcXrTableCell.StylePriority.UseTextAlignment = False
        Me.icms_vbcXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.icms_vbcXrTableCell.Weight = 0.4899998561361701R
        '
        'icms_vicmsXrTableCell
        '
        Me.icms_vicmsXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.icms_vICMS", "{0:n2}")})
        Me.icms_vicmsXrTableCell.Dpi = 100.0!
        Me.icms_vicmsXrTableCell.Name = "icms_vicmsXrTableCell"
        Me.icms_vicmsXrTableCell.StylePriority.UseTextAlignment = False
        Me.icms_vicmsXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.icms_vicmsXrTableCell.Weight = 0.46999986235399505R
        '
        'ipitrib_vipiXrTableCell
        '
        Me.ipitrib_vipiXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.ipitrib_vIPI", "{0:n2}")})
        Me.ipitrib_vipiXrTableCell.Dpi = 100.0!
        Me.ipitrib_vipiXrTableCell.Name = "ipitrib_vipiXrTableCell"
        Me.ipitrib_vipiXrTableCell.StylePriority.UseTextAlignment = False
        Me.ipitrib_vipiXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.ipitrib_vipiXrTableCell.Weight = 0.4181227424181974R
        '
        'icms_picmsXrTableCell
        '
        Me.icms_picmsXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.icms_pICMS", "{0:n2}")})
        Me.icms_picmsXrTableCell.Dpi = 100.0!
        Me.icms_picmsXrTableCell.Name = "icms_picmsXrTableCell"
        Me.icms_picmsXrTableCell.StylePriority.UseTextAlignment = False
        Me.icms_picmsXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.icms_picmsXrTableCell.Weight = 0.29999987838749925R
        '
        'ipitrib_pipiXrTableCell
        '
        Me.ipitrib_pipiXrTableCell.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ItensNF.ipitrib_pIPI", "{0:n2}")})
        Me.ipitrib_pipiXrTableCell.Dpi = 100.0!
        Me.ipitrib_pipiXrTableCell.Name = "ipitrib_pipiXrTableCell"
        Me.ipitrib_pipiXrTableCell.StylePriority.UseTextAlignment = False
        Me.ipitrib_pipiXrTableCell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.ipitrib_pipiXrTableCell.Weight = 0.2799992745157759R
        '
        'nnfGroupFooter
        '
        Me.nnfGroupFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.linhafinalXrLabel})
        Me.nnfGroupFooter.Dpi = 100.0!
    End Sub


End Class
