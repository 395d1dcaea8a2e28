' Decorates label text at print time: the stub label's "..." placeholder takes the issuer-name
' label's text, and the number and series labels get "Nº " and "SÉRIE " prefixes.
#Region "Imports"

Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports SollaVia.Modelos

#End Region

Partial Public Class danfenfeXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Events"

    Private Sub ccanhotoemitenteXrLabel_PrintOnPage(sender As Object, e As PrintOnPageEventArgs) Handles ccanhotoemitenteXrLabel.PrintOnPage
        ' Replace swaps every "..." for the issuer name.
        Me.ccanhotoemitenteXrLabel.Text = Me.ccanhotoemitenteXrLabel.Text.Replace("...", Me.emit_xnomeXrLabel.Text)
    End Sub

    Private Sub ide_nnfXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_nnfXrLabel.BeforePrint
        ' For example, bound text "123" prints as "Nº 123".
        Me.ide_nnfXrLabel.Text = "Nº " + Me.ide_nnfXrLabel.Text
    End Sub

    Private Sub ide_serieXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_serieXrLabel.BeforePrint
        ' For example, series "1" prints as "SÉRIE 1".
        Me.ide_serieXrLabel.Text = "SÉRIE " + Me.ide_serieXrLabel.Text
    End Sub

    Private Sub ide_nnfdanfeXrLabel_BeforePrint(sender As Object, e As CancelEventArgs) Handles ide_nnfdanfeXrLabel.BeforePrint
        ' Uses the same "Nº " prefix as the other number label.
        Me.ide_nnfdanfeXrLabel.Text = "Nº " + Me.ide_nnfdanfeXrLabel.Text
    End Sub

#End Region

End Class
