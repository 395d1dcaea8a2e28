Imports System.IO
Imports SollaVia.Modelos

Public Class Sobre

    Private Sub Sobre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clienteLabel.Text = RalvatraInfo.nome
        idLabel.Text = RalvatraInfo.id_perfil_cliente.ToString

        sistemaLabel.Text = My.Application.Info.ProductName
        empresaLabel.Text = My.Application.Info.Copyright + " " + My.Application.Info.CompanyName
        versaoLabel.Text = "Versão " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString + "." + My.Application.Info.Version.Revision.ToString

        ' The executable name is fixed; if the file is renamed or missing, GetLastWriteTime
        ' returns a fixed default time instead of throwing.
        compiladoLabel.Text = File.GetLastWriteTime(My.Application.Info.DirectoryPath + Path.DirectorySeparatorChar + "SollaVia.exe").ToString
    End Sub

End Class
