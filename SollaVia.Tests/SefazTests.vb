Imports System.Data
Imports System.Xml

' Envia pelas classes WS do programa ao stand-in da SEFAZ os casos que ele recusa, e lê as respostas como os chamadores leem.
Public Class SefazTests
    Private ReadOnly diretorio As New ConfigDiretorioInfo

    Shared Sub New()
        CarregaUrlsDosServicos()
    End Sub

    Public Sub New()
        diretorio.diretorio_comunicacao = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sollavia-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    <Fact>
    Public Sub AssinaturaAdulteradaEDigitoErradoSaoRejeitados()
        Dim intNumero As Integer = NovoNumero()
        Dim strChave As String = Chave(intNumero)
        Dim xmlLote As XmlDocument = Lote(strChave, intNumero, CNPJ)
        xmlLote.GetElementsByTagName("vNF")(0).InnerText = "9999.99"
        Assert.Equal("297", Campo(Envia(diretorio, strChave, xmlLote), "infProt", "cStat"))

        intNumero = NovoNumero()
        strChave = Chave(intNumero)
        strChave = strChave.Substring(0, 43) & ((Val(strChave.Substring(43)) + 1) Mod 10)
        Assert.Equal("253", Campo(Envia(diretorio, strChave, Lote(strChave, intNumero, CNPJ)), "infProt", "cStat"))
    End Sub
End Class
