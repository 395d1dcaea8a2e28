' Keeps this form as a hidden window: the first Load builds the icon menu, hides the form, loads
' the NFe settings and runs the verification tick once. Each activation reloads the log and puts
' the client name into the title, and errors are logged rather than raised. A user close only
' hides the form unless blnPodeFechar is set.
Imports SollaVia.Modelos
Imports SollaVia.BLL

Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

    Private Sub MonitorNfe_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' O Mono repete o Load a cada recriação da janela (ShowInTaskbar muda); o .NET o executa uma vez.
        Static blnCarregado As Boolean
        ' Static keeps the flag between calls, so menu, settings and tick are never repeated.
        If blnCarregado Then Exit Sub Else blnCarregado = True

        MenuIcone()

        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False

        'CONFIGURAÇÕES NFe
        Dim RalvatraBLL As New RalvatraBLL
        RalvatraBLL.BuscaConfigNFe()

        'Verifica os mapeamentos nas empresas cadastradas
        Call verificacaoTimer_Tick(sender, e)

    End Sub


    Private Sub MonitorNfe_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Try

            CarregaLog(sender, e)

            'carrega nome do cientes
            If RalvatraInfo.nome <> String.Empty Then
                ' Replace only matters while the placeholder is still there, so later activations
                ' leave the title unchanged.
                Me.Text = Me.Text.Replace("<NomeCliente>", RalvatraInfo.nome)
            End If

        Catch ex As Exception

            ' Only the time of day and the message are logged; the exception is not rethrown.
            Dim LogSistemaInfo As New LogSistemaInfo

            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message

            Dim LogSistemaBLL As New LogSistemaBLL
            LogSistemaBLL.Erro(LogSistemaInfo)

        End Try

    End Sub

    Private Sub MonitorNfe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Other close reasons, such as shutdown or Application.Exit, are let through.
        If e.CloseReason = CloseReason.UserClosing AndAlso blnPodeFechar = False Then
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
            Me.Visible = False
        Else
            e.Cancel = False
        End If

    End Sub


End Class
