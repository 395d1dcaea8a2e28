' Stand-in for DevExpress (not the real library): report controls, bands and data bindings.
Imports DevExpress.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports.UI
    Public Enum XRColumnSortOrder
        Ascending = 1
    End Enum

    Public Enum LineDirection
        BackSlant = 2
    End Enum

    Public Class XRBinding
        Public Sub New(pPropriedade As String, pFonte As Object, pMembro As String, Optional pFormato As String = Nothing)
            PropertyName = pPropriedade : DataSource = pFonte : DataMember = pMembro : FormatString = pFormato
        End Sub
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property DataSource As Object
        Public ReadOnly Property DataMember As String
        Public ReadOnly Property FormatString As String
    End Class

    Public Class GroupField
        Public Sub New(pCampo As String, pOrdem As XRColumnSortOrder)
            FieldName = pCampo : SortOrder = pOrdem
        End Sub
        Public ReadOnly Property FieldName As String
        Public ReadOnly Property SortOrder As XRColumnSortOrder
    End Class

    Public Class PrintOnPageEventArgs
        Inherits CancelEventArgs
        Public Sub New(pIndice As Integer, pTotal As Integer)
            PageIndex = pIndice : PageCount = pTotal
        End Sub
        Public ReadOnly Property PageIndex As Integer
        Public ReadOnly Property PageCount As Integer
    End Class

    Public Class StylePriority
        Public Property UseBorders As Boolean = True
        Public Property UseFont As Boolean = True
        Public Property UseTextAlignment As Boolean = True
        Public Property UsePadding As Boolean = True
        Public Property UseForeColor As Boolean = True
        Public Property UseBorderColor As Boolean = True
        Public Property UseBorderDashStyle As Boolean = True
    End Class

    Public Class XRControlStyle
        Public Property Name As String
        Public Property BackColor As System.Drawing.Color
        Public Property BorderColor As System.Drawing.Color
        Public Property ForeColor As System.Drawing.Color
        Public Property Borders As BorderSide
        Public Property BorderWidth As Single
        Public Property Font As DXFont
        Public Property Padding As PaddingInfo
    End Class

    Public Class XRControl
        Public Event BeforePrint(sender As Object, e As CancelEventArgs)
        Public Event PrintOnPage(sender As Object, e As PrintOnPageEventArgs)
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Dpi As Single
        Public Property Font As DXFont
        Public Property LocationFloat As PointFloat
        Public Property SizeF As System.Drawing.SizeF
        Public Property Padding As PaddingInfo
        Public Property Borders As BorderSide
        Public Property BorderColor As System.Drawing.Color
        Public Property ForeColor As System.Drawing.Color
        Public Property BorderDashStyle As BorderDashStyle
        Public Property TextAlignment As TextAlignment
        Public Property Visible As Boolean = True
        Public Property WordWrap As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property StyleName As String
        Public ReadOnly Property StylePriority As New StylePriority
        Public ReadOnly Property DataBindings As New List(Of XRBinding)
        Public ReadOnly Property Controls As New List(Of XRControl)
        Friend TextoDesenho As String

        Friend Overridable Function Filhos() As IEnumerable(Of XRControl)
            Return Controls
        End Function

        Friend Sub DispararBeforePrint(e As CancelEventArgs)
            RaiseEvent BeforePrint(Me, e)
        End Sub

        Friend Sub DispararPrintOnPage(e As PrintOnPageEventArgs)
            RaiseEvent PrintOnPage(Me, e)
        End Sub
    End Class

    Public Class XRLabel
        Inherits XRControl
        Public Property Multiline As Boolean
        Public Property AutoWidth As Boolean
    End Class

    Public Class XRPanel
        Inherits XRControl
    End Class

    Public Class XRLine
        Inherits XRControl
        Public Property LineDirection As LineDirection
    End Class

    Public Class XRPictureBox
        Inherits XRControl
        Public Property ImageAlignment As ImageAlignment
        Public Property Sizing As ImageSizeMode
    End Class

    Public Class XRPageInfo
        Inherits XRControl
        Public Property Format As String = "{0} / {1}"
    End Class

    Public Class XRBarCode
        Inherits XRControl
        Public Property [Module] As Single
        Public Property ShowText As Boolean = True
        Public Property Symbology As DevExpress.XtraPrinting.BarCode.Code128Generator
    End Class

    Public Class XRTableCell
        Inherits XRLabel
        Public Property Weight As Double = 1
    End Class

    Public Class XRTableRow
        Inherits XRControl
        Public Property Weight As Double = 1
        Public ReadOnly Property Cells As New List(Of XRTableCell)
        Friend Overrides Function Filhos() As IEnumerable(Of XRControl)
            Return Cells
        End Function
    End Class

    Public Class XRTable
        Inherits XRControl
        Implements ISupportInitialize
        Public ReadOnly Property Rows As New List(Of XRTableRow)

        Friend Overrides Function Filhos() As IEnumerable(Of XRControl)
            Return Rows
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ' Rows share the table height and cells the row width, in proportion to their Weight.
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Dim sngY As Single = 0
            For Each objLinha In Rows
                Dim sngAltura = CSng(SizeF.Height * objLinha.Weight / Rows.Sum(Function(r) r.Weight))
                objLinha.LocationFloat = New PointFloat(0, sngY)
                objLinha.SizeF = New System.Drawing.SizeF(SizeF.Width, sngAltura)
                sngY += sngAltura
                Dim sngX As Single = 0
                For Each objCelula In objLinha.Cells
                    Dim sngLargura = CSng(SizeF.Width * objCelula.Weight / objLinha.Cells.Sum(Function(c) c.Weight))
                    objCelula.LocationFloat = New PointFloat(sngX, 0)
                    objCelula.SizeF = New System.Drawing.SizeF(sngLargura, sngAltura)
                    sngX += sngLargura
                Next
            Next
        End Sub
    End Class

    Public MustInherit Class Band
        Inherits XRControl
        Public Property HeightF As Single
        Public Property KeepTogether As Boolean
    End Class

    Public Class DetailBand
        Inherits Band
    End Class

    Public Class TopMarginBand
        Inherits Band
    End Class

    Public Class BottomMarginBand
        Inherits Band
    End Class

    Public Class PageHeaderBand
        Inherits Band
    End Class

    Public Class PageFooterBand
        Inherits Band
    End Class

    Public Class ReportHeaderBand
        Inherits Band
    End Class

    Public Class GroupHeaderBand
        Inherits Band
        Public ReadOnly Property GroupFields As New List(Of GroupField)
        Public Property Level As Integer
        Public Property RepeatEveryPage As Boolean
    End Class

    Public Class GroupFooterBand
        Inherits Band
        Public Property RepeatEveryPage As Boolean
    End Class

    Public Class DetailReportBand
        Inherits Band
        Public ReadOnly Property Bands As New List(Of Band)
        Public Property DataMember As String
        Public Property DataSource As Object
        Public Property Level As Integer
    End Class
End Namespace
