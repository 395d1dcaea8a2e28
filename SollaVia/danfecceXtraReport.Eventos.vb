' These are event handlers on a DevExpress report that reformat bound label text as each label is
' printed. They add prefixes, punctuate fixed-length digit strings, blank out default date
' placeholders and record the current page index. Each handler reads the label's own Text and
' writes the result back, so it relies on Text already holding the raw bound value when the event
' fires. Lengths that match no known pattern leave the text unchanged.
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class danfecceXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "READ CONTROLS"

    ''' <summary>
    ''' Every "..." in the label's text is replaced with whatever emit_xnomeXrLabel holds at that
    ''' moment. Text without "..." passes through unchanged.
    ''' </summary>
    Private Sub ccanhotoemitenteXrLabel_PrintOnPage(sender As Object, e As PrintOnPageEventArgs) Handles ccanhotoemitenteXrLabel.PrintOnPage
        ccanhotoemitenteXrLabel.Text = ccanhotoemitenteXrLabel.Text.Replace("...", emit_xnomeXrLabel.Text)
    End Sub

    Private Sub ide_nnfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_nnfXrLabel.BeforePrint
        ' The prefix is concatenated onto the current Text, so the bare number must already be
        ' there. The series and DANFE labels below follow the same approach.
        ide_nnfXrLabel.Text = "Nº " & ide_nnfXrLabel.Text
    End Sub

    Private Sub ide_serieXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_serieXrLabel.BeforePrint
        ide_serieXrLabel.Text = "SÉRIE " & ide_serieXrLabel.Text
    End Sub

    Private Sub ide_nnfdanfeXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_nnfdanfeXrLabel.BeforePrint
        ide_nnfdanfeXrLabel.Text = "Nº " & ide_nnfdanfeXrLabel.Text
    End Sub

    Private Sub ide_seriedanfeXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_seriedanfeXrLabel.BeforePrint
        ide_seriedanfeXrLabel.Text = "SÉRIE " & ide_seriedanfeXrLabel.Text
    End Sub

    Private Sub infnfe_idXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles infnfe_idXrLabel.BeforePrint
        ' This splits the text into eleven space-separated groups of four characters and leaves a
        ' trailing space. The text needs at least 44 characters, or Substring throws
        ' ArgumentOutOfRangeException. Anything past the 44th character is dropped.
        infnfe_idXrLabel.Text = infnfe_idXrLabel.Text.Substring(0, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(4, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(8, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(12, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(16, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(20, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(24, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(28, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(32, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(36, 4) & " " &
                                infnfe_idXrLabel.Text.Substring(40, 4) & " "
    End Sub

    Private Sub ctotalpaginaXrPageInfo_PrintOnPage(sender As Object, e As PrintOnPageEventArgs) Handles ctotalpaginaXrPageInfo.PrintOnPage
        ' intPagina receives the zero-based index of the page being printed, so the first page
        ' stores 0. Nothing is stored while PageCount is zero.
        If e.PageCount > 0 Then
            Me.intPagina = e.PageIndex
        End If
    End Sub

    Private Sub emit_cnpjcpfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles emit_cnpjcpfXrLabel.BeforePrint

        ' An empty or Nothing value is left alone. Otherwise the length picks the mask. With 14
        ' characters, "12345678000199" becomes "12.345.678/0001-99". With 11 characters,
        ' "12345678901" becomes "123.456.789-01". Any other length prints as is.
        If Not String.IsNullOrEmpty(emit_cnpjcpfXrLabel.Text) Then

            If emit_cnpjcpfXrLabel.Text.Length = 14 Then
                emit_cnpjcpfXrLabel.Text = emit_cnpjcpfXrLabel.Text.Substring(0, 2) & "." & emit_cnpjcpfXrLabel.Text.Substring(2, 3) & "." & emit_cnpjcpfXrLabel.Text.Substring(5, 3) & "/" & emit_cnpjcpfXrLabel.Text.Substring(8, 4) & "-" & emit_cnpjcpfXrLabel.Text.Substring(12, 2)
            ElseIf emit_cnpjcpfXrLabel.Text.Length = 11 Then
                emit_cnpjcpfXrLabel.Text = emit_cnpjcpfXrLabel.Text.Substring(0, 3) & "." & emit_cnpjcpfXrLabel.Text.Substring(3, 3) & "." & emit_cnpjcpfXrLabel.Text.Substring(6, 3) & "-" & emit_cnpjcpfXrLabel.Text.Substring(9, 2)
            End If
        End If
    End Sub

    Private Sub dest_cnpjcpfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles dest_cnpjcpfXrLabel.BeforePrint

        ' The recipient document uses the same two masks as the emitter label above, chosen by the
        ' same 14- and 11-character lengths.
        If Not String.IsNullOrEmpty(dest_cnpjcpfXrLabel.Text) Then

            If dest_cnpjcpfXrLabel.Text.Length = 14 Then
                dest_cnpjcpfXrLabel.Text = dest_cnpjcpfXrLabel.Text.Substring(0, 2) & "." & dest_cnpjcpfXrLabel.Text.Substring(2, 3) & "." & dest_cnpjcpfXrLabel.Text.Substring(5, 3) & "/" & dest_cnpjcpfXrLabel.Text.Substring(8, 4) & "-" & dest_cnpjcpfXrLabel.Text.Substring(12, 2)
            ElseIf dest_cnpjcpfXrLabel.Text.Length = 11 Then
                dest_cnpjcpfXrLabel.Text = dest_cnpjcpfXrLabel.Text.Substring(0, 3) & "." & dest_cnpjcpfXrLabel.Text.Substring(3, 3) & "." & dest_cnpjcpfXrLabel.Text.Substring(6, 3) & "-" & dest_cnpjcpfXrLabel.Text.Substring(9, 2)
            End If
        End If
    End Sub

    Private Sub dest_cepXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles dest_cepXrLabel.BeforePrint
        ' Non-empty text needs at least 8 characters, or Substring throws. "01310100" becomes
        ' "01310-100", and characters after the eighth are dropped.
        If Not String.IsNullOrEmpty(dest_cepXrLabel.Text) Then
            dest_cepXrLabel.Text = dest_cepXrLabel.Text.Substring(0, 5) & "-" & dest_cepXrLabel.Text.Substring(5, 3)
        End If
    End Sub

    Private Sub enderdest_foneXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles enderdest_foneXrLabel.BeforePrint

        If Not String.IsNullOrEmpty(enderdest_foneXrLabel.Text) Then

            ' The mask is chosen by exact length. Lengths 7, 8 and 9 split off the last four
            ' digits with a dash. Lengths 10 and 11 put the first two digits in parentheses, so
            ' "11987654321" becomes "(11)98765-4321". Length 13 puts the first four digits in
            ' parentheses. Lengths 12 and any others are printed unchanged.
            If enderdest_foneXrLabel.Text.Length = 7 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 3) & "-" & enderdest_foneXrLabel.Text.Substring(3, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 8 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 4) & "-" & enderdest_foneXrLabel.Text.Substring(4, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 9 Then
                enderdest_foneXrLabel.Text = enderdest_foneXrLabel.Text.Substring(0, 5) & "-" & enderdest_foneXrLabel.Text.Substring(5, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 10 Then
                enderdest_foneXrLabel.Text = "(" & enderdest_foneXrLabel.Text.Substring(0, 2) & ")" & enderdest_foneXrLabel.Text.Substring(2, 4) & "-" & enderdest_foneXrLabel.Text.Substring(6, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 11 Then
                enderdest_foneXrLabel.Text = "(" & enderdest_foneXrLabel.Text.Substring(0, 2) & ")" & enderdest_foneXrLabel.Text.Substring(2, 5) & "-" & enderdest_foneXrLabel.Text.Substring(7, 4)
            ElseIf enderdest_foneXrLabel.Text.Length = 13 Then
                enderdest_foneXrLabel.Text = "(" & enderdest_foneXrLabel.Text.Substring(0, 4) & ")" & enderdest_foneXrLabel.Text.Substring(4, 5) & "-" & enderdest_foneXrLabel.Text.Substring(9, 4)
            End If

        End If
    End Sub

    Private Sub infprot_nprotXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles infprot_nprotXrLabel.BeforePrint
        ' The label is cleared only on an exact match with this string: an empty value, a dash and
        ' DateTime.MinValue rendered as date and time. Any other content, including a real
        ' protocol, is kept.
        If infprot_nprotXrLabel.Text = " - 01/01/0001 00:00:00" Then
            infprot_nprotXrLabel.Text = String.Empty
        End If
    End Sub

    Private Sub ide_dsaientXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_dsaientXrLabel.BeforePrint
        ' DateTime.MinValue rendered as a date alone is blanked, so a missing date prints as empty
        ' instead of 01/01/0001.
        If ide_dsaientXrLabel.Text = "01/01/0001" Then
            ide_dsaientXrLabel.Text = String.Empty
        End If
    End Sub

#End Region

End Class
