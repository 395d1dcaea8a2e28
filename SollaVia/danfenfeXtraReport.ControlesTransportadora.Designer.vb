Imports DevExpress.XtraReports.UI

Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents pesoliquidotransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cpesoliquidotransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cnpjcpftransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents ccnpjcpftransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ufplacaveiculotransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cufplacaveiculotransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents codigoantttransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents ccodigoantttransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents placaveiculotransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cplacaveiculotransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents municipiotransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cmunicipiotransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents enderecotransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cenderecotransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents freteporcontatransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cfreteporcontatransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents razaosocialtransportadoraXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents crazaosocialtransportadoraXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_qvolXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_espXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_marcaXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_nvolXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_ieXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_ufXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_pesobXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents vol_pesolXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_cnpjcpfXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents veictransp_ufXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents veictransp_rntcXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents veictransp_placaXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_xmunXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_xenderXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_modfreteXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents transporta_xnomeXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vprodXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vipiXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_voutroXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vnfXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vsegXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vfreteXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vdescXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vstXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vbcstXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vicmsXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents total_vbcXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdadosprodutosXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents itensnfXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents linhaitensnfXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents prod_cprodXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_xprodXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_ncmXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents icms_cstXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_cfopXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_ucomXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_qcomXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_vuncomXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents prod_vprodXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents icms_vbcXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents icms_vicmsXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ipitrib_vipiXrTableCell As DevExpress.XtraReports.UI.XRTableCell
End Class
