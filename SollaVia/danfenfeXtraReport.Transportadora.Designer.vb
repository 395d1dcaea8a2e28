Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Visual Designer
    'It can be modified using the Visual Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'infnfe_idXrLabel
        '
        Me.infnfe_idXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(419.7917!, 61.49998!)
        Me.infnfe_idXrLabel.Name = "infnfe_idXrLabel"
        Me.infnfe_idXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.infnfe_idXrLabel.SizeF = New System.Drawing.SizeF(305.2083!, 14.49991!)
        Me.infnfe_idXrLabel.StylePriority.UseBorders = False
        Me.infnfe_idXrLabel.StylePriority.UseFont = False
        Me.infnfe_idXrLabel.StylePriority.UseTextAlignment = False
        Me.infnfe_idXrLabel.Text = "35161200000000000000550400000000011000000001"
        Me.infnfe_idXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'ctextofixocontrolefiscoXrLabel
        '
        Me.ctextofixocontrolefiscoXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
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
        Me.ctextofixocontrolefiscoXrLabel.Text = "Consulta de autenticidade no portal nacional da NF-e www.nfe.fazenda.gov.br/porta" & _
    "l ou no site da Sefaz Autorizadora"
        Me.ctextofixocontrolefiscoXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'cprotocoloautorizacaoXrLabel
        '
        Me.cprotocoloautorizacaoXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cprotocoloautorizacaoXrLabel.Dpi = 100.0!
        Me.cprotocoloautorizacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cprotocoloautorizacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(421.0417!, 127.6!)
        Me.cprotocoloautorizacaoXrLabel.Name = "cprotocoloautorizacaoXrLabel"
        Me.cprotocoloautorizacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cprotocoloautorizacaoXrLabel.SizeF = New System.Drawing.SizeF(303.9583!, 11.00002!)
        Me.cprotocoloautorizacaoXrLabel.StylePriority.UseBorders = False
        Me.cprotocoloautorizacaoXrLabel.StylePriority.UseFont = False
        Me.cprotocoloautorizacaoXrLabel.Text = "PROTOCOLO DE AUTORIZAÇÃO DE USO"
        '
        'ide_natopXrLabel
        '
        Me.ide_natopXrLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ide_natopXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ide_natOp")})
        Me.ide_natopXrLabel.Dpi = 100.0!
        Me.ide_natopXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.ide_natopXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.041639!, 138.6!)
        Me.ide_natopXrLabel.Name = "ide_natopXrLabel"
        Me.ide_natopXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ide_natopXrLabel.SizeF = New System.Drawing.SizeF(419.0!, 25.39998!)
        Me.ide_natopXrLabel.StylePriority.UseBorders = False
        Me.ide_natopXrLabel.StylePriority.UseFont = False
        Me.ide_natopXrLabel.StylePriority.UseTextAlignment = False
        Me.ide_natopXrLabel.Text = "ide_natopXrLabel"
        Me.ide_natopXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.ide_natopXrLabel.WordWrap = False
        '
        'cnaturezaoperacaoXrLabel
        '
        Me.cnaturezaoperacaoXrLabel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.cnaturezaoperacaoXrLabel.Dpi = 100.0!
        Me.cnaturezaoperacaoXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cnaturezaoperacaoXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.041662!, 127.6!)
        Me.cnaturezaoperacaoXrLabel.Name = "cnaturezaoperacaoXrLabel"
        Me.cnaturezaoperacaoXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cnaturezaoperacaoXrLabel.SizeF = New System.Drawing.SizeF(419.0!, 11.00002!)
        Me.cnaturezaoperacaoXrLabel.StylePriority.UseBorders = False
        Me.cnaturezaoperacaoXrLabel.StylePriority.UseFont = False
        Me.cnaturezaoperacaoXrLabel.Text = "NATUREZA DE OPERAÇÃO"
        '
        'logo_emitenteXrPictureBox
        '
        Me.logo_emitenteXrPictureBox.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.logo_emitenteXrPictureBox.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Image", Nothing, "logo_emitente")})
        Me.logo_emitenteXrPictureBox.Dpi = 100.0!
        Me.logo_emitenteXrPictureBox.ImageAlignment = DevExpress.XtraPrinting.ImageAlignment.MiddleCenter
        Me.logo_emitenteXrPictureBox.LocationFloat = New DevExpress.Utils.PointFloat(1.999998!, 0!)
        Me.logo_emitenteXrPictureBox.Name = "logo_emitenteXrPictureBox"
        Me.logo_emitenteXrPictureBox.SizeF = New System.Drawing.SizeF(101.1462!, 61.5!)
        Me.logo_emitenteXrPictureBox.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        Me.logo_emitenteXrPictureBox.StylePriority.UseBorders = False
        '
        'quantidadetransportadoraXrPanel
        '
        Me.quantidadetransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.quantidadetransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_qvolXrLabel, Me.cquantidadetransportadoraXrLabel})
        Me.quantidadetransportadoraXrPanel.Dpi = 100.0!
        Me.quantidadetransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(0.1875639!, 304.0418!)
        Me.quantidadetransportadoraXrPanel.Name = "quantidadetransportadoraXrPanel"
        Me.quantidadetransportadoraXrPanel.SizeF = New System.Drawing.SizeF(113.5425!, 30.99997!)
        Me.quantidadetransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_qvolXrLabel
        '
        Me.vol_qvolXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_qvolXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_qVol", "{0:#,#}")})
        Me.vol_qvolXrLabel.Dpi = 100.0!
        Me.vol_qvolXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_qvolXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_qvolXrLabel.Name = "vol_qvolXrLabel"
        Me.vol_qvolXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_qvolXrLabel.SizeF = New System.Drawing.SizeF(109.375!, 18.0!)
        Me.vol_qvolXrLabel.StylePriority.UseBorders = False
        Me.vol_qvolXrLabel.StylePriority.UseFont = False
        Me.vol_qvolXrLabel.StylePriority.UseTextAlignment = False
        Me.vol_qvolXrLabel.Text = "vol_qvolXrLabel"
        Me.vol_qvolXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cquantidadetransportadoraXrLabel
        '
        Me.cquantidadetransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cquantidadetransportadoraXrLabel.Dpi = 100.0!
        Me.cquantidadetransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cquantidadetransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cquantidadetransportadoraXrLabel.Name = "cquantidadetransportadoraXrLabel"
        Me.cquantidadetransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cquantidadetransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cquantidadetransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cquantidadetransportadoraXrLabel.StylePriority.UseFont = False
        Me.cquantidadetransportadoraXrLabel.Text = "QUANTIDADE"
        '
        'especietransportadoraXrPanel
        '
        Me.especietransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.especietransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_espXrLabel, Me.cespecietransportadoraXrLabel})
        Me.especietransportadoraXrPanel.Dpi = 100.0!
        Me.especietransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(113.7301!, 304.0418!)
        Me.especietransportadoraXrPanel.Name = "especietransportadoraXrPanel"
        Me.especietransportadoraXrPanel.SizeF = New System.Drawing.SizeF(138.6181!, 31.0!)
        Me.especietransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_espXrLabel
        '
        Me.vol_espXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_espXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_esp")})
        Me.vol_espXrLabel.Dpi = 100.0!
        Me.vol_espXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_espXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_espXrLabel.Name = "vol_espXrLabel"
        Me.vol_espXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_espXrLabel.SizeF = New System.Drawing.SizeF(136.6181!, 18.0!)
        Me.vol_espXrLabel.StylePriority.UseBorders = False
        Me.vol_espXrLabel.StylePriority.UseFont = False
        Me.vol_espXrLabel.Text = "vol_espXrLabel"
        '
        'cespecietransportadoraXrLabel
        '
        Me.cespecietransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cespecietransportadoraXrLabel.Dpi = 100.0!
        Me.cespecietransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cespecietransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cespecietransportadoraXrLabel.Name = "cespecietransportadoraXrLabel"
        Me.cespecietransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cespecietransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cespecietransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cespecietransportadoraXrLabel.StylePriority.UseFont = False
        Me.cespecietransportadoraXrLabel.Text = "ESPÉCIE"
        '
        'marcatransportadoraXrPanel
        '
        Me.marcatransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.marcatransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_marcaXrLabel, Me.cmarcatransportadoraXrLabel})
        Me.marcatransportadoraXrPanel.Dpi = 100.0!
        Me.marcatransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(252.3482!, 304.0419!)
        Me.marcatransportadoraXrPanel.Name = "marcatransportadoraXrPanel"
        Me.marcatransportadoraXrPanel.SizeF = New System.Drawing.SizeF(128.045!, 30.99997!)
        Me.marcatransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_marcaXrLabel
        '
        Me.vol_marcaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_marcaXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_marca")})
        Me.vol_marcaXrLabel.Dpi = 100.0!
        Me.vol_marcaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_marcaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_marcaXrLabel.Name = "vol_marcaXrLabel"
        Me.vol_marcaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_marcaXrLabel.SizeF = New System.Drawing.SizeF(126.045!, 18.0!)
        Me.vol_marcaXrLabel.StylePriority.UseBorders = False
        Me.vol_marcaXrLabel.StylePriority.UseFont = False
        Me.vol_marcaXrLabel.Text = "vol_marcaXrLabel"
        '
        'cmarcatransportadoraXrLabel
        '
        Me.cmarcatransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cmarcatransportadoraXrLabel.Dpi = 100.0!
        Me.cmarcatransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cmarcatransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cmarcatransportadoraXrLabel.Name = "cmarcatransportadoraXrLabel"
        Me.cmarcatransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cmarcatransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cmarcatransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cmarcatransportadoraXrLabel.StylePriority.UseFont = False
        Me.cmarcatransportadoraXrLabel.Text = "MARCA"
        '
        'numeracaotransportadoraXrPanel
        '
        Me.numeracaotransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.numeracaotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_nvolXrLabel, Me.cnumeracaotransportadoraXrLabel})
        Me.numeracaotransportadoraXrPanel.Dpi = 100.0!
        Me.numeracaotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(380.3933!, 304.0419!)
        Me.numeracaotransportadoraXrPanel.Name = "numeracaotransportadoraXrPanel"
        Me.numeracaotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(114.5842!, 30.99997!)
        Me.numeracaotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_nvolXrLabel
        '
        Me.vol_nvolXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_nvolXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_nVol")})
        Me.vol_nvolXrLabel.Dpi = 100.0!
        Me.vol_nvolXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_nvolXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_nvolXrLabel.Name = "vol_nvolXrLabel"
        Me.vol_nvolXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_nvolXrLabel.SizeF = New System.Drawing.SizeF(112.5842!, 18.0!)
        Me.vol_nvolXrLabel.StylePriority.UseBorders = False
        Me.vol_nvolXrLabel.StylePriority.UseFont = False
        Me.vol_nvolXrLabel.Text = "vol_nvolXrLabel"
        '
        'cnumeracaotransportadoraXrLabel
        '
        Me.cnumeracaotransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cnumeracaotransportadoraXrLabel.Dpi = 100.0!
        Me.cnumeracaotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cnumeracaotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(3.041664!, 3.178914E-05!)
        Me.cnumeracaotransportadoraXrLabel.Name = "cnumeracaotransportadoraXrLabel"
        Me.cnumeracaotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cnumeracaotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cnumeracaotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cnumeracaotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cnumeracaotransportadoraXrLabel.Text = "NUMERAÇÃO"
        '
        'inscricaoestadualtransportadoraXrPanel
        '
        Me.inscricaoestadualtransportadoraXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.inscricaoestadualtransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_ieXrLabel, Me.cinscricaoestadualtransportadoraXrLabel})
        Me.inscricaoestadualtransportadoraXrPanel.Dpi = 100.0!
        Me.inscricaoestadualtransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(591.1443!, 273.0418!)
        Me.inscricaoestadualtransportadoraXrPanel.Name = "inscricaoestadualtransportadoraXrPanel"
        Me.inscricaoestadualtransportadoraXrPanel.SizeF = New System.Drawing.SizeF(133.0016!, 30.99997!)
        Me.inscricaoestadualtransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'transporta_ieXrLabel
        '
        Me.transporta_ieXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.transporta_ieXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_IE")})
        Me.transporta_ieXrLabel.Dpi = 100.0!
        Me.transporta_ieXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_ieXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.transporta_ieXrLabel.Name = "transporta_ieXrLabel"
        Me.transporta_ieXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_ieXrLabel.SizeF = New System.Drawing.SizeF(120.9589!, 18.0!)
        Me.transporta_ieXrLabel.StylePriority.UseBorders = False
        Me.transporta_ieXrLabel.StylePriority.UseFont = False
        Me.transporta_ieXrLabel.Text = "transporta_ieXrLabel"
        Me.transporta_ieXrLabel.WordWrap = False
        '
        'cinscricaoestadualtransportadoraXrLabel
        '
        Me.cinscricaoestadualtransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cinscricaoestadualtransportadoraXrLabel.Dpi = 100.0!
        Me.cinscricaoestadualtransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cinscricaoestadualtransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cinscricaoestadualtransportadoraXrLabel.Name = "cinscricaoestadualtransportadoraXrLabel"
        Me.cinscricaoestadualtransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cinscricaoestadualtransportadoraXrLabel.SizeF = New System.Drawing.SizeF(113.6258!, 10.99997!)
        Me.cinscricaoestadualtransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cinscricaoestadualtransportadoraXrLabel.StylePriority.UseFont = False
        Me.cinscricaoestadualtransportadoraXrLabel.Text = "INSCRIÇÃO ESTADUAL"
        '
        'uftransportadoraXrPanel
        '
        Me.uftransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.uftransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_ufXrLabel, Me.cuftransportadoraXrLabel})
        Me.uftransportadoraXrPanel.Dpi = 100.0!
        Me.uftransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(559.5604!, 273.0418!)
        Me.uftransportadoraXrPanel.Name = "uftransportadoraXrPanel"
        Me.uftransportadoraXrPanel.SizeF = New System.Drawing.SizeF(31.58389!, 30.99997!)
        Me.uftransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'transporta_ufXrLabel
        '
        Me.transporta_ufXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.transporta_ufXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_UF")})
        Me.transporta_ufXrLabel.Dpi = 100.0!
        Me.transporta_ufXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_ufXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.transporta_ufXrLabel.Name = "transporta_ufXrLabel"
        Me.transporta_ufXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_ufXrLabel.SizeF = New System.Drawing.SizeF(29.58386!, 18.0!)
        Me.transporta_ufXrLabel.StylePriority.UseBorders = False
        Me.transporta_ufXrLabel.StylePriority.UseFont = False
        Me.transporta_ufXrLabel.Text = "transporta_ufXrLabel"
        Me.transporta_ufXrLabel.WordWrap = False
        '
        'cuftransportadoraXrLabel
        '
        Me.cuftransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cuftransportadoraXrLabel.Dpi = 100.0!
        Me.cuftransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cuftransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cuftransportadoraXrLabel.Name = "cuftransportadoraXrLabel"
        Me.cuftransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cuftransportadoraXrLabel.SizeF = New System.Drawing.SizeF(17.08562!, 10.99997!)
        Me.cuftransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cuftransportadoraXrLabel.StylePriority.UseFont = False
        Me.cuftransportadoraXrLabel.Text = "UF"
        '
        'pesobrutotransportadoraXrPanel
        '
        Me.pesobrutotransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.pesobrutotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_pesobXrLabel, Me.cpesobrutotransportadoraXrLabel})
        Me.pesobrutotransportadoraXrPanel.Dpi = 100.0!
        Me.pesobrutotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(494.9775!, 304.0419!)
        Me.pesobrutotransportadoraXrPanel.Name = "pesobrutotransportadoraXrPanel"
        Me.pesobrutotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(114.5842!, 30.99997!)
        Me.pesobrutotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_pesobXrLabel
        '
        Me.vol_pesobXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_pesobXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_pesoB", "{0:n3}")})
        Me.vol_pesobXrLabel.Dpi = 100.0!
        Me.vol_pesobXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_pesobXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_pesobXrLabel.Name = "vol_pesobXrLabel"
        Me.vol_pesobXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_pesobXrLabel.SizeF = New System.Drawing.SizeF(112.5842!, 18.0!)
        Me.vol_pesobXrLabel.StylePriority.UseBorders = False
        Me.vol_pesobXrLabel.StylePriority.UseFont = False
        Me.vol_pesobXrLabel.StylePriority.UseTextAlignment = False
        Me.vol_pesobXrLabel.Text = "vol_pesobXrLabel"
        Me.vol_pesobXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cpesobrutotransportadoraXrLabel
        '
        Me.cpesobrutotransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cpesobrutotransportadoraXrLabel.Dpi = 100.0!
        Me.cpesobrutotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cpesobrutotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cpesobrutotransportadoraXrLabel.Name = "cpesobrutotransportadoraXrLabel"
        Me.cpesobrutotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cpesobrutotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cpesobrutotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cpesobrutotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cpesobrutotransportadoraXrLabel.Text = "PESO BRUTO"
        '
        'pesoliquidotransportadoraXrPanel
        '
        Me.pesoliquidotransportadoraXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.pesoliquidotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.vol_pesolXrLabel, Me.cpesoliquidotransportadoraXrLabel})
        Me.pesoliquidotransportadoraXrPanel.Dpi = 100.0!
        Me.pesoliquidotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(609.5616!, 304.0419!)
        Me.pesoliquidotransportadoraXrPanel.Name = "pesoliquidotransportadoraXrPanel"
        Me.pesoliquidotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(114.5842!, 30.99997!)
        Me.pesoliquidotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'vol_pesolXrLabel
        '
        Me.vol_pesolXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.vol_pesolXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vol_pesoL", "{0:n3}")})
        Me.vol_pesolXrLabel.Dpi = 100.0!
        Me.vol_pesolXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.vol_pesolXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.vol_pesolXrLabel.Name = "vol_pesolXrLabel"
        Me.vol_pesolXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.vol_pesolXrLabel.SizeF = New System.Drawing.SizeF(108.1257!, 18.0!)
        Me.vol_pesolXrLabel.StylePriority.UseBorders = False
        Me.vol_pesolXrLabel.StylePriority.UseFont = False
        Me.vol_pesolXrLabel.StylePriority.UseTextAlignment = False
        Me.vol_pesolXrLabel.Text = "vol_pesolXrLabel"
        Me.vol_pesolXrLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'cpesoliquidotransportadoraXrLabel
        '
        Me.cpesoliquidotransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cpesoliquidotransportadoraXrLabel.Dpi = 100.0!
        Me.cpesoliquidotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cpesoliquidotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cpesoliquidotransportadoraXrLabel.Name = "cpesoliquidotransportadoraXrLabel"
        Me.cpesoliquidotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cpesoliquidotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cpesoliquidotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cpesoliquidotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cpesoliquidotransportadoraXrLabel.Text = "PESO LÍQUIDO"
        '
        'cnpjcpftransportadoraXrPanel
        '
        Me.cnpjcpftransportadoraXrPanel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cnpjcpftransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_cnpjcpfXrLabel, Me.ccnpjcpftransportadoraXrLabel})
        Me.cnpjcpftransportadoraXrPanel.Dpi = 100.0!
        Me.cnpjcpftransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(591.1443!, 242.0419!)
        Me.cnpjcpftransportadoraXrPanel.Name = "cnpjcpftransportadoraXrPanel"
        Me.cnpjcpftransportadoraXrPanel.SizeF = New System.Drawing.SizeF(132.8974!, 30.99997!)
        Me.cnpjcpftransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'transporta_cnpjcpfXrLabel
        '
        Me.transporta_cnpjcpfXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.transporta_cnpjcpfXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_cnpjcpf")})
        Me.transporta_cnpjcpfXrLabel.Dpi = 100.0!
        Me.transporta_cnpjcpfXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_cnpjcpfXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.transporta_cnpjcpfXrLabel.Name = "transporta_cnpjcpfXrLabel"
        Me.transporta_cnpjcpfXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.transporta_cnpjcpfXrLabel.SizeF = New System.Drawing.SizeF(128.5412!, 18.0!)
        Me.transporta_cnpjcpfXrLabel.StylePriority.UseBorders = False
        Me.transporta_cnpjcpfXrLabel.StylePriority.UseFont = False
        Me.transporta_cnpjcpfXrLabel.Text = "transporta_cnpjcpfXrLabel"
        Me.transporta_cnpjcpfXrLabel.WordWrap = False
        '
        'ccnpjcpftransportadoraXrLabel
        '
        Me.ccnpjcpftransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ccnpjcpftransportadoraXrLabel.Dpi = 100.0!
        Me.ccnpjcpftransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccnpjcpftransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.ccnpjcpftransportadoraXrLabel.Name = "ccnpjcpftransportadoraXrLabel"
        Me.ccnpjcpftransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccnpjcpftransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.ccnpjcpftransportadoraXrLabel.StylePriority.UseBorders = False
        Me.ccnpjcpftransportadoraXrLabel.StylePriority.UseFont = False
        Me.ccnpjcpftransportadoraXrLabel.Text = "CNPJ/CPF"
        '
        'ufplacaveiculotransportadoraXrPanel
        '
        Me.ufplacaveiculotransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ufplacaveiculotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.veictransp_ufXrLabel, Me.cufplacaveiculotransportadoraXrLabel})
        Me.ufplacaveiculotransportadoraXrPanel.Dpi = 100.0!
        Me.ufplacaveiculotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(559.5604!, 242.0419!)
        Me.ufplacaveiculotransportadoraXrPanel.Name = "ufplacaveiculotransportadoraXrPanel"
        Me.ufplacaveiculotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(31.58389!, 30.99997!)
        Me.ufplacaveiculotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'veictransp_ufXrLabel
        '
        Me.veictransp_ufXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.veictransp_ufXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "veicTransp_UF")})
        Me.veictransp_ufXrLabel.Dpi = 100.0!
        Me.veictransp_ufXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.veictransp_ufXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.veictransp_ufXrLabel.Name = "veictransp_ufXrLabel"
        Me.veictransp_ufXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.veictransp_ufXrLabel.SizeF = New System.Drawing.SizeF(29.58386!, 18.0!)
        Me.veictransp_ufXrLabel.StylePriority.UseBorders = False
        Me.veictransp_ufXrLabel.StylePriority.UseFont = False
        Me.veictransp_ufXrLabel.Text = "veictransp_ufXrLabel"
        Me.veictransp_ufXrLabel.WordWrap = False
        '
        'cufplacaveiculotransportadoraXrLabel
        '
        Me.cufplacaveiculotransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cufplacaveiculotransportadoraXrLabel.Dpi = 100.0!
        Me.cufplacaveiculotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cufplacaveiculotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 6.357829E-05!)
        Me.cufplacaveiculotransportadoraXrLabel.Name = "cufplacaveiculotransportadoraXrLabel"
        Me.cufplacaveiculotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cufplacaveiculotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(17.08562!, 10.99997!)
        Me.cufplacaveiculotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cufplacaveiculotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cufplacaveiculotransportadoraXrLabel.Text = "UF"
        '
        'codigoantttransportadoraXrPanel
        '
        Me.codigoantttransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.codigoantttransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.veictransp_rntcXrLabel, Me.ccodigoantttransportadoraXrLabel})
        Me.codigoantttransportadoraXrPanel.Dpi = 100.0!
        Me.codigoantttransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(361.8101!, 242.0418!)
        Me.codigoantttransportadoraXrPanel.Name = "codigoantttransportadoraXrPanel"
        Me.codigoantttransportadoraXrPanel.SizeF = New System.Drawing.SizeF(91.70755!, 30.99997!)
        Me.codigoantttransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'veictransp_rntcXrLabel
        '
        Me.veictransp_rntcXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.veictransp_rntcXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "veicTransp_RNTC")})
        Me.veictransp_rntcXrLabel.Dpi = 100.0!
        Me.veictransp_rntcXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.veictransp_rntcXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.veictransp_rntcXrLabel.Name = "veictransp_rntcXrLabel"
        Me.veictransp_rntcXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.veictransp_rntcXrLabel.SizeF = New System.Drawing.SizeF(84.66913!, 18.0!)
        Me.veictransp_rntcXrLabel.StylePriority.UseBorders = False
        Me.veictransp_rntcXrLabel.StylePriority.UseFont = False
        Me.veictransp_rntcXrLabel.Text = "veictransp_rntcXrLabel"
        Me.veictransp_rntcXrLabel.WordWrap = False
        '
        'ccodigoantttransportadoraXrLabel
        '
        Me.ccodigoantttransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.ccodigoantttransportadoraXrLabel.Dpi = 100.0!
        Me.ccodigoantttransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.ccodigoantttransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.ccodigoantttransportadoraXrLabel.Name = "ccodigoantttransportadoraXrLabel"
        Me.ccodigoantttransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.ccodigoantttransportadoraXrLabel.SizeF = New System.Drawing.SizeF(71.21112!, 10.99997!)
        Me.ccodigoantttransportadoraXrLabel.StylePriority.UseBorders = False
        Me.ccodigoantttransportadoraXrLabel.StylePriority.UseFont = False
        Me.ccodigoantttransportadoraXrLabel.Text = "CÓDIGO ANTT"
        '
        'placaveiculotransportadoraXrPanel
        '
        Me.placaveiculotransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.placaveiculotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.veictransp_placaXrLabel, Me.cplacaveiculotransportadoraXrLabel})
        Me.placaveiculotransportadoraXrPanel.Dpi = 100.0!
        Me.placaveiculotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(453.5176!, 242.0418!)
        Me.placaveiculotransportadoraXrPanel.Name = "placaveiculotransportadoraXrPanel"
        Me.placaveiculotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(106.0428!, 30.99997!)
        Me.placaveiculotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'veictransp_placaXrLabel
        '
        Me.veictransp_placaXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.veictransp_placaXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "veicTransp_placa")})
        Me.veictransp_placaXrLabel.Dpi = 100.0!
        Me.veictransp_placaXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.veictransp_placaXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 11.0!)
        Me.veictransp_placaXrLabel.Name = "veictransp_placaXrLabel"
        Me.veictransp_placaXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.veictransp_placaXrLabel.SizeF = New System.Drawing.SizeF(104.0428!, 18.0!)
        Me.veictransp_placaXrLabel.StylePriority.UseBorders = False
        Me.veictransp_placaXrLabel.StylePriority.UseFont = False
        Me.veictransp_placaXrLabel.Text = "veictransp_placaXrLabel"
        Me.veictransp_placaXrLabel.WordWrap = False
        '
        'cplacaveiculotransportadoraXrLabel
        '
        Me.cplacaveiculotransportadoraXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.cplacaveiculotransportadoraXrLabel.Dpi = 100.0!
        Me.cplacaveiculotransportadoraXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 6.75!)
        Me.cplacaveiculotransportadoraXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.0!, 3.178914E-05!)
        Me.cplacaveiculotransportadoraXrLabel.Name = "cplacaveiculotransportadoraXrLabel"
        Me.cplacaveiculotransportadoraXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cplacaveiculotransportadoraXrLabel.SizeF = New System.Drawing.SizeF(96.3334!, 10.99997!)
        Me.cplacaveiculotransportadoraXrLabel.StylePriority.UseBorders = False
        Me.cplacaveiculotransportadoraXrLabel.StylePriority.UseFont = False
        Me.cplacaveiculotransportadoraXrLabel.Text = "PLACA DO VEÍCULO"
        '
        'municipiotransportadoraXrPanel
        '
        Me.municipiotransportadoraXrPanel.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.municipiotransportadoraXrPanel.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.transporta_xmunXrLabel, Me.cmunicipiotransportadoraXrLabel})
        Me.municipiotransportadoraXrPanel.Dpi = 100.0!
        Me.municipiotransportadoraXrPanel.LocationFloat = New DevExpress.Utils.PointFloat(343.8953!, 273.0418!)
        Me.municipiotransportadoraXrPanel.Name = "municipiotransportadoraXrPanel"
        Me.municipiotransportadoraXrPanel.SizeF = New System.Drawing.SizeF(215.6651!, 31.0!)
        Me.municipiotransportadoraXrPanel.StylePriority.UseBorders = False
        '
        'transporta_xmunXrLabel
        '
        Me.transporta_xmunXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.transporta_xmunXrLabel.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "transporta_xMun")})
        Me.transporta_xmunXrLabel.Dpi = 100.0!
        Me.transporta_xmunXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 8.0!)
        Me.transporta_xmunXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(2.000014!, 11.0!)
    End Sub

End Class
