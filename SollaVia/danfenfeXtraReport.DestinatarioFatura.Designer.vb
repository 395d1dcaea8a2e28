Partial Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the report designer
    'It can be modified using the report designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'cbasecalculoicmsXrLabel
        '
        Me.cbasecalculoicmsXrLabel.SizeF = New System.Drawing.SizeF(134.416!, 11.0!)
        Me.cbasecalculoicmsXrLabel.StylePriority.UseBorders = False
        Me.cbasecalculoicmsXrLabel.StylePriority.UseFont = False
        Me.cbasecalculoicmsXrLabel.Text = "BASE DE CÁLCULO DO ICMS"
        '
        'ccalculoimpostoXrLabel
        '
        Me.ccalculoimpostoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ccalculoimpostoXrLabel.Dpi = 100.0!
        Me.ccalculoimpostoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.ccalculoimpostoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 150.0419!)
        Me.ccalculoimpostoXrLabel.Name = "ccalculoimpostoXrLabel"
        Me.ccalculoimpostoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccalculoimpostoXrLabel.SizeF = New System.Drawing.SizeF(723.9583!, 15.0!)
        Me.ccalculoimpostoXrLabel.StylePriority.UseBorders = False
        Me.ccalculoimpostoXrLabel.StylePriority.UseFont = False
        Me.ccalculoimpostoXrLabel.Text = "CÁLCULO DO IMPOSTO"
        '
        'detalhefaturaXrPanel
        '
        Me.detalhefaturaXrPanel.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.detalhefaturaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.faturaXrLabel})
        Me.detalhefaturaXrPanel.Dpi = 100.0!
        Me.detalhefaturaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 126.0001!)
        Me.detalhefaturaXrPanel.Name = "detalhefaturaXrPanel"
        Me.detalhefaturaXrPanel.SizeF = New System.Drawing.SizeF(723.9583!, 24.04175!)
        Me.detalhefaturaXrPanel.StylePriority.UseBorders = False
        '
        'faturaXrLabel
        '
        Me.faturaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.faturaXrLabel.Dpi = 100.0!
        Me.faturaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.faturaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 2.0!)
        Me.faturaXrLabel.Name = "faturaXrLabel"
        Me.faturaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.faturaXrLabel.SizeF = New System.Drawing.SizeF(720.1668!, 19.0!)
        Me.faturaXrLabel.StylePriority.UseBorders = False
        Me.faturaXrLabel.StylePriority.UseFont = False
        Me.faturaXrLabel.Text = "[fat_nFat]"
        '
        'cfaturaXrLabel
        '
        Me.cfaturaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cfaturaXrLabel.Dpi = 100.0!
        Me.cfaturaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cfaturaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 111.0001!)
        Me.cfaturaXrLabel.Name = "cfaturaXrLabel"
        Me.cfaturaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cfaturaXrLabel.SizeF = New System.Drawing.SizeF(60.74999!, 15.0!)
        Me.cfaturaXrLabel.StylePriority.UseBorders = False
        Me.cfaturaXrLabel.StylePriority.UseFont = False
        Me.cfaturaXrLabel.Text = "FATURA"
        '
        'horaentradasaidaXrPanel
        '
        Me.horaentradasaidaXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.horaentradasaidaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_hsaientXrLabel, Me.horaentradasaidaXrLabel})
        Me.horaentradasaidaXrPanel.Dpi = 100.0!
        Me.horaentradasaidaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(598.7285!, 80.00005!)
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
        Me.inscricaoestadualdestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.inscricaoestadualdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_ieXrLabel, Me.cinscricaoestadualdestinatarioXrLabel})
        Me.inscricaoestadualdestinatarioXrPanel.Dpi = 100.0!
        Me.inscricaoestadualdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(467.9368!, 80.00005!)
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
        Me.ufdestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ufdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_ufXrLabel, Me.cufdestinatarioXrLabel})
        Me.ufdestinatarioXrPanel.Dpi = 100.0!
        Me.ufdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(436.3531!, 80.00005!)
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
        Me.telefonedestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.telefonedestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_foneXrLabel, Me.ctelefonedestinatarioXrLabel})
        Me.telefonedestinatarioXrPanel.Dpi = 100.0!
        Me.telefonedestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(312.1876!, 80.00005!)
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
        Me.municipiodestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.municipiodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.enderdest_xmunXrLabel, Me.cmunicipiodestinatarioXrLabel})
        Me.municipiodestinatarioXrPanel.Dpi = 100.0!
        Me.municipiodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 80.00005!)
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
        Me.dataentradasaidaXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.dataentradasaidaXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_dsaientXrLabel, Me.cdataentradasaidaXrLabel})
        Me.dataentradasaidaXrPanel.Dpi = 100.0!
        Me.dataentradasaidaXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(598.7285!, 46.00003!)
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
        Me.cepdestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cepdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_cepXrLabel, Me.ccepdestinatarioXrLabel})
        Me.cepdestinatarioXrPanel.Dpi = 100.0!
        Me.cepdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(512.0631!, 46.00003!)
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
        Me.bairrodestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.bairrodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_xbairroXrLabel, Me.cbairrodestinatarioXrLabel})
        Me.bairrodestinatarioXrPanel.Dpi = 100.0!
        Me.bairrodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(353.1875!, 46.00003!)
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
        Me.enderecodestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.enderecodestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.cenderecodestinatarioXrLabel, Me.enderecodestinatarioXrLabel})
        Me.enderecodestinatarioXrPanel.Dpi = 100.0!
        Me.enderecodestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 46.00003!)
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
        Me.dataemissaoXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.dataemissaoXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.ide_demiXrLabel, Me.cdataemissaoXrLabel})
        Me.dataemissaoXrPanel.Dpi = 100.0!
        Me.dataemissaoXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(598.7285!, 15.00003!)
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
        Me.cnpjcpfdestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cnpjcpfdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_cnpjcpfXrLabel, Me.ccnpjcpfdestinatarioXrLabel})
        Me.cnpjcpfdestinatarioXrPanel.Dpi = 100.0!
        Me.cnpjcpfdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(468.1873!, 15.00003!)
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
        Me.razaosocialdestinatarioXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.razaosocialdestinatarioXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.dest_xnomeXrLabel, Me.crazaosocialdestinatarioXrLabel})
        Me.razaosocialdestinatarioXrPanel.Dpi = 100.0!
        Me.razaosocialdestinatarioXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 15.00003!)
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
        Me.cdestinatarioremetenteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 0.0!)
        Me.cdestinatarioremetenteXrLabel.Name = "cdestinatarioremetenteXrLabel"
        Me.cdestinatarioremetenteXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cdestinatarioremetenteXrLabel.SizeF = New System.Drawing.SizeF(723.0!, 15.0!)
        Me.cdestinatarioremetenteXrLabel.StylePriority.UseBorders = False
        Me.cdestinatarioremetenteXrLabel.StylePriority.UseFont = False
        Me.cdestinatarioremetenteXrLabel.Text = "DESTINATÁRIO/REMETENTE"
        '
        'canhotoXrLine
        '
        Me.canhotoXrLine.BorderColor = System.Drawing.Color.Black
        Me.canhotoXrLine.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dash
        Me.canhotoXrLine.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.canhotoXrLine.Dpi = 100.0!
        Me.canhotoXrLine.ForeColor = System.Drawing.Color.Transparent
        Me.canhotoXrLine.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 74.00001!)
        Me.canhotoXrLine.Name = "canhotoXrLine"
        Me.canhotoXrLine.SizeF = New System.Drawing.SizeF(723.9583!, 5.208321!)
        Me.canhotoXrLine.StylePriority.UseBorderColor = False
        Me.canhotoXrLine.StylePriority.UseBorderDashStyle = False
        Me.canhotoXrLine.StylePriority.UseBorders = False
        Me.canhotoXrLine.StylePriority.UseForeColor = False
        '
        'ccanhotoidentificacaoXrLabel
        '
        Me.ccanhotoidentificacaoXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ccanhotoidentificacaoXrLabel.Dpi = 100.0!
        Me.ccanhotoidentificacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotoidentificacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(181.4376!, 35.58334!)
        Me.ccanhotoidentificacaoXrLabel.Name = "ccanhotoidentificacaoXrLabel"
        Me.ccanhotoidentificacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotoidentificacaoXrLabel.SizeF = New System.Drawing.SizeF(443.75!, 34.45831!)
        Me.ccanhotoidentificacaoXrLabel.StylePriority.UseBorders = False
        Me.ccanhotoidentificacaoXrLabel.StylePriority.UseFont = False
        Me.ccanhotoidentificacaoXrLabel.Text = "IDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR"
        '
        'ccanhotodatarecebimentoXrLabel
        '
        Me.ccanhotodatarecebimentoXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ccanhotodatarecebimentoXrLabel.Dpi = 100.0!
        Me.ccanhotodatarecebimentoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotodatarecebimentoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 35.58334!)
        Me.ccanhotodatarecebimentoXrLabel.Name = "ccanhotodatarecebimentoXrLabel"
        Me.ccanhotodatarecebimentoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotodatarecebimentoXrLabel.SizeF = New System.Drawing.SizeF(181.25!, 34.45833!)
        Me.ccanhotodatarecebimentoXrLabel.StylePriority.UseBorders = False
        Me.ccanhotodatarecebimentoXrLabel.StylePriority.UseFont = False
        Me.ccanhotodatarecebimentoXrLabel.Text = "DATA RECEBIMENTO"
        '
        'ccanhotonfeXrLabel
        '
        Me.ccanhotonfeXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.ccanhotonfeXrLabel.Dpi = 100.0!
        Me.ccanhotonfeXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotonfeXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(625.1876!, 0.0!)
        Me.ccanhotonfeXrLabel.Name = "ccanhotonfeXrLabel"
        Me.ccanhotonfeXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccanhotonfeXrLabel.SizeF = New System.Drawing.SizeF(98.85406!, 24.04164!)
        Me.ccanhotonfeXrLabel.StylePriority.UseBorders = False
        Me.ccanhotonfeXrLabel.StylePriority.UseFont = False
        Me.ccanhotonfeXrLabel.StylePriority.UseTextAlignment = False
        Me.ccanhotonfeXrLabel.Text = "NF-e"
        Me.ccanhotonfeXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'ccanhotoemitenteXrLabel
        '
        Me.ccanhotoemitenteXrLabel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)
        Me.ccanhotoemitenteXrLabel.Dpi = 100.0!
        Me.ccanhotoemitenteXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccanhotoemitenteXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 0.0!)
        Me.ccanhotoemitenteXrLabel.Name = "ccanhotoemitenteXrLabel"
    End Sub

End Class
