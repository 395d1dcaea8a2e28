' Stand-in for DevExpress (not the real library): preview window, wait form and rich edit control.
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace DevExpress.XtraReports.UI
    Public Class ReportPrintTool
        Private objRelatorio As XtraReport

        Public Sub New(pRelatorio As XtraReport, Optional pOpcao As Boolean = True)
            objRelatorio = pRelatorio
        End Sub

        Public ReadOnly Property PrintingSystem As New DevExpress.XtraPrinting.PrintingSystemBase

        Public Sub ShowPreview()
            Janela().Show()
        End Sub

        Public Sub ShowPreviewDialog()
            Using frmJanela = Janela()
                frmJanela.ShowDialog()
            End Using
        End Sub

        Private Function Janela() As Form
            Dim frmJanela As New Form With {.Text = objRelatorio.DisplayName, .Width = 800, .Height = 900, .StartPosition = FormStartPosition.CenterScreen}
            frmJanela.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill,
                                   .Font = New System.Drawing.Font("Courier New", 9), .Text = objRelatorio.TextoDocumento.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)})
            Return frmJanela
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraWaitForm
    Public Class WaitForm
        Inherits Form
        Private lblTitulo As New Label With {.Dock = DockStyle.Top, .Height = 30, .TextAlign = System.Drawing.ContentAlignment.BottomCenter, .Font = New System.Drawing.Font("Arial", 11, System.Drawing.FontStyle.Bold)}
        Private lblDescricao As New Label With {.Dock = DockStyle.Fill, .TextAlign = System.Drawing.ContentAlignment.TopCenter}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedSingle
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            Size = New System.Drawing.Size(260, 90)
            Controls.Add(lblDescricao)
            Controls.Add(lblTitulo)
        End Sub

        Public Overridable Sub SetCaption(pTitulo As String)
            lblTitulo.Text = pTitulo
            Refresh()
        End Sub

        Public Overridable Sub SetDescription(pDescricao As String)
            lblDescricao.Text = pDescricao
            Refresh()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraSplashScreen
    Public Class SplashScreenManager
        Private Shared frmEspera As DevExpress.XtraWaitForm.WaitForm

        Public Shared ReadOnly Property [Default] As New SplashScreenManager

        ' Shown on the caller's thread; it paints when shown and when its texts change.
        Public Shared Sub ShowForm(pPai As Form, pTipo As Type, pSurgir As Boolean, pSumir As Boolean, pErroSeAberto As Boolean)
            If frmEspera IsNot Nothing Then
                If pErroSeAberto Then Throw New InvalidOperationException("Splash Form has already been opened.")
                Return
            End If
            frmEspera = CType(Activator.CreateInstance(pTipo), DevExpress.XtraWaitForm.WaitForm)
            frmEspera.Show(pPai)
            frmEspera.Refresh()
        End Sub

        Public Shared Sub CloseForm()
            If frmEspera Is Nothing Then Return
            frmEspera.Close()
            frmEspera = Nothing
        End Sub

        Public Sub SetWaitFormCaption(pTitulo As String)
            If frmEspera IsNot Nothing Then frmEspera.SetCaption(pTitulo)
        End Sub

        Public Sub SetWaitFormDescription(pDescricao As String)
            If frmEspera IsNot Nothing Then frmEspera.SetDescription(pDescricao)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        Style3D = 2
    End Enum
End Namespace

Namespace DevExpress.XtraRichEdit
    Public Enum RichEditViewType
        Simple = 2
    End Enum

    ' Shows the HTML as plain text; HtmlText gives back the HTML unchanged unless the text was edited.
    Public Class RichEditControl
        Inherits Control
        Private txtTexto As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
        Private strHtml As String
        Private strTextoHtml As String

        Public Sub New()
            Controls.Add(txtTexto)
        End Sub

        Public Property ActiveViewType As RichEditViewType

        Public Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
            Get
                Return DevExpress.XtraEditors.Controls.BorderStyles.Style3D
            End Get
            Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
                txtTexto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            End Set
        End Property

        Public Property HtmlText As String
            Get
                If txtTexto.Text = strTextoHtml Then Return strHtml
                Return "<html><body>" & WebUtility.HtmlEncode(txtTexto.Text).Replace(vbCrLf, "<br>" & vbCrLf) & "</body></html>"
            End Get
            Set(value As String)
                strHtml = value
                Dim strTexto = Regex.Replace(If(value, ""), "(?is)<(head|style|script)\b.*?</\1>", "")
                strTexto = Regex.Replace(strTexto, "\s+", " ")
                strTexto = Regex.Replace(strTexto, "(?i)<br\s*/?>|</p>|</div>|</tr>|</h\d>", vbCrLf)
                strTexto = WebUtility.HtmlDecode(Regex.Replace(strTexto, "<[^>]*>", ""))
                txtTexto.Text = Regex.Replace(strTexto, " *\r\n *", vbCrLf).Trim()
                strTextoHtml = txtTexto.Text
            End Set
        End Property
    End Class
End Namespace
