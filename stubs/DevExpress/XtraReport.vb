' Stand-in for DevExpress (not the real library): XtraReport binds its bands to the data source,
' raises BeforePrint/PrintOnPage and writes the controls' resulting texts to a plain PDF.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports DevExpress.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing

Namespace DevExpress.XtraReports.UI
    Friend Class Tijolo
        Public Controle As XRControl
        Public Pai As Tijolo
        Public X, Y As Single
        Public Texto As String
        Public Fonte As DXFont
        Public Visivel As Boolean = True
    End Class

    Public Class XtraReport
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property Bands As New List(Of Band)
        Public ReadOnly Property ComponentStorage As New List(Of IComponent)
        Public ReadOnly Property StyleSheet As New List(Of XRControlStyle)
        Public Property DataSource As Object
        Public Property DisplayName As String
        Public Property Bookmark As String
        Public Property Version As String
        Public Property Margins As New DXMargins(100, 100, 100, 100)
        Public Property PageHeight As Integer = 1100
        Public Property PageWidth As Integer = 850
        Public Property PaperKind As DevExpress.Drawing.Printing.DXPaperKind
        Public Property ScriptLanguage As ScriptLanguage
        Public Property ShowPrintMarginsWarning As Boolean
        Public ReadOnly Property Watermark As New PageWatermark
        Public ReadOnly Property ExportOptions As New ExportOptions

        Private lstPaginas As List(Of List(Of Tijolo))
        Private lstRepetir As New List(Of Band)
        Private sngY, sngLimite As Single
        Private objMestre As Object

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub ExportToPdf(pCaminho As String, Optional pOpcoes As PdfExportOptions = Nothing)
            IO.File.WriteAllBytes(pCaminho, GerarPdf(If(pOpcoes, ExportOptions.Pdf)))
        End Sub

        ' The document is built once per instance, as a later preview shows the same pages.
        Friend Function Paginas() As List(Of List(Of Tijolo))
            If lstPaginas IsNot Nothing Then Return lstPaginas
            Try
                Montar()
            Catch
                ' A handler's exception leaves no half-built document behind.
                lstPaginas = Nothing
                Throw
            End Try
            Return lstPaginas
        End Function

        Private Sub Montar()
            lstPaginas = New List(Of List(Of Tijolo))
            lstRepetir.Clear()
            Dim lstLinhas = Linhas(DataSource, Nothing, Nothing)
            Dim lstGrupos = Bands.OfType(Of GroupHeaderBand).OrderByDescending(Function(b) b.Level).ToList
            Dim objAnterior As Object = Nothing
            objMestre = lstLinhas.FirstOrDefault
            NovaPagina()
            For i = 0 To lstLinhas.Count - 1
                Dim objLinha = lstLinhas(i)
                objMestre = objLinha
                Dim blnQuebra = (i = 0)
                For Each objGrupo In lstGrupos
                    blnQuebra = blnQuebra OrElse Chave(objGrupo, objLinha) <> Chave(objGrupo, objAnterior)
                    If Not blnQuebra Then Continue For
                    Emitir(objGrupo, objLinha, Nothing)
                    If objGrupo.RepeatEveryPage AndAlso Not lstRepetir.Contains(objGrupo) Then lstRepetir.Add(objGrupo)
                Next
                Emitir(Bands.OfType(Of DetailBand).FirstOrDefault, objLinha, Nothing)
                For Each objDetalhe In Bands.OfType(Of DetailReportBand).OrderBy(Function(b) b.Level)
                    For Each objFilho In Linhas(objDetalhe.DataSource, objLinha, objDetalhe.DataMember)
                        Emitir(objDetalhe.Bands.OfType(Of DetailBand).FirstOrDefault, objFilho, objDetalhe.DataMember)
                    Next
                    For Each objRodape In objDetalhe.Bands.OfType(Of GroupFooterBand)
                        Emitir(objRodape, objLinha, Nothing)
                    Next
                Next
                objAnterior = objLinha
            Next
            Emitir(Bands.OfType(Of PageFooterBand).FirstOrDefault, objMestre, Nothing, True)
            ' Second pass: page events run once the page count is known.
            For i = 0 To lstPaginas.Count - 1
                For Each objTijolo In lstPaginas(i)
                    objTijolo.Controle.Text = objTijolo.Texto
                Next
                For Each objTijolo In lstPaginas(i)
                    With objTijolo
                        .Visivel = (.Pai Is Nothing OrElse .Pai.Visivel) AndAlso .Controle.Visible
                        If Not .Visivel Then Continue For
                        .Controle.Text = .Texto
                        If TypeOf .Controle Is XRPageInfo Then .Controle.Text = String.Format(CType(.Controle, XRPageInfo).Format, i + 1, lstPaginas.Count)
                        Dim e As New PrintOnPageEventArgs(i, lstPaginas.Count)
                        .Controle.DispararPrintOnPage(e)
                        .Texto = .Controle.Text
                        .Visivel = .Controle.Visible AndAlso Not e.Cancel
                    End With
                Next
            Next
        End Sub

        ' Page bands are bound to the current master row.
        Private Sub NovaPagina()
            If lstPaginas.Count > 0 Then Emitir(Bands.OfType(Of PageFooterBand).FirstOrDefault, objMestre, Nothing, True)
            lstPaginas.Add(New List(Of Tijolo))
            sngY = 0
            sngLimite = PageHeight - Margins.Top - Margins.Bottom - Bands.OfType(Of PageFooterBand).Sum(Function(b) b.HeightF)
            If lstPaginas.Count = 1 Then Emitir(Bands.OfType(Of ReportHeaderBand).FirstOrDefault, objMestre, Nothing)
            Emitir(Bands.OfType(Of PageHeaderBand).FirstOrDefault, objMestre, Nothing)
            For Each objBanda In lstRepetir
                Emitir(objBanda, objMestre, Nothing)
            Next
        End Sub

        Private Sub Emitir(pBanda As Band, pLinha As Object, pMembro As String, Optional pRodape As Boolean = False)
            If pBanda Is Nothing OrElse Not pBanda.Visible Then Return
            If pRodape Then
                Colocar(pBanda, Nothing, 0, sngLimite, pLinha, pMembro)
                Return
            End If
            If sngY > 0 AndAlso sngY + pBanda.HeightF > sngLimite Then NovaPagina()
            Colocar(pBanda, Nothing, 0, sngY, pLinha, pMembro)
            sngY += pBanda.HeightF
        End Sub

        ' Binds one control (and its children) to the row, raises BeforePrint and keeps the text.
        Private Sub Colocar(pControle As XRControl, pPai As Tijolo, pX As Single, pY As Single, pLinha As Object, pMembro As String)
            If Not pControle.Visible Then Return
            If pControle.TextoDesenho Is Nothing Then pControle.TextoDesenho = pControle.Text
            pControle.Text = pControle.TextoDesenho
            Dim objTexto = pControle.DataBindings.FirstOrDefault(Function(b) b.PropertyName = "Text")
            If objTexto IsNot Nothing Then
                Dim strCampo = objTexto.DataMember
                If Not String.IsNullOrEmpty(pMembro) AndAlso strCampo.StartsWith(pMembro & ".") Then strCampo = strCampo.Substring(pMembro.Length + 1)
                Dim objValor = Valor(pLinha, strCampo)
                pControle.Text = If(objValor Is Nothing, "", String.Format(If(String.IsNullOrEmpty(objTexto.FormatString), "{0}", objTexto.FormatString), objValor))
            ElseIf pControle.Text.Contains("[") Then
                pControle.Text = Regex.Replace(pControle.Text, "\[([\w.]+)\]", Function(m) Convert.ToString(Valor(pLinha, m.Groups(1).Value)))
            End If
            Dim e As New CancelEventArgs
            pControle.DispararBeforePrint(e)
            If e.Cancel Then Return
            Dim objTijolo As New Tijolo With {.Controle = pControle, .Pai = pPai, .X = pX + pControle.LocationFloat.X, .Y = pY + pControle.LocationFloat.Y, .Texto = pControle.Text}
            objTijolo.Fonte = If(pControle.Font, If(pPai Is Nothing, New DXFont("Arial", 9.75), pPai.Fonte))
            lstPaginas.Last.Add(objTijolo)
            For Each objFilho In pControle.Filhos.ToList
                Colocar(objFilho, objTijolo, objTijolo.X, objTijolo.Y, pLinha, pMembro)
            Next
        End Sub

        Private Shared Function Linhas(pFonte As Object, pLinha As Object, pMembro As String) As List(Of Object)
            If TypeOf pFonte Is IEnumerable Then Return CType(pFonte, IEnumerable).Cast(Of Object).ToList
            If pLinha IsNot Nothing AndAlso Not String.IsNullOrEmpty(pMembro) AndAlso TypeOf Valor(pLinha, pMembro) Is IEnumerable Then Return CType(Valor(pLinha, pMembro), IEnumerable).Cast(Of Object).ToList
            Return New List(Of Object)
        End Function

        Private Shared Function Valor(pObjeto As Object, pCaminho As String) As Object
            For Each strParte In pCaminho.Split("."c)
                If pObjeto Is Nothing Then Return Nothing
                Dim objPropriedade = pObjeto.GetType.GetProperty(strParte, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                If objPropriedade Is Nothing Then Return Nothing
                pObjeto = objPropriedade.GetValue(pObjeto, Nothing)
            Next
            Return pObjeto
        End Function

        Private Shared Function Chave(pGrupo As GroupHeaderBand, pLinha As Object) As String
            Return String.Join("|", pGrupo.GroupFields.Select(Function(f) Convert.ToString(Valor(pLinha, f.FieldName))))
        End Function

        ' Text of the document for the preview window: page by page, one control text per line.
        Friend Function TextoDocumento() As String
            Dim sbTexto As New StringBuilder
            Dim lstDoc = Paginas()
            For i = 0 To lstDoc.Count - 1
                sbTexto.AppendLine(String.Format("===== {0} / {1} =====", i + 1, lstDoc.Count))
                If Not String.IsNullOrEmpty(Watermark.Text) Then sbTexto.AppendLine("[" & Watermark.Text.Replace(vbCrLf, " ") & "]")
                For Each objTijolo In lstDoc(i).Where(Function(t) Visivel(t) AndAlso Not String.IsNullOrEmpty(t.Texto))
                    sbTexto.AppendLine(objTijolo.Texto)
                Next
            Next
            Return sbTexto.ToString
        End Function

        Private Shared Function Visivel(pTijolo As Tijolo) As Boolean
            Return pTijolo.Visivel AndAlso (pTijolo.Pai Is Nothing OrElse Visivel(pTijolo.Pai))
        End Function

        ' Minimal PDF 1.4: base-14 fonts (Helvetica, Courier for Courier New), WinAnsi text, one
        ' PDF page per report page, each control's text at its place on the page.
        Private Function GerarPdf(pOpcoes As PdfExportOptions) As Byte()
            Dim lstDoc = Paginas()
            Dim sngAlturaPt = PageHeight * 0.72F
            Dim lstObjetos As New List(Of String)
            Dim ci = CultureInfo.InvariantCulture
            Dim strKids = String.Join(" ", Enumerable.Range(0, lstDoc.Count).Select(Function(i) (7 + 2 * i) & " 0 R"))
            lstObjetos.Add("<< /Type /Catalog /Pages 2 0 R >>")
            lstObjetos.Add(String.Format(ci, "<< /Type /Pages /Kids [{0}] /Count {1} /MediaBox [0 0 {2:0.##} {3:0.##}] >>", strKids, lstDoc.Count, PageWidth * 0.72F, sngAlturaPt))
            lstObjetos.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            lstObjetos.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            With pOpcoes.DocumentOptions
                lstObjetos.Add(String.Format("<< /Title ({0}) /Author ({1}) /Subject ({2}) /Creator ({3}) /Producer (DevExpress stand-in) >>", Escapar(.Title), Escapar(.Author), Escapar(.Subject), Escapar(.Application)))
            End With
            lstObjetos.Add(String.Format(ci, "<< /GS1 << /Type /ExtGState /ca {0:0.###} >> >>", (255 - Watermark.TextTransparency) / 255.0))
            For Each lstPagina In lstDoc
                Dim sbConteudo As New StringBuilder
                If Watermark.ShowBehind Then MarcaDagua(sbConteudo, sngAlturaPt)
                For Each objTijolo In lstPagina.Where(Function(t) Visivel(t) AndAlso Not String.IsNullOrEmpty(t.Texto))
                    Escrever(sbConteudo, objTijolo, sngAlturaPt)
                Next
                If Not Watermark.ShowBehind Then MarcaDagua(sbConteudo, sngAlturaPt)
                lstObjetos.Add(String.Format("<< /Type /Page /Parent 2 0 R /Resources << /Font << /F1 3 0 R /F2 4 0 R >> /ExtGState 6 0 R >> /Contents {0} 0 R >>", lstObjetos.Count + 2))
                lstObjetos.Add(String.Format("<< /Length {0} >>" & vbLf & "stream" & vbLf & "{1}endstream", sbConteudo.Length, sbConteudo))
            Next
            Dim sbPdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim lstPosicoes As New List(Of Integer)
            For i = 0 To lstObjetos.Count - 1
                lstPosicoes.Add(sbPdf.Length)
                sbPdf.Append(i + 1).Append(" 0 obj" & vbLf).Append(lstObjetos(i)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim intXref = sbPdf.Length
            sbPdf.Append("xref" & vbLf & "0 ").Append(lstObjetos.Count + 1).Append(vbLf & "0000000000 65535 f " & vbLf)
            For Each intPosicao In lstPosicoes
                sbPdf.Append(intPosicao.ToString("0000000000")).Append(" 00000 n " & vbLf)
            Next
            sbPdf.AppendFormat("trailer" & vbLf & "<< /Size {0} /Root 1 0 R /Info 5 0 R >>" & vbLf & "startxref" & vbLf & "{1}" & vbLf & "%%EOF" & vbLf, lstObjetos.Count + 1, intXref)
            Return Encoding.GetEncoding(28591).GetBytes(sbPdf.ToString)
        End Function

        Private Sub Escrever(pConteudo As StringBuilder, pTijolo As Tijolo, pAlturaPt As Single)
            Dim objControle = pTijolo.Controle
            Dim sngTamanho = pTijolo.Fonte.Size
            Dim blnCourier = pTijolo.Fonte.Name.StartsWith("Courier")
            Dim sngLetra = sngTamanho * If(blnCourier, 0.6F, 0.5F)
            Dim sngLargura = (objControle.SizeF.Width - objControle.Padding.Left - objControle.Padding.Right) * 0.72F
            Dim intMax = If(objControle.WordWrap AndAlso Not TypeOf objControle Is XRBarCode AndAlso sngLargura > sngLetra, CInt(Math.Floor(sngLargura / sngLetra)), Integer.MaxValue)
            Dim lstLinhas As New List(Of String)
            For Each strLinha In pTijolo.Texto.Replace(vbCrLf, vbLf).Split(ChrW(10))
                Do While strLinha.Length > intMax
                    Dim intCorte = strLinha.LastIndexOf(" "c, intMax)
                    If intCorte <= 0 Then intCorte = intMax
                    lstLinhas.Add(strLinha.Substring(0, intCorte))
                    strLinha = strLinha.Substring(intCorte).TrimStart()
                Loop
                lstLinhas.Add(strLinha)
            Next
            Dim strAlinhamento = objControle.TextAlignment.ToString
            Dim sngEntrelinha = sngTamanho * 1.15F
            Dim sngTopo = (Margins.Top + pTijolo.Y + objControle.Padding.Top) * 0.72F
            If strAlinhamento.StartsWith("Middle") Then sngTopo += Math.Max(0, (objControle.SizeF.Height * 0.72F - lstLinhas.Count * sngEntrelinha) / 2)
            Dim sngEsquerda = (Margins.Left + pTijolo.X + objControle.Padding.Left) * 0.72F
            For i = 0 To lstLinhas.Count - 1
                Dim sngX = sngEsquerda
                If strAlinhamento.EndsWith("Center") Then sngX += (sngLargura - lstLinhas(i).Length * sngLetra) / 2
                If strAlinhamento.EndsWith("Right") Then sngX += sngLargura - lstLinhas(i).Length * sngLetra
                pConteudo.AppendFormat(CultureInfo.InvariantCulture, "BT /{0} {1:0.##} Tf {2:0.##} {3:0.##} Td ({4}) Tj ET" & vbLf, If(blnCourier, "F2", "F1"), sngTamanho, sngX, pAlturaPt - sngTopo - sngTamanho - i * sngEntrelinha, Escapar(lstLinhas(i)))
            Next
        End Sub

        Private Sub MarcaDagua(pConteudo As StringBuilder, pAlturaPt As Single)
            If String.IsNullOrEmpty(Watermark.Text) Then Return
            Dim dblAngulo As Double
            Select Case Watermark.TextDirection
                Case DirectionMode.Horizontal : dblAngulo = 0
                Case DirectionMode.Vertical : dblAngulo = 90
                Case DirectionMode.BackwardDiagonal : dblAngulo = -45
                Case Else : dblAngulo = 45
            End Select
            Dim dblCos = Math.Cos(dblAngulo * Math.PI / 180), dblSen = Math.Sin(dblAngulo * Math.PI / 180)
            Dim sngTamanho = Watermark.Font.Size
            Dim lstLinhas = Watermark.Text.Replace(vbCrLf, vbLf).Split(ChrW(10))
            Dim objCor = Watermark.ForeColor
            pConteudo.AppendFormat(CultureInfo.InvariantCulture, "q /GS1 gs {0:0.###} {1:0.###} {2:0.###} rg" & vbLf, objCor.R / 255.0, objCor.G / 255.0, objCor.B / 255.0)
            For i = 0 To lstLinhas.Length - 1
                Dim dblDesvio = (i - (lstLinhas.Length - 1) / 2.0) * sngTamanho * 1.2
                Dim dblMeio = lstLinhas(i).Length * sngTamanho * 0.25
                Dim dblX = PageWidth * 0.36 - dblMeio * dblCos + dblDesvio * dblSen
                Dim dblY = pAlturaPt / 2 - dblMeio * dblSen - dblDesvio * dblCos
                pConteudo.AppendFormat(CultureInfo.InvariantCulture, "BT /F1 {0:0.##} Tf {1:0.###} {2:0.###} {3:0.###} {1:0.###} {4:0.##} {5:0.##} Tm ({6}) Tj ET" & vbLf, sngTamanho, dblCos, dblSen, -dblSen, dblX, dblY, Escapar(lstLinhas(i)))
            Next
            pConteudo.Append("Q" & vbLf)
        End Sub

        Private Const strWin1252 As String = "€?‚ƒ„…†‡ˆ‰Š‹Œ?Ž??‘’“”•–—˜™š›œ?žŸ"

        Private Shared Function Escapar(pTexto As String) As String
            Dim sbTexto As New StringBuilder
            For Each chrLetra In If(pTexto, "")
                If chrLetra = "("c OrElse chrLetra = ")"c OrElse chrLetra = "\"c Then sbTexto.Append("\"c)
                Dim intCodigo = AscW(chrLetra)
                If intCodigo > 255 Then intCodigo = If(strWin1252.IndexOf(chrLetra) >= 0, 128 + strWin1252.IndexOf(chrLetra), 63)
                sbTexto.Append(ChrW(If(intCodigo < 32, 63, intCodigo)))
            Next
            Return sbTexto.ToString
        End Function
    End Class
End Namespace
