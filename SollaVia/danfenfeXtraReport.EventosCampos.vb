' Rewrites the text of report labels and table cells just before they print, and decides page by
' page which elements and the page footer band appear. The BeforePrint handlers each read the
' control's current Text and overwrite it in place: they group digit strings with punctuation, or
' blank zero amounts and default date strings. The PrintOnPage handlers make an element visible
' only on page index 0 and copy that state to rodapePageFooterBand. Because many of them write
' that one footer property, the handler that runs last for a page decides whether the footer
' shows. One handler also records the current page index in the shared field intPagina.
Imports System.ComponentModel

Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' The prefix is added to whatever text the label holds when BeforePrint fires, so an empty
    ''' value still prints as the prefix alone.
    ''' </summary>
    Private Sub ide_seriedanfeXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_seriedanfeXrLabel.BeforePrint

        ide_seriedanfeXrLabel.Text = "SÉRIE " + ide_seriedanfeXrLabel.Text

    End Sub
    ''' <summary>
    ''' Splits the key into eleven groups of four characters, each followed by a space, including a
    ''' trailing one: characters 0-3, then 4-7, and so on up to 40-43. The text must hold at least
    ''' 44 characters or Substring throws ArgumentOutOfRangeException. Any characters past index 43
    ''' are dropped.
    ''' </summary>
    Private Sub infnfe_idXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles infnfe_idXrLabel.BeforePrint

        infnfe_idXrLabel.Text = infnfe_idXrLabel.Text.Substring(0, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(4, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(8, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(12, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(16, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(20, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(24, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(28, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(32, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(36, 4) + " " +
                                infnfe_idXrLabel.Text.Substring(40, 4) + " "

    End Sub
    ''' <summary>
    ''' Records the zero-based index of the page being printed into intPagina, but only when the
    ''' document reports at least one page.
    ''' </summary>
    Private Sub ctotalpaginaXrPageInfo_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles ctotalpaginaXrPageInfo.PrintOnPage

        If (e.PageCount > 0) Then intPagina = e.PageIndex

    End Sub
    ''' <summary>
    ''' PageIndex is zero-based, so "&lt;= 0" keeps the label on the first page only. On page index
    ''' 1 or later the label and the whole footer band are hidden.
    ''' </summary>
    Private Sub ccalculoissqnXrLabel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles ccalculoissqnXrLabel.PrintOnPage

        ccalculoissqnXrLabel.Visible = e.PageIndex <= 0
        rodapePageFooterBand.Visible = ccalculoissqnXrLabel.Visible

    End Sub
    ''' <summary>
    ''' Follows the same first-page-only rule as the handlers around it, each also overwriting the
    ''' footer band's visibility with its own result.
    ''' </summary>
    Private Sub inscricaomunicipalemitenteXrPanel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles inscricaomunicipalemitenteXrPanel.PrintOnPage
        inscricaomunicipalemitenteXrPanel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = inscricaomunicipalemitenteXrPanel.Visible()
    End Sub
    Private Sub valortoalissXrPanel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles valortoalissXrPanel.PrintOnPage
        valortoalissXrPanel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = valortoalissXrPanel.Visible()
    End Sub
    Private Sub totalbasecalculoissXrPanel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles totalbasecalculoissXrPanel.PrintOnPage
        totalbasecalculoissXrPanel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = valortoalissXrPanel.Visible()
    End Sub
    Private Sub valortotalservicoXrPanel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles valortotalservicoXrPanel.PrintOnPage
        valortotalservicoXrPanel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = valortotalservicoXrPanel.Visible()
    End Sub
    ''' <summary>
    ''' Because every one of these handlers assigns rodapePageFooterBand.Visible, the footer's state
    ''' on a page comes from whichever of them the report raises last for that page.
    ''' </summary>
    Private Sub cdadosadicionaisXrLabel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles cdadosadicionaisXrLabel.PrintOnPage
        cdadosadicionaisXrLabel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = cdadosadicionaisXrLabel.Visible()
    End Sub
    Private Sub cinformacoesadicionaisXrLabel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles cinformacoesadicionaisXrLabel.PrintOnPage
        cinformacoesadicionaisXrLabel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = cinformacoesadicionaisXrLabel.Visible()
    End Sub
    Private Sub infadic_infadfiscoXrLabel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles infadic_infadfiscoXrLabel.PrintOnPage
        infadic_infadfiscoXrLabel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = infadic_infadfiscoXrLabel.Visible()
    End Sub
    Private Sub creservadofiscoXrLabel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles creservadofiscoXrLabel.PrintOnPage
        creservadofiscoXrLabel.Visible() = e.PageIndex <= 0
        rodapePageFooterBand.Visible = creservadofiscoXrLabel.Visible()
    End Sub
    ''' <summary>
    ''' The panel and the footer follow the same rule: shown at page index 0, hidden from index 1
    ''' onward.
    ''' </summary>
    Private Sub dadosadicionaisXrPanel_PrintOnPage(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs) Handles dadosadicionaisXrPanel.PrintOnPage
        dadosadicionaisXrPanel.Visible = e.PageIndex <= 0
        rodapePageFooterBand.Visible = dadosadicionaisXrPanel.Visible
    End Sub
    ''' <summary>
    ''' A 14-character value gets the CNPJ layout, so 12345678000195 becomes 12.345.678/0001-95. An
    ''' 11-character value gets the CPF layout, so 12345678909 becomes 123.456.789-09. Any other
    ''' length, and null or empty text, is left unchanged.
    ''' </summary>
    Private Sub emit_cnpjcpfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles emit_cnpjcpfXrLabel.BeforePrint
        If Not String.IsNullOrEmpty(emit_cnpjcpfXrLabel.Text) Then
            If emit_cnpjcpfXrLabel.Text.Length = 14 Then
                emit_cnpjcpfXrLabel.Text = emit_cnpjcpfXrLabel.Text.Substring(0, 2) + "." + emit_cnpjcpfXrLabel.Text.Substring(2, 3) + "." + emit_cnpjcpfXrLabel.Text.Substring(5, 3) + "/" + emit_cnpjcpfXrLabel.Text.Substring(8, 4) + "-" + emit_cnpjcpfXrLabel.Text.Substring(12, 2)

            ElseIf emit_cnpjcpfXrLabel.Text.Length = 11 Then
                emit_cnpjcpfXrLabel.Text = emit_cnpjcpfXrLabel.Text.Substring(0, 3) + "." + emit_cnpjcpfXrLabel.Text.Substring(3, 3) + "." + emit_cnpjcpfXrLabel.Text.Substring(6, 3) + "-" + emit_cnpjcpfXrLabel.Text.Substring(9, 2)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Uses the same 14/11-character punctuation rules as the emitter label. Any other length
    ''' prints as it came.
    ''' </summary>
    Private Sub dest_cnpjcpfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles dest_cnpjcpfXrLabel.BeforePrint
        If Not String.IsNullOrEmpty(dest_cnpjcpfXrLabel.Text) Then
            If dest_cnpjcpfXrLabel.Text.Length = 14 Then
                dest_cnpjcpfXrLabel.Text = dest_cnpjcpfXrLabel.Text.Substring(0, 2) + "." + dest_cnpjcpfXrLabel.Text.Substring(2, 3) + "." + dest_cnpjcpfXrLabel.Text.Substring(5, 3) + "/" + dest_cnpjcpfXrLabel.Text.Substring(8, 4) + "-" + dest_cnpjcpfXrLabel.Text.Substring(12, 2)

            ElseIf dest_cnpjcpfXrLabel.Text.Length = 11 Then
                dest_cnpjcpfXrLabel.Text = dest_cnpjcpfXrLabel.Text.Substring(0, 3) + "." + dest_cnpjcpfXrLabel.Text.Substring(3, 3) + "." + dest_cnpjcpfXrLabel.Text.Substring(6, 3) + "-" + dest_cnpjcpfXrLabel.Text.Substring(9, 2)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Formats the carrier's document number with the same two length-based layouts. Unmatched
    ''' lengths pass through untouched.
    ''' </summary>
    Private Sub transporta_cnpjcpfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles transporta_cnpjcpfXrLabel.BeforePrint
        If Not String.IsNullOrEmpty(transporta_cnpjcpfXrLabel.Text) Then
            If transporta_cnpjcpfXrLabel.Text.Length = 14 Then
                transporta_cnpjcpfXrLabel.Text = transporta_cnpjcpfXrLabel.Text.Substring(0, 2) + "." + transporta_cnpjcpfXrLabel.Text.Substring(2, 3) + "." + transporta_cnpjcpfXrLabel.Text.Substring(5, 3) + "/" + transporta_cnpjcpfXrLabel.Text.Substring(8, 4) + "-" + transporta_cnpjcpfXrLabel.Text.Substring(12, 2)

            ElseIf transporta_cnpjcpfXrLabel.Text.Length = 11 Then
                transporta_cnpjcpfXrLabel.Text = transporta_cnpjcpfXrLabel.Text.Substring(0, 3) + "." + transporta_cnpjcpfXrLabel.Text.Substring(3, 3) + "." + transporta_cnpjcpfXrLabel.Text.Substring(6, 3) + "-" + transporta_cnpjcpfXrLabel.Text.Substring(9, 2)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Inserts a hyphen after the fifth character, so 01310100 becomes 01310-100. Non-empty text
    ''' shorter than 8 characters makes Substring throw, and characters past the eighth are dropped.
    ''' </summary>
    Private Sub dest_cepXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles dest_cepXrLabel.BeforePrint
        If Not String.IsNullOrEmpty(dest_cepXrLabel.Text) Then
            dest_cepXrLabel.Text = dest_cepXrLabel.Text.Substring(0, 5) + "-" + dest_cepXrLabel.Text.Substring(5, 3)
        End If
    End Sub
    ''' <summary>
    ''' Picks a layout by digit count. Lengths 7, 8 and 9 get a hyphen before the last four digits.
    ''' A 10-digit value becomes (2)4-4 and an 11-digit value becomes (2)5-4, so 11987654321 becomes
    ''' (11)98765-4321. A 13-digit value becomes (4)5-4. Length 12 and every other length stay
    ''' unchanged.
    ''' </summary>
    Private Sub enderdest_foneXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles enderdest_foneXrLabel.BeforePrint
        If Not String.IsNullOrEmpty(enderdest_foneXrLabel.Text) Then
            If enderdest_foneXrLabel.Text.Length = 7 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 3) + "-" + enderdest_foneXrLabel.Text.Substring(3, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 8 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 4) + "-" + enderdest_foneXrLabel.Text.Substring(4, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 9 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 5) + "-" + enderdest_foneXrLabel.Text.Substring(5, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 10 Then
                enderdest_foneXrLabel.Text = "(" + enderdest_foneXrLabel.Text.Substring(0, 2) + ")" + enderdest_foneXrLabel.Text.Substring(2, 4) + "-" + enderdest_foneXrLabel.Text.Substring(6, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 11 Then
                enderdest_foneXrLabel.Text = "(" + enderdest_foneXrLabel.Text.Substring(0, 2) + ")" + enderdest_foneXrLabel.Text.Substring(2, 5) + "-" + enderdest_foneXrLabel.Text.Substring(7, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 13 Then
                enderdest_foneXrLabel.Text = "(" + enderdest_foneXrLabel.Text.Substring(0, 4) + ")" + enderdest_foneXrLabel.Text.Substring(4, 5) + "-" + enderdest_foneXrLabel.Text.Substring(9, 4)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only this exact text is cleared: an empty value followed by DateTime.MinValue in
    ''' day/month/year form. Any other text, including the same date with different spacing, prints
    ''' as is.
    ''' </summary>
    Private Sub infprot_nprotXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles infprot_nprotXrLabel.BeforePrint
        If infprot_nprotXrLabel.Text = " - 01/01/0001 00:00:00" Then infprot_nprotXrLabel.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Convert.ToDecimal parses under the current culture and returns 0 for Nothing. It throws
    ''' FormatException on empty or non-numeric text, so the label must hold a number. A value that
    ''' parses to zero, such as 0.00, prints as blank.
    ''' </summary>
    Private Sub issqntot_vservXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles issqntot_vservXrLabel.BeforePrint
        If Convert.ToDecimal(issqntot_vservXrLabel.Text) = 0 Then
            issqntot_vservXrLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Applies the same parse-and-blank-on-zero rule to the ISSQN base amount.
    ''' </summary>
    Private Sub issqntot_vbcXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles issqntot_vbcXrLabel.BeforePrint
        If Convert.ToDecimal(issqntot_vbcXrLabel.Text) = 0 Then
            issqntot_vbcXrLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Applies the same rule to the ISSQN tax amount. Text that is not a number throws rather than
    ''' printing.
    ''' </summary>
    Private Sub issqntot_vissXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles issqntot_vissXrLabel.BeforePrint
        If Convert.ToDecimal(issqntot_vissXrLabel.Text) = 0 Then
            issqntot_vissXrLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Gross weight is blanked when it parses to zero, so an absent weight prints nothing instead
    ''' of 0.
    ''' </summary>
    Private Sub vol_pesobXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles vol_pesobXrLabel.BeforePrint
        If Convert.ToDecimal(vol_pesobXrLabel.Text) = 0 Then
            vol_pesobXrLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Net weight follows the same zero-blank rule.
    ''' </summary>
    Private Sub vol_pesolXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles vol_pesolXrLabel.BeforePrint
        If Convert.ToDecimal(vol_pesolXrLabel.Text) = 0 Then
            vol_pesolXrLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' The table cells fire once per printed item row, so the zero test runs separately for each
    ''' row's value.
    ''' </summary>
    Private Sub icms_vbcXrTableCell_BeforePrint(sender As Object, e As CancelEventArgs) Handles icms_vbcXrTableCell.BeforePrint
        If Convert.ToDecimal(icms_vbcXrTableCell.Text) = 0 Then
            icms_vbcXrTableCell.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' The ICMS value is blanked per row when it parses to zero.
    ''' </summary>
    Private Sub icms_vicmsXrTableCell_BeforePrint(sender As Object, e As CancelEventArgs) Handles icms_vicmsXrTableCell.BeforePrint
        If Convert.ToDecimal(icms_vicmsXrTableCell.Text) = 0 Then
            icms_vicmsXrTableCell.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' The IPI value is blanked per row when it parses to zero.
    ''' </summary>
    Private Sub ipitrib_vipiXrTableCell_BeforePrint(sender As Object, e As CancelEventArgs) Handles ipitrib_vipiXrTableCell.BeforePrint
        If Convert.ToDecimal(ipitrib_vipiXrTableCell.Text) = 0 Then
            ipitrib_vipiXrTableCell.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' A zero ICMS rate prints as an empty cell.
    ''' </summary>
    Private Sub icms_picmsXrTableCell_BeforePrint(sender As Object, e As CancelEventArgs) Handles icms_picmsXrTableCell.BeforePrint
        If Convert.ToDecimal(icms_picmsXrTableCell.Text) = 0 Then
            icms_picmsXrTableCell.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' A zero IPI rate prints as an empty cell.
    ''' </summary>
    Private Sub ipitrib_pipiXrTableCell_BeforePrint(sender As Object, e As CancelEventArgs) Handles ipitrib_pipiXrTableCell.BeforePrint
        If Convert.ToDecimal(ipitrib_pipiXrTableCell.Text) = 0 Then
            ipitrib_pipiXrTableCell.Text = ""
        End If
    End Sub
    Private Sub ide_dsaientXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_dsaientXrLabel.BeforePrint
        ' Only the exact string 01/01/0001, DateTime.MinValue's date, is blanked. Real dates and
        ' other formats are left as they are.
        If ide_dsaientXrLabel.Text = "01/01/0001" Then ide_dsaientXrLabel.Text = ""
    End Sub
End Class
