' Reads the stored DANFE setting into a checkbox when the form loads, then writes the checkbox
' state back and closes when the user confirms.
Imports SollaVia.BLL
Imports SollaVia.Modelos

Public Class ConfigDanfe
    Dim obj As New ConfigDanfeBLL
    Dim infoconfigdanfe As New ConfigDanfeInfo

    Private Sub ConfigDanfe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The fetched record replaces the field, so the confirm handler updates this same record.
        infoconfigdanfe = obj.BuscaConfigDanfe(infoconfigdanfe)
        Me.visualizacaodanfeCheckBox.Checked = infoconfigdanfe.visualizardanfe_antes_enviorfb
    End Sub

    Private Sub confirmaButton_Click(sender As Object, e As EventArgs) Handles confirmaButton.Click
        Try
            infoconfigdanfe.visualizardanfe_antes_enviorfb = Me.visualizacaodanfeCheckBox.Checked
            obj.Atualizar(infoconfigdanfe)
            ' Reached only if the update succeeds; otherwise the form stays open and shows the
            ' error.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
