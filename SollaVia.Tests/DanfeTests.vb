Imports System.Text
Imports DevExpress.XtraReports.UI
Imports SollaVia.BLL
Imports SollaVia.DAL

Public Class DanfeTests

    ''' <summary>
    ''' The sample files sit in the Dados folder next to the test binaries.
    ''' </summary>
    Private ReadOnly strDados As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados")

    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(New Random().Next(100000, 999999))
    End Sub

    ''' <summary>
    ''' The PDF is expected at the XML's path with its extension changed to .pdf. Decoding it as
    ''' Windows-1252 maps each byte to one character, so its text can be searched.
    ''' </summary>
    Private Function TextoDoPdf(pstrArquivoXML As String) As String
        Return Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(Path.ChangeExtension(pstrArquivoXML, ".pdf")))
    End Function

    <Fact>
    Public Sub DanfeNFeMostraOsValoresCalculadosDoXML()
        ' The copy gets the key-plus-"-procNFe.xml" name inside the current folder, and the PDF is
        ' looked for beside it.
        Dim strXML As String = Path.Combine(Environment.CurrentDirectory, "35241211222333000181550010000001231000012345-procNFe.xml")
        File.Copy(Path.Combine(strDados, "procNFe.xml"), strXML)
        Dim relatorio As XtraReport = New SollaVia.danfenfeXtraReport

        Call New DanfeNFeBLL().RetornaDanfeNFe(strXML, relatorio)

        Dim pdf As String = TextoDoPdf(strXML)
        Assert.StartsWith("%PDF-", pdf)
        ' The key is printed in groups of four digits.
        Assert.Contains("3524 1211 2223 3300 0181 5500 1000 0001 2310 0001 2345", pdf)
        Assert.Contains("EMPRESA TESTE LTDA", pdf)
        Assert.Contains("PARAFUSO SEXTAVADO", pdf)
        Assert.Contains("ARRUELA LISA", pdf)
        ' The value appears with a comma as the decimal separator.
        Assert.Contains("(100,00)", pdf)
        Assert.Contains("135240000012345", pdf)
    End Sub

    <Fact>
    Public Sub DanfeNFeLeLoteEIPIDoProprioItemQuandoSoUmItemOsTem()
        Dim strXML As String = Path.Combine(Environment.CurrentDirectory, "35241211222333000181550010000001231000012345-procNFe.xml")
        ' Adds a rastro block after the product value 25.00 and an IPI block after the ICMS00
        ' whose vICMS is 13.50. Only the items whose XML holds those exact strings are changed.
        File.WriteAllText(strXML, File.ReadAllText(Path.Combine(strDados, "procNFe.xml")) _
            .Replace("<vProd>25.00</vProd>", "<vProd>25.00</vProd><rastro><nLote>L0001</nLote><qLote>10.000</qLote><dFab>2026-01-10</dFab><dVal>2027-01-10</dVal></rastro>") _
            .Replace("<vICMS>13.50</vICMS></ICMS00></ICMS>", "<vICMS>13.50</vICMS></ICMS00></ICMS><IPI><cEnq>999</cEnq><IPITrib><CST>50</CST><vBC>75.00</vBC><pIPI>4.28</pIPI><vIPI>3.21</vIPI></IPITrib></IPI>"))

        Call New DanfeNFeBLL().RetornaDanfeNFe(strXML, New SollaVia.danfenfeXtraReport)

        Dim pdf As String = TextoDoPdf(strXML)
        Assert.Contains("Lote: L0001", pdf)
        ' Passes only if "3,21" first appears after "ARRUELA LISA". If "3,21" is absent, IndexOf
        ' returns -1 and the check fails.
        Assert.True(pdf.IndexOf("3,21") > pdf.IndexOf("ARRUELA LISA"))
    End Sub
End Class
