' Loads the stored server address and port into the form, then on confirm test-connects over TCP
' and saves the values only if that connection succeeds.
Imports System.Net.Sockets
Imports SollaVia.BLL
Imports SollaVia.Modelos

Public Class ConfigServer

  Private Sub ConfigServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim oCSinfo As New ConfigServerInfo
    Dim oCSbll As New ConfigServerBLL

    oCSinfo = oCSbll.BuscaConfigServer(oCSinfo)

    ' The text boxes are filled only when ValidaConfigServer returns true.
    If oCSbll.ValidaConfigServer Then

      servidorTextBox.Text = oCSinfo.url_base
      portaTextBox.Text = oCSinfo.porta_base

    End If

  End Sub

  Private Sub confirmaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles confirmaButton.Click

    Dim obj As New TcpClient
    Try
      ' Non-numeric port text or an unreachable host throws, landing in the Catch, so nothing is
      ' saved and the form stays open.
      obj.Connect(servidorTextBox.Text, Convert.ToInt32(portaTextBox.Text))
      MessageBox.Show("A Conexão está sendo respondida", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

      'grava as informacoes
      Dim oCSInfos As New ConfigServerInfo
      oCSInfos.url_base = servidorTextBox.Text
      oCSInfos.porta_base = portaTextBox.Text

      Dim oCSBLL As New ConfigServerBLL
      oCSBLL.AtualizaConfigServer(oCSInfos)

      Me.Close()

    Catch ex As Exception
      MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      ' The test connection is released on both success and failure.
      obj.Close()
    End Try

  End Sub

End Class
