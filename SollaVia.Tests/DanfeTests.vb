Imports System.Text
Imports DevExpress.XtraReports.UI
Imports SollaVia.BLL
Imports SollaVia.DAL

Public Class DanfeTests

    Private ReadOnly strDados As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados")

    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(New Random().Next(100000, 999999))
    End Sub

    Private Function TextoDoPdf(pstrArquivoXML As String) As String
        Return Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(Path.ChangeExtension(pstrArquivoXML, ".pdf")))
    End Function

    <Fact>
    Public Sub DanfeNFeMostraOsValoresCalculadosDoXML()
        Dim strXML As String = Path.Combine(Environment.CurrentDirectory, "35241211222333000181550010000001231000012345-procNFe.xml")
        File.Copy(Path.Combine(strDados, "procNFe.xml"), strXML)
        Dim relatorio As XtraReport = New SollaVia.danfenfeXtraReport

        Call New DanfeNFeBLL().RetornaDanfeNFe(strXML, relatorio)

        Dim pdf As String = TextoDoPdf(strXML)
        Assert.StartsWith("%PDF-", pdf)
        Assert.Contains("3524 1211 2223 3300 0181 5500 1000 0001 2310 0001 2345", pdf)
        Assert.Contains("EMPRESA TESTE LTDA", pdf)
        Assert.Contains("PARAFUSO SEXTAVADO", pdf)
        Assert.Contains("ARRUELA LISA", pdf)
        Assert.Contains("(100,00)", pdf)
        Assert.Contains("135240000012345", pdf)
    End Sub
End Class
