Partial Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de informes necesita el siguiente método
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'transporta_xmunXrLabel
        '
        Me.transporta_xmunXrLabel.Name = "transporta_xmunXrLabel"
        Me.transporta_xmunXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_xmunXrLabel.SizeF = New System.Drawing.SizeF(208.6267!, 18.0!)
        Me.transporta_xmunXrLabel.StylePriority.UseBorders = False
        Me.transporta_xmunXrLabel.StylePriority.UseFont = False
        Me.transporta_xmunXrLabel.Text = "transporta_xmunXrLabel"
        Me.transporta_xmunXrLabel.WordWrap = False
        '
        'cmunicipiotransportadoraXrLabel
        '
        Me.cmunicipiotransportadoraXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cmunicipiotransportadoraXrLabel.Dpi = 100.0!
        Me.cmunicipiotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cmunicipiotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cmunicipiotransportadoraXrLabel.Name = "cmunicipiotransportadoraXrLabel"
        Me.cmunicipiotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cmunicipiotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cmunicipiotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cmunicipiotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cmunicipiotransportadoraXrLabel.Text = "MUNICÍPIO"
        '
        'enderecotransportadoraXrPanel
        '
        Me.enderecotransportadoraXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.enderecotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_xenderXrLabel, Me.cenderecotransportadoraXrLabel})
        Me.enderecotransportadoraXrPanel.Dpi = 100.0!
        Me.enderecotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 273.0418!)
        Me.enderecotransportadoraXrPanel.Name = "enderecotransportadoraXrPanel"
        Me.enderecotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(343.7077!, 31.0!)
        Me.enderecotransportadoraXrPanel.StylePriority.UseBorders = False

        '
        'transporta_xenderXrLabel
        '
        Me.transporta_xenderXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.transporta_xenderXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_xEnder")})
        Me.transporta_xenderXrLabel.Dpi = 100.0!
        Me.transporta_xenderXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_xenderXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.0!)
        Me.transporta_xenderXrLabel.Name = "transporta_xenderXrLabel"
        Me.transporta_xenderXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_xenderXrLabel.SizeF = New System.Drawing.SizeF(339.7077!, 18.0!)
        Me.transporta_xenderXrLabel.StylePriority.UseBorders = False
        Me.transporta_xenderXrLabel.StylePriority.UseFont = False
        Me.transporta_xenderXrLabel.Text = "transporta_xenderXrLabel"
        Me.transporta_xenderXrLabel.WordWrap = False
        '
        'cenderecotransportadoraXrLabel
        '
        Me.cenderecotransportadoraXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cenderecotransportadoraXrLabel.Dpi = 100.0!
        Me.cenderecotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cenderecotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cenderecotransportadoraXrLabel.Name = "cenderecotransportadoraXrLabel"
        Me.cenderecotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cenderecotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cenderecotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cenderecotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cenderecotransportadoraXrLabel.Text = "ENDEREÇO"
        '
        'freteporcontatransportadoraXrPanel
        '
        Me.freteporcontatransportadoraXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.freteporcontatransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_modfreteXrLabel, Me.cfreteporcontatransportadoraXrLabel})
        Me.freteporcontatransportadoraXrPanel.Dpi = 100.0!
        Me.freteporcontatransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(247.2259!, 242.0418!)
        Me.freteporcontatransportadoraXrPanel.Name = "freteporcontatransportadoraXrPanel"
        Me.freteporcontatransportadoraXrPanel.SizeF = New System.Drawing.SizeF(114.5842!, 30.99997!)
        Me.freteporcontatransportadoraXrPanel.StylePriority.UseBorders = False

        '
        'transporta_modfreteXrLabel
        '
        Me.transporta_modfreteXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.transporta_modfreteXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transp_modFrete")})
        Me.transporta_modfreteXrLabel.Dpi = 100.0!
        Me.transporta_modfreteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_modfreteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.transporta_modfreteXrLabel.Name = "transporta_modfreteXrLabel"
        Me.transporta_modfreteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_modfreteXrLabel.SizeF = New System.Drawing.SizeF(112.5842!, 18.0!)
        Me.transporta_modfreteXrLabel.StylePriority.UseBorders = False
        Me.transporta_modfreteXrLabel.StylePriority.UseFont = False
        Me.transporta_modfreteXrLabel.Text = "transporta_modfreteXrLabel"
        Me.transporta_modfreteXrLabel.WordWrap = False
        '
        'cfreteporcontatransportadoraXrLabel
        '
        Me.cfreteporcontatransportadoraXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cfreteporcontatransportadoraXrLabel.Dpi = 100.0!
        Me.cfreteporcontatransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cfreteporcontatransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cfreteporcontatransportadoraXrLabel.Name = "cfreteporcontatransportadoraXrLabel"
        Me.cfreteporcontatransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cfreteporcontatransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cfreteporcontatransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cfreteporcontatransportadoraXrLabel.StylePriority.UseFont = False
        Me.cfreteporcontatransportadoraXrLabel.Text = "FRETE POR CONTA"
        '
        'razaosocialtransportadoraXrPanel
        '
        Me.razaosocialtransportadoraXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.razaosocialtransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_xnomeXrLabel, Me.crazaosocialtransportadoraXrLabel})
        Me.razaosocialtransportadoraXrPanel.Dpi = 100.0!
        Me.razaosocialtransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 242.0418!)
        Me.razaosocialtransportadoraXrPanel.Name = "razaosocialtransportadoraXrPanel"
        Me.razaosocialtransportadoraXrPanel.SizeF = New System.Drawing.SizeF(247.0383!, 31.0!)
        Me.razaosocialtransportadoraXrPanel.StylePriority.UseBorders = False

        '
        'transporta_xnomeXrLabel
        '
        Me.transporta_xnomeXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.transporta_xnomeXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_xNome")})
        Me.transporta_xnomeXrLabel.Dpi = 100.0!
        Me.transporta_xnomeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_xnomeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.00009!)
        Me.transporta_xnomeXrLabel.Name = "transporta_xnomeXrLabel"
        Me.transporta_xnomeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_xnomeXrLabel.SizeF = New System.Drawing.SizeF(243.1251!, 18.0!)
        Me.transporta_xnomeXrLabel.StylePriority.UseBorders = False
        Me.transporta_xnomeXrLabel.StylePriority.UseFont = False
        Me.transporta_xnomeXrLabel.Text = "transporta_xnomeXrLabel"
        Me.transporta_xnomeXrLabel.WordWrap = False
        '
        'crazaosocialtransportadoraXrLabel
        '
        Me.crazaosocialtransportadoraXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.crazaosocialtransportadoraXrLabel.Dpi = 100.0!
        Me.crazaosocialtransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.crazaosocialtransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.crazaosocialtransportadoraXrLabel.Name = "crazaosocialtransportadoraXrLabel"
        Me.crazaosocialtransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.crazaosocialtransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.crazaosocialtransportadoraXrLabel.StylePriority.UseBorders = False
        Me.crazaosocialtransportadoraXrLabel.StylePriority.UseFont = False
        Me.crazaosocialtransportadoraXrLabel.Text = "RAZÃO SOCIAL"
        '
        'ctransportadoraXrLabel
        '
        Me.ctransportadoraXrLabel.Borders = CType(8, DevExpress.XtraPrinting.BorderSide)
        Me.ctransportadoraXrLabel.Dpi = 100.0!
        Me.ctransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ctransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 227.0417!)
        Me.ctransportadoraXrLabel.Name = "ctransportadoraXrLabel"
        Me.ctransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ctransportadoraXrLabel.SizeF = New System.Drawing.SizeF(723.0!, 15.00003!)
        Me.ctransportadoraXrLabel.StylePriority.UseBorders = False
        Me.ctransportadoraXrLabel.StylePriority.UseFont = False
        Me.ctransportadoraXrLabel.Text = "TRANSPORTADOR/VOLUMES TRANSPORTADOS"
        '
        'valortotalprodutosXrPanel
        '
        Me.valortotalprodutosXrPanel.Borders = CType(13, DevExpress.XtraPrinting.BorderSide)
        Me.valortotalprodutosXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vprodXrLabel, Me.cvalortotalprodutosXrLabel})
        Me.valortotalprodutosXrPanel.Dpi = 100.0!
        Me.valortotalprodutosXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(573.4792!, 165.0419!)
        Me.valortotalprodutosXrPanel.Name = "valortotalprodutosXrPanel"
        Me.valortotalprodutosXrPanel.SizeF = New System.Drawing.SizeF(149.7083!, 30.99997!)
        Me.valortotalprodutosXrPanel.StylePriority.UseBorders = False
        '
        'total_vprodXrLabel
        '
        Me.total_vprodXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vprodXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vProd", "{0:n}")})
        Me.total_vprodXrLabel.Dpi = 100.0!
        Me.total_vprodXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vprodXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 11.0!)
        Me.total_vprodXrLabel.Name = "total_vprodXrLabel"
        Me.total_vprodXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vprodXrLabel.SizeF = New System.Drawing.SizeF(144.2081!, 18.0!)
        Me.total_vprodXrLabel.StylePriority.UseBorders = False
        Me.total_vprodXrLabel.StylePriority.UseFont = False
        Me.total_vprodXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vprodXrLabel.Text = "total_vprodXrLabel"
        Me.total_vprodXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalortotalprodutosXrLabel
        '
        Me.cvalortotalprodutosXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvalortotalprodutosXrLabel.Dpi = 100.0!
        Me.cvalortotalprodutosXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalortotalprodutosXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 0.0!)
        Me.cvalortotalprodutosXrLabel.Name = "cvalortotalprodutosXrLabel"
        Me.cvalortotalprodutosXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalortotalprodutosXrLabel.SizeF = New System.Drawing.SizeF(139.7082!, 10.99997!)
        Me.cvalortotalprodutosXrLabel.StylePriority.UseBorders = False
        Me.cvalortotalprodutosXrLabel.StylePriority.UseFont = False
        Me.cvalortotalprodutosXrLabel.Text = "VALOR TOTAL DOS PRODUTOS"
        '
        'valoripiXrPanel
        '
        Me.valoripiXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valoripiXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vipiXrLabel, Me.cvaloripiXrLabel})
        Me.valoripiXrPanel.Dpi = 100.0!
        Me.valoripiXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(467.9368!, 196.0417!)
        Me.valoripiXrPanel.Name = "valoripiXrPanel"
        Me.valoripiXrPanel.SizeF = New System.Drawing.SizeF(105.5425!, 30.99997!)
        Me.valoripiXrPanel.StylePriority.UseBorders = False
        '
        'total_vipiXrLabel
        '
        Me.total_vipiXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vipiXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vIPI", "{0:n}")})
        Me.total_vipiXrLabel.Dpi = 100.0!
        Me.total_vipiXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vipiXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_vipiXrLabel.Name = "total_vipiXrLabel"
        Me.total_vipiXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vipiXrLabel.SizeF = New System.Drawing.SizeF(102.8763!, 18.0!)
        Me.total_vipiXrLabel.StylePriority.UseBorders = False
        Me.total_vipiXrLabel.StylePriority.UseFont = False
        Me.total_vipiXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vipiXrLabel.Text = "total_vipiXrLabel"
        Me.total_vipiXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvaloripiXrLabel
        '
        Me.cvaloripiXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvaloripiXrLabel.Dpi = 100.0!
        Me.cvaloripiXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvaloripiXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cvaloripiXrLabel.Name = "cvaloripiXrLabel"
        Me.cvaloripiXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvaloripiXrLabel.SizeF = New System.Drawing.SizeF(78.12506!, 10.99997!)
        Me.cvaloripiXrLabel.StylePriority.UseBorders = False
        Me.cvaloripiXrLabel.StylePriority.UseFont = False
        Me.cvaloripiXrLabel.Text = "VALOR DO IPI"
        '
        'valoroutrasdespesasXrPanel
        '
        Me.valoroutrasdespesasXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valoroutrasdespesasXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_voutroXrLabel, Me.cvaloroutrasdespesasXrLabel})
        Me.valoroutrasdespesasXrPanel.Dpi = 100.0!
        Me.valoroutrasdespesasXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(301.6464!, 196.0417!)
        Me.valoroutrasdespesasXrPanel.Name = "valoroutrasdespesasXrPanel"
        Me.valoroutrasdespesasXrPanel.SizeF = New System.Drawing.SizeF(166.2904!, 30.99997!)
        Me.valoroutrasdespesasXrPanel.StylePriority.UseBorders = False
        '
        'total_voutroXrLabel
        '
        Me.total_voutroXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_voutroXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vOutro", "{0:n}")})
        Me.total_voutroXrLabel.Dpi = 100.0!
        Me.total_voutroXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_voutroXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_voutroXrLabel.Name = "total_voutroXrLabel"
        Me.total_voutroXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_voutroXrLabel.SizeF = New System.Drawing.SizeF(162.8317!, 18.0!)
        Me.total_voutroXrLabel.StylePriority.UseBorders = False
        Me.total_voutroXrLabel.StylePriority.UseFont = False
        Me.total_voutroXrLabel.StylePriority.UseTextAlignment = False
        Me.total_voutroXrLabel.Text = "total_voutroXrLabel"
        Me.total_voutroXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvaloroutrasdespesasXrLabel
        '
        Me.cvaloroutrasdespesasXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvaloroutrasdespesasXrLabel.Dpi = 100.0!
        Me.cvaloroutrasdespesasXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvaloroutrasdespesasXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 6.357829E-05!)
        Me.cvaloroutrasdespesasXrLabel.Name = "cvaloroutrasdespesasXrLabel"
        Me.cvaloroutrasdespesasXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvaloroutrasdespesasXrLabel.SizeF = New System.Drawing.SizeF(154.2904!, 10.99997!)
        Me.cvaloroutrasdespesasXrLabel.StylePriority.UseBorders = False
        Me.cvaloroutrasdespesasXrLabel.StylePriority.UseFont = False
        Me.cvaloroutrasdespesasXrLabel.Text = "OUTRAS DESPESAS/ACESSÓRIAS"
        '
        'valortotalnotaXrPanel
        '
        Me.valortotalnotaXrPanel.Borders = CType(13, DevExpress.XtraPrinting.BorderSide)
        Me.valortotalnotaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vnfXrLabel, Me.cvalortotalnotaXrLabel})
        Me.valortotalnotaXrPanel.Dpi = 100.0!
        Me.valortotalnotaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(573.4792!, 196.0417!)
        Me.valortotalnotaXrPanel.Name = "valortotalnotaXrPanel"
        Me.valortotalnotaXrPanel.SizeF = New System.Drawing.SizeF(149.7083!, 30.99997!)
        Me.valortotalnotaXrPanel.StylePriority.UseBorders = False
        '
        'total_vnfXrLabel
        '
        Me.total_vnfXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vnfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vNF", "{0:n}")})
        Me.total_vnfXrLabel.Dpi = 100.0!
        Me.total_vnfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vnfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_vnfXrLabel.Name = "total_vnfXrLabel"
        Me.total_vnfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vnfXrLabel.SizeF = New System.Drawing.SizeF(144.2081!, 18.0!)
        Me.total_vnfXrLabel.StylePriority.UseBorders = False
        Me.total_vnfXrLabel.StylePriority.UseFont = False
        Me.total_vnfXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vnfXrLabel.Text = "total_vnfXrLabel"
        Me.total_vnfXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalortotalnotaXrLabel
        '
        Me.cvalortotalnotaXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvalortotalnotaXrLabel.Dpi = 100.0!
        Me.cvalortotalnotaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalortotalnotaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cvalortotalnotaXrLabel.Name = "cvalortotalnotaXrLabel"
        Me.cvalortotalnotaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalortotalnotaXrLabel.SizeF = New System.Drawing.SizeF(134.2081!, 10.99997!)
        Me.cvalortotalnotaXrLabel.StylePriority.UseBorders = False
        Me.cvalortotalnotaXrLabel.StylePriority.UseFont = False
        Me.cvalortotalnotaXrLabel.Text = "VALOR TOTAL DA NOTA"
        '
        'valorseguroXrPanel
        '
        Me.valorseguroXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valorseguroXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vsegXrLabel, Me.cvalorseguroXrLabel})
        Me.valorseguroXrPanel.Dpi = 100.0!
        Me.valorseguroXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(114.7718!, 196.0417!)
        Me.valorseguroXrPanel.Name = "valorseguroXrPanel"
        Me.valorseguroXrPanel.SizeF = New System.Drawing.SizeF(100.4166!, 30.99997!)
        Me.valorseguroXrPanel.StylePriority.UseBorders = False
        '
        'total_vsegXrLabel
        '
        Me.total_vsegXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vsegXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vSeg", "{0:n}")})
        Me.total_vsegXrLabel.Dpi = 100.0!
        Me.total_vsegXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vsegXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_vsegXrLabel.Name = "total_vsegXrLabel"
        Me.total_vsegXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vsegXrLabel.SizeF = New System.Drawing.SizeF(98.4166!, 18.0!)
        Me.total_vsegXrLabel.StylePriority.UseBorders = False
        Me.total_vsegXrLabel.StylePriority.UseFont = False
        Me.total_vsegXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vsegXrLabel.Text = "total_vsegXrLabel"
        Me.total_vsegXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalorseguroXrLabel
        '
        Me.cvalorseguroXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvalorseguroXrLabel.Dpi = 100.0!
        Me.cvalorseguroXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalorseguroXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 6.357829E-05!)
        Me.cvalorseguroXrLabel.Name = "cvalorseguroXrLabel"
        Me.cvalorseguroXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalorseguroXrLabel.SizeF = New System.Drawing.SizeF(90.08327!, 10.99997!)
        Me.cvalorseguroXrLabel.StylePriority.UseBorders = False
        Me.cvalorseguroXrLabel.StylePriority.UseFont = False
        Me.cvalorseguroXrLabel.Text = "VALOR DO SEGURO"
        '
        'valorfreteXrPanel
        '
        Me.valorfreteXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valorfreteXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vfreteXrLabel, Me.cvalorfreteXrLabel})
        Me.valorfreteXrPanel.Dpi = 100.0!
        Me.valorfreteXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 196.0417!)
        Me.valorfreteXrPanel.Name = "valorfreteXrPanel"
        Me.valorfreteXrPanel.SizeF = New System.Drawing.SizeF(114.5842!, 30.99997!)
        Me.valorfreteXrPanel.StylePriority.UseBorders = False
        '
        'total_vfreteXrLabel
        '
        Me.total_vfreteXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vfreteXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vFrete", "{0:n}")})
        Me.total_vfreteXrLabel.Dpi = 100.0!
        Me.total_vfreteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vfreteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_vfreteXrLabel.Name = "total_vfreteXrLabel"
        Me.total_vfreteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vfreteXrLabel.SizeF = New System.Drawing.SizeF(108.3334!, 18.0!)
        Me.total_vfreteXrLabel.StylePriority.UseBorders = False
        Me.total_vfreteXrLabel.StylePriority.UseFont = False
        Me.total_vfreteXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vfreteXrLabel.Text = "total_vfreteXrLabel"
        Me.total_vfreteXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalorfreteXrLabel
        '
        Me.cvalorfreteXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvalorfreteXrLabel.Dpi = 100.0!
        Me.cvalorfreteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalorfreteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cvalorfreteXrLabel.Name = "cvalorfreteXrLabel"
        Me.cvalorfreteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalorfreteXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cvalorfreteXrLabel.StylePriority.UseBorders = False
        Me.cvalorfreteXrLabel.StylePriority.UseFont = False
        Me.cvalorfreteXrLabel.Text = "VALOR DO FRETE"
        '
        'valordescontoXrPanel
        '
        Me.valordescontoXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valordescontoXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vdescXrLabel, Me.cvalordescontoXrLabel})
        Me.valordescontoXrPanel.Dpi = 100.0!
        Me.valordescontoXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(215.1884!, 196.0417!)
        Me.valordescontoXrPanel.Name = "valordescontoXrPanel"
        Me.valordescontoXrPanel.SizeF = New System.Drawing.SizeF(86.45799!, 30.99997!)
        Me.valordescontoXrPanel.StylePriority.UseBorders = False
        '
        'total_vdescXrLabel
        '
        Me.total_vdescXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vdescXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vDesc", "{0:n}")})
        Me.total_vdescXrLabel.Dpi = 100.0!
        Me.total_vdescXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vdescXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.total_vdescXrLabel.Name = "total_vdescXrLabel"
        Me.total_vdescXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vdescXrLabel.SizeF = New System.Drawing.SizeF(84.45799!, 18.0!)
        Me.total_vdescXrLabel.StylePriority.UseBorders = False
        Me.total_vdescXrLabel.StylePriority.UseFont = False
        Me.total_vdescXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vdescXrLabel.Text = "total_vdescXrLabel"
        Me.total_vdescXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvalordescontoXrLabel
        '
        Me.cvalordescontoXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvalordescontoXrLabel.Dpi = 100.0!
        Me.cvalordescontoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvalordescontoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cvalordescontoXrLabel.Name = "cvalordescontoXrLabel"
        Me.cvalordescontoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvalordescontoXrLabel.SizeF = New System.Drawing.SizeF(78.12506!, 10.99997!)
        Me.cvalordescontoXrLabel.StylePriority.UseBorders = False
        Me.cvalordescontoXrLabel.StylePriority.UseFont = False
        Me.cvalordescontoXrLabel.Text = "DESCONTO"
        '
        'valoricmsstXrPanel
        '
        Me.valoricmsstXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valoricmsstXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vstXrLabel, Me.cvaloricmsstXrLabel})
        Me.valoricmsstXrPanel.Dpi = 100.0!
        Me.valoricmsstXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(448.4792!, 165.0419!)
        Me.valoricmsstXrPanel.Name = "valoricmsstXrPanel"
        Me.valoricmsstXrPanel.SizeF = New System.Drawing.SizeF(125.0001!, 30.99997!)
        Me.valoricmsstXrPanel.StylePriority.UseBorders = False
        '
        'total_vstXrLabel
        '
        Me.total_vstXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vstXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vST", "{0:n}")})
        Me.total_vstXrLabel.Dpi = 100.0!
        Me.total_vstXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vstXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 11.0!)
        Me.total_vstXrLabel.Name = "total_vstXrLabel"
        Me.total_vstXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vstXrLabel.SizeF = New System.Drawing.SizeF(119.4576!, 18.0!)
        Me.total_vstXrLabel.StylePriority.UseBorders = False
        Me.total_vstXrLabel.StylePriority.UseFont = False
        Me.total_vstXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vstXrLabel.Text = "total_vstXrLabel"
        Me.total_vstXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvaloricmsstXrLabel
        '
        Me.cvaloricmsstXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvaloricmsstXrLabel.Dpi = 100.0!
        Me.cvaloricmsstXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvaloricmsstXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cvaloricmsstXrLabel.Name = "cvaloricmsstXrLabel"
        Me.cvaloricmsstXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvaloricmsstXrLabel.SizeF = New System.Drawing.SizeF(97.58258!, 10.99997!)
        Me.cvaloricmsstXrLabel.StylePriority.UseBorders = False
        Me.cvaloricmsstXrLabel.StylePriority.UseFont = False
        Me.cvaloricmsstXrLabel.Text = "VALOR DO ICMS ST"
        '
        'basecalculoicmsstXrPanel
        '
        Me.basecalculoicmsstXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.basecalculoicmsstXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vbcstXrLabel, Me.cbasecalculoicmsstXrLabel})
        Me.basecalculoicmsstXrPanel.Dpi = 100.0!
        Me.basecalculoicmsstXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(290.1876!, 165.0419!)
        Me.basecalculoicmsstXrPanel.Name = "basecalculoicmsstXrPanel"
        Me.basecalculoicmsstXrPanel.SizeF = New System.Drawing.SizeF(158.2916!, 30.99997!)
        Me.basecalculoicmsstXrPanel.StylePriority.UseBorders = False
        '
        'total_vbcstXrLabel
        '
        Me.total_vbcstXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vbcstXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vBCST", "{0:n}")})
        Me.total_vbcstXrLabel.Dpi = 100.0!
        Me.total_vbcstXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vbcstXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 11.0!)
        Me.total_vbcstXrLabel.Name = "total_vbcstXrLabel"
        Me.total_vbcstXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vbcstXrLabel.SizeF = New System.Drawing.SizeF(153.7077!, 18.0!)
        Me.total_vbcstXrLabel.StylePriority.UseBorders = False
        Me.total_vbcstXrLabel.StylePriority.UseFont = False
        Me.total_vbcstXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vbcstXrLabel.Text = "total_vbcstXrLabel"
        Me.total_vbcstXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cbasecalculoicmsstXrLabel
        '
        Me.cbasecalculoicmsstXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cbasecalculoicmsstXrLabel.Dpi = 100.0!
        Me.cbasecalculoicmsstXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cbasecalculoicmsstXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999982!, 6.357829E-05!)
        Me.cbasecalculoicmsstXrLabel.Name = "cbasecalculoicmsstXrLabel"
        Me.cbasecalculoicmsstXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cbasecalculoicmsstXrLabel.SizeF = New System.Drawing.SizeF(153.7077!, 10.99997!)
        Me.cbasecalculoicmsstXrLabel.StylePriority.UseBorders = False
        Me.cbasecalculoicmsstXrLabel.StylePriority.UseFont = False
        Me.cbasecalculoicmsstXrLabel.Text = "BASE DE CÁLCULO DO ICMS ST"
        '
        'valoricmsXrPanel
        '
        Me.valoricmsXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.valoricmsXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vicmsXrLabel, Me.cvaloricmsXrLabel})
        Me.valoricmsXrPanel.Dpi = 100.0!
        Me.valoricmsXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(165.1876!, 165.0419!)
        Me.valoricmsXrPanel.Name = "valoricmsXrPanel"
        Me.valoricmsXrPanel.SizeF = New System.Drawing.SizeF(125.0001!, 30.99997!)
        Me.valoricmsXrPanel.StylePriority.UseBorders = False
        '
        'total_vicmsXrLabel
        '
        Me.total_vicmsXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vicmsXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vICMS", "{0:n}")})
        Me.total_vicmsXrLabel.Dpi = 100.0!
        Me.total_vicmsXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vicmsXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000014!, 11.0!)
        Me.total_vicmsXrLabel.Name = "total_vicmsXrLabel"
        Me.total_vicmsXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vicmsXrLabel.SizeF = New System.Drawing.SizeF(123.0!, 18.0!)
        Me.total_vicmsXrLabel.StylePriority.UseBorders = False
        Me.total_vicmsXrLabel.StylePriority.UseFont = False
        Me.total_vicmsXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vicmsXrLabel.Text = "total_vicmsXrLabel"
        Me.total_vicmsXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cvaloricmsXrLabel
        '
        Me.cvaloricmsXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cvaloricmsXrLabel.Dpi = 100.0!
        Me.cvaloricmsXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cvaloricmsXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 6.357829E-05!)
        Me.cvaloricmsXrLabel.Name = "cvaloricmsXrLabel"
        Me.cvaloricmsXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cvaloricmsXrLabel.SizeF = New System.Drawing.SizeF(78.12506!, 10.99997!)
        Me.cvaloricmsXrLabel.StylePriority.UseBorders = False
        Me.cvaloricmsXrLabel.StylePriority.UseFont = False
        Me.cvaloricmsXrLabel.Text = "VALOR DO ICMS"
        '
        'basecalculoicmsXrPanel
        '
        Me.basecalculoicmsXrPanel.Borders = CType(9, DevExpress.XtraPrinting.BorderSide)
        Me.basecalculoicmsXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.total_vbcXrLabel, Me.cbasecalculoicmsXrLabel})
        Me.basecalculoicmsXrPanel.Dpi = 100.0!
        Me.basecalculoicmsXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 165.0419!)
        Me.basecalculoicmsXrPanel.Name = "basecalculoicmsXrPanel"
        Me.basecalculoicmsXrPanel.SizeF = New System.Drawing.SizeF(165.0!, 30.99997!)
        Me.basecalculoicmsXrPanel.StylePriority.UseBorders = False
        '
        'total_vbcXrLabel
        '
        Me.total_vbcXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.total_vbcXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "total_vBC", "{0:n}")})
        Me.total_vbcXrLabel.Dpi = 100.0!
        Me.total_vbcXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.total_vbcXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 11.0!)
        Me.total_vbcXrLabel.Name = "total_vbcXrLabel"
        Me.total_vbcXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.total_vbcXrLabel.SizeF = New System.Drawing.SizeF(159.4584!, 18.0!)
        Me.total_vbcXrLabel.StylePriority.UseBorders = False
        Me.total_vbcXrLabel.StylePriority.UseFont = False
        Me.total_vbcXrLabel.StylePriority.UseTextAlignment = False
        Me.total_vbcXrLabel.Text = "total_vbcXrLabel"
        Me.total_vbcXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cbasecalculoicmsXrLabel
        '
        Me.cbasecalculoicmsXrLabel.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.cbasecalculoicmsXrLabel.Dpi = 100.0!
        Me.cbasecalculoicmsXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cbasecalculoicmsXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 0.0!)
        Me.cbasecalculoicmsXrLabel.Name = "cbasecalculoicmsXrLabel"
        Me.cbasecalculoicmsXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)

    End Sub

End Class
