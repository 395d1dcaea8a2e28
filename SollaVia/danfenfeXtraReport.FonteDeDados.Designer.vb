Partial Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim objectConstructorInfo11 As DevExpress.DataAccess.ObjectBinding.ObjectConstructorInfo = New DevExpress.DataAccess.ObjectBinding.ObjectConstructorInfo()
        Dim parameter11 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter12 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter13 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter14 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter15 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter16 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter17 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter18 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter19 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter20 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter21 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter22 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter23 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter24 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter25 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter26 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter27 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter28 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter29 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter30 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter31 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter32 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter33 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter34 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter35 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter36 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter37 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter38 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter39 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter40 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter41 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter42 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter43 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter44 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter45 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter46 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter47 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter48 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter49 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter50 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter51 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter52 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter53 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter54 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter55 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter56 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter57 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter58 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter59 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter60 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter61 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter62 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter63 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter64 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter65 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter66 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter67 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter68 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter69 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter70 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter71 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter72 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter73 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter74 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter75 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter76 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter77 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter78 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter79 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter80 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        Dim parameter81 As DevExpress.DataAccess.ObjectBinding.Parameter = New DevExpress.DataAccess.ObjectBinding.Parameter()
        ' 
        ' nnfGroupFooter
        ' 
        Me.nnfGroupFooter.HeightF = 3.208334!
        Me.nnfGroupFooter.KeepTogether = True
        Me.nnfGroupFooter.Name = "nnfGroupFooter"
        Me.nnfGroupFooter.RepeatEveryPage = True
        ' 
        ' linhafinalXrLabel
        ' 
        Me.linhafinalXrLabel.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.linhafinalXrLabel.Dpi = 100.0!
        Me.linhafinalXrLabel.Font = New DevExpress.Drawing.DXFont("Courier New", 5.75!)
        Me.linhafinalXrLabel.LocationFloat = New DevExpress.Utils.PointFloat(1.014974!, 0!)
        Me.linhafinalXrLabel.Name = "linhafinalXrLabel"
        Me.linhafinalXrLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.linhafinalXrLabel.SizeF = New System.Drawing.SizeF(724.0107!, 3.208334!)
        Me.linhafinalXrLabel.StylePriority.UseBorders = False
        Me.linhafinalXrLabel.StylePriority.UseFont = False
        ' 
        ' danfeinfoObjectDataSource
        ' 
        parameter11.Name = "logo_emitente"
        parameter11.Type = GetType(Byte())
        parameter12.Name = "infNFe_Id"
        parameter12.Type = GetType(String)
        parameter13.Name = "ide_natOp"
        parameter13.Type = GetType(String)
        parameter14.Name = "ide_serie"
        parameter14.Type = GetType(Integer)
        parameter14.ValueInfo = "0"
        parameter15.Name = "ide_nNF"
        parameter15.Type = GetType(Integer)
        parameter15.ValueInfo = "0"
        parameter16.Name = "ide_dEmi"
        parameter16.Type = GetType(Date)
        parameter16.ValueInfo = "1753-01-01"
        parameter17.Name = "ide_dSaiEnt"
        parameter17.Type = GetType(Date)
        parameter17.ValueInfo = "1753-01-01"
        parameter18.Name = "ide_hSaiEnt"
        parameter18.Type = GetType(String)
        parameter19.Name = "ide_tpNF"
        parameter19.Type = GetType(Integer)
        parameter19.ValueInfo = "0"
        parameter20.Name = "emit_cnpjcpf"
        parameter20.Type = GetType(String)
        parameter21.Name = "emit_xNome"
        parameter21.Type = GetType(String)
        parameter22.Name = "enderEmit_xLgr"
        parameter22.Type = GetType(String)
        parameter23.Name = "enderEmit_nro"
        parameter23.Type = GetType(String)
        parameter24.Name = "enderEmit_xCpl"
        parameter24.Type = GetType(String)
        parameter25.Name = "enderEmit_xBairro"
        parameter25.Type = GetType(String)
        parameter26.Name = "enderEmit_xMun"
        parameter26.Type = GetType(String)
        parameter27.Name = "enderEmit_UF"
        parameter27.Type = GetType(String)
        parameter28.Name = "enderEmit_CEP"
        parameter28.Type = GetType(String)
        parameter29.Name = "enderEmit_fone"
        parameter29.Type = GetType(String)
        parameter30.Name = "emit_IE"
        parameter30.Type = GetType(String)
        parameter31.Name = "emit_IEST"
        parameter31.Type = GetType(String)
        parameter32.Name = "emit_IM"
        parameter32.Type = GetType(String)
        parameter33.Name = "dest_cnpjcpf"
        parameter33.Type = GetType(String)
        parameter34.Name = "dest_xNome"
        parameter34.Type = GetType(String)
        parameter35.Name = "enderDest_xLgr"
        parameter35.Type = GetType(String)
        parameter36.Name = "enderDest_nro"
        parameter36.Type = GetType(String)
        parameter37.Name = "enderDest_xCpl"
        parameter37.Type = GetType(String)
        parameter38.Name = "enderDest_xBairro"
        parameter38.Type = GetType(String)
        parameter39.Name = "enderDest_xMun"
        parameter39.Type = GetType(String)
        parameter40.Name = "enderDest_UF"
        parameter40.Type = GetType(String)
        parameter41.Name = "enderDest_CEP"
        parameter41.Type = GetType(String)
        parameter42.Name = "enderDest_fone"
        parameter42.Type = GetType(String)
        parameter43.Name = "dest_IE"
        parameter43.Type = GetType(String)
        parameter44.Name = "total_vBC"
        parameter44.Type = GetType(Decimal)
        parameter44.ValueInfo = "0"
        parameter45.Name = "total_vICMS"
        parameter45.Type = GetType(Decimal)
        parameter45.ValueInfo = "0"
        parameter46.Name = "total_vBCST"
        parameter46.Type = GetType(Decimal)
        parameter46.ValueInfo = "0"
        parameter47.Name = "total_vST"
        parameter47.Type = GetType(Decimal)
        parameter47.ValueInfo = "0"
        parameter48.Name = "total_vProd"
        parameter48.Type = GetType(Decimal)
        parameter48.ValueInfo = "0"
        parameter49.Name = "total_vFrete"
        parameter49.Type = GetType(Decimal)
        parameter49.ValueInfo = "0"
        parameter50.Name = "total_vSeg"
        parameter50.Type = GetType(Decimal)
        parameter50.ValueInfo = "0"
        parameter51.Name = "total_vDesc"
        parameter51.Type = GetType(Decimal)
        parameter51.ValueInfo = "0"
        parameter52.Name = "total_vOutro"
        parameter52.Type = GetType(Decimal)
        parameter52.ValueInfo = "0"
        parameter53.Name = "total_vIPI"
        parameter53.Type = GetType(Decimal)
        parameter53.ValueInfo = "0"
        parameter54.Name = "total_vNF"
        parameter54.Type = GetType(Decimal)
        parameter54.ValueInfo = "0"
        parameter55.Name = "transp_modFrete"
        parameter55.Type = GetType(String)
        parameter56.Name = "transporta_xNome"
        parameter56.Type = GetType(String)
        parameter57.Name = "veicTransp_RNTC"
        parameter57.Type = GetType(String)
        parameter58.Name = "veicTransp_placa"
        parameter58.Type = GetType(String)
        parameter59.Name = "veicTransp_UF"
        parameter59.Type = GetType(String)
        parameter60.Name = "transporta_cnpjcpf"
        parameter60.Type = GetType(String)
        parameter61.Name = "transporta_xEnder"
        parameter61.Type = GetType(String)
        parameter62.Name = "transporta_xMun"
        parameter62.Type = GetType(String)
        parameter63.Name = "transporta_UF"
        parameter63.Type = GetType(String)
        parameter64.Name = "transporta_IE"
        parameter64.Type = GetType(String)
        parameter65.Name = "vol_qVol"
        parameter65.Type = GetType(Decimal)
        parameter65.ValueInfo = "0"
        parameter66.Name = "vol_esp"
        parameter66.Type = GetType(String)
        parameter67.Name = "vol_marca"
        parameter67.Type = GetType(String)
        parameter68.Name = "vol_nVol"
        parameter68.Type = GetType(String)
        parameter69.Name = "vol_pesoL"
        parameter69.Type = GetType(Decimal)
        parameter69.ValueInfo = "0"
        parameter70.Name = "vol_pesoB"
        parameter70.Type = GetType(Decimal)
        parameter70.ValueInfo = "0"
        parameter71.Name = "issqntot_vServ"
        parameter71.Type = GetType(Decimal)
        parameter71.ValueInfo = "0"
        parameter72.Name = "issqntot_vBC"
        parameter72.Type = GetType(Decimal)
        parameter72.ValueInfo = "0"
        parameter73.Name = "issqntot_vISS"
        parameter73.Type = GetType(Decimal)
        parameter73.ValueInfo = "0"
        parameter74.Name = "fat_nFat"
        parameter74.Type = GetType(String)
        parameter75.Name = "fat_vOrig"
        parameter75.Type = GetType(Decimal)
        parameter75.ValueInfo = "0"
        parameter76.Name = "fat_vLiq"
        parameter76.Type = GetType(Decimal)
        parameter76.ValueInfo = "0"
        parameter77.Name = "infadic_infAdFisco"
        parameter77.Type = GetType(String)
        parameter78.Name = "infProt_nProt"
        parameter78.Type = GetType(String)
        parameter79.Name = "infProt_dhRecbto"
        parameter79.Type = GetType(Date)
        parameter79.ValueInfo = "1753-01-01"
        objectConstructorInfo11.Parameters.AddRange(New DevExpress.DataAccess.ObjectBinding.Parameter() {parameter11, parameter12, parameter13, parameter14, parameter15, parameter16, parameter17, parameter18, parameter19, parameter20, parameter21, parameter22, parameter23, parameter24, parameter25, parameter26, parameter27, parameter28, parameter29, parameter30, parameter31, parameter32, parameter33, parameter34, parameter35, parameter36, parameter37, parameter38, parameter39, parameter40, parameter41, parameter42, parameter43, parameter44, parameter45, parameter46, parameter47, parameter48, parameter49, parameter50, parameter51, parameter52, parameter53, parameter54, parameter55, parameter56, parameter57, parameter58, parameter59, parameter60, parameter61, parameter62, parameter63, parameter64, parameter65, parameter66, parameter67, parameter68, parameter69, parameter70, parameter71, parameter72, parameter73, parameter74, parameter75, parameter76, parameter77, parameter78, parameter79, parameter80,
            parameter81})
        Me.danfeinfoObjectDataSource.Constructor = objectConstructorInfo11
        Me.danfeinfoObjectDataSource.DataSource = GetType(Modelos.DanfeNFeInfo)
        Me.danfeinfoObjectDataSource.Name = "danfeinfoObjectDataSource"
        ' 
        ' cnpjcpfGroupHeader
        ' 
        Me.cnpjcpfGroupHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.cdestinatarioremetenteXrLabel, Me.razaosocialdestinatarioXrPanel, Me.cnpjcpfdestinatarioXrPanel, Me.dataemissaoXrPanel, Me.enderecodestinatarioXrPanel, Me.bairrodestinatarioXrPanel, Me.cepdestinatarioXrPanel, Me.dataentradasaidaXrPanel, Me.municipiodestinatarioXrPanel, Me.telefonedestinatarioXrPanel, Me.ufdestinatarioXrPanel, Me.inscricaoestadualdestinatarioXrPanel, Me.horaentradasaidaXrPanel, Me.cfaturaXrLabel, Me.detalhefaturaXrPanel, Me.ccalculoimpostoXrLabel, Me.basecalculoicmsXrPanel, Me.valoricmsXrPanel, Me.basecalculoicmsstXrPanel, Me.valoricmsstXrPanel, Me.valordescontoXrPanel, Me.valorfreteXrPanel, Me.valorseguroXrPanel, Me.valortotalnotaXrPanel, Me.valoroutrasdespesasXrPanel, Me.valoripiXrPanel, Me.valortotalprodutosXrPanel, Me.ctransportadoraXrLabel, Me.razaosocialtransportadoraXrPanel, Me.freteporcontatransportadoraXrPanel, Me.enderecotransportadoraXrPanel, Me.municipiotransportadoraXrPanel, Me.placaveiculotransportadoraXrPanel, Me.codigoantttransportadoraXrPanel, Me.ufplacaveiculotransportadoraXrPanel, Me.cnpjcpftransportadoraXrPanel, Me.pesoliquidotransportadoraXrPanel, Me.pesobrutotransportadoraXrPanel, Me.uftransportadoraXrPanel, Me.inscricaoestadualtransportadoraXrPanel, Me.numeracaotransportadoraXrPanel, Me.marcatransportadoraXrPanel, Me.especietransportadoraXrPanel, Me.quantidadetransportadoraXrPanel})
        Me.cnpjcpfGroupHeader.Dpi = 100.0!
        Me.cnpjcpfGroupHeader.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("emit_cnpjcpf", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ide_nNF", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.cnpjcpfGroupHeader.HeightF = 335.0419!
        Me.cnpjcpfGroupHeader.Level = 1
        Me.cnpjcpfGroupHeader.Name = "cnpjcpfGroupHeader"
        ' 
        ' danfenfeXtraReport
        ' 
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.cabecalhoPageHeaderBand, Me.nnfGroupHeaderBand, Me.rodapePageFooterBand, Me.cabecalhoReportHeaderBand, Me.itensnfDetailReport, Me.cnpjcpfGroupHeader})
        Me.Bookmark = "DANFE"
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.danfeinfoObjectDataSource})
        Me.DataSource = Me.danfeinfoObjectDataSource
        Me.DisplayName = "Impressão/Visualização do DANFE NF-e"
        Me.Margins = New DevExpress.Drawing.DXMargins(50.0!, 52.0!, 23.0!, 18.0!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintMarginsWarning = False
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.Title, Me.FieldCaption, Me.PageInfo, Me.DataField})
        Me.Version = "16.2"

        CType(Me.grupoitensnfXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itensnfXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.danfeinfoObjectDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub


End Class
