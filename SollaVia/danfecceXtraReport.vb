Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports SollaVia.BLL.documento
Imports SollaVia.Modelos
Imports SollaVia.BLL.infogeral.utilidades
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class danfecceXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Fields come in sets that share one item name: an XRPanel, then two XRLabels, one whose name
    ''' starts with "c" and one named after a data item. Being WithEvents, assigning a different
    ''' control to any of these fields moves its Handles-clause event handlers to that control, and
    ''' while a field is Nothing none of those handlers run.
    ''' </summary>
    Friend WithEvents municipiodestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents enderdest_xmunXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cmunicipiodestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' This set uses the same order as the one above: panel, then the data-item label, then the "c"
    ''' label.
    ''' </summary>
    Friend WithEvents dataentradasaidaXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents ide_dsaientXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdataentradasaidaXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cepdestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents dest_cepXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ccepdestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents bairrodestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents dest_xbairroXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cbairrodestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Here the "c" label comes before the other label, so declaration order does not show which
    ''' label is which; go by the name prefix instead.
    ''' </summary>
    Friend WithEvents enderecodestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents cenderecodestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents enderecodestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents dataemissaoXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents ide_demiXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdataemissaoXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' This set returns to the panel, data-item label, "c" label order of the first set.
    ''' </summary>
    Friend WithEvents cnpjcpfdestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents dest_cnpjcpfXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ccnpjcpfdestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents razaosocialdestinatarioXrPanel As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents dest_xnomeXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents crazaosocialdestinatarioXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' These four labels have no XRPanel field of their own among these declarations, unlike the
    ''' sets above.
    ''' </summary>
    Friend WithEvents cdestinatarioremetenteXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents detevento_xcorrecaoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents detevento_xcondusoXrLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdadoscartacorrecaoXrLabel As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' These two XRLine fields are declared as a pair. An XRLine draws its line inside its own
    ''' bounds, so its size and position decide where the line appears on the page.
    ''' </summary>
    Friend WithEvents linhadireitabarraXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents linhaesquerdabarraXrLine As DevExpress.XtraReports.UI.XRLine

    ''' <summary>
    ''' Being a class field, it starts at 0 on each new report instance. It keeps its value between
    ''' band events of that same instance.
    ''' </summary>
    Dim intPagina As Integer 'controle do numero de page na impressão
End Class
