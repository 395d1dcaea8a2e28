' Declares the DevExpress report controls that the other half of this partial class lays out and
' fills. A table row of cells prints the item lines, and labels, panels, lines and a picture box
' make up the header and footer blocks. Group header and group footer bands frame each group of
' rows. Each control is a Friend WithEvents field, so code in the same assembly can set its text
' or bindings, and methods with Handles clauses can react to its events.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method attach to a cell's events with a Handles clause. Assigning a
    ''' different control to one of these fields moves any such handlers over to the new control.
    ''' </summary>
    Friend WithEvents icms_picmsXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ipitrib_pipiXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The table and its one declared row hold the item cells that follow, from the code cell
    ''' through the two rate cells. Every item printed in the report reuses this same row layout.
    ''' </summary>
    Friend WithEvents grupoitensnfXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents grupoitensnfXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents codigoprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents descricaoprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ncmprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cstprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cfopprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents unidadeprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents quantidadeprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents valorunitarioprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents valortotalprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents valorbaseicmsprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents valoricmsprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents valoripiprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents aliquotaicmsprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents aliquotaipiprodutoXrTableCell As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents emit_xnomeXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents emit_enderecocompletoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents linhacentrocabecalhoXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents linhaesquerdacabecalhoXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents inscricaomunicipalemitenteXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents emit_imXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cinscricaomunicipalXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valortotalservicoXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents issqntot_vservXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cvalortotalservicoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents totalbasecalculoissXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents issqntot_vbcXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cbasecalculoservicoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valortoalissXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents issqntot_vissXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cvalorservicoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ccalculoissqnXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents creservadofiscoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cinformacoesadicionaisXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents infadic_infadfiscoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdadosadicionaisXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' A GroupFooterBand prints after the last detail row of each group, so the controls placed in
    ''' it appear once per group rather than once per item.
    ''' </summary>
    Friend WithEvents nnfGroupFooter As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents linhafinalXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' A GroupHeaderBand prints before the first detail row of each group and starts each new
    ''' group's block of rows.
    ''' </summary>
    Friend WithEvents cnpjcpfGroupHeader As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents infprot_nprotXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' The picture box shows whatever image is assigned to it, and it stays blank when no image is
    ''' set.
    ''' </summary>
    Friend WithEvents logo_emitenteXrPictureBox As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents dadosadicionaisXrPanel As DevExpress.XtraReports.UI.XRPanel
    ''' <summary>
    ''' Dim at class level makes this field Private to the report. Being an Integer, it starts at 0
    ''' in each new report instance until code assigns it.
    ''' </summary>
    Dim intPagina As Integer
End Class
