Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports SollaVia.BLL

Public Class CertificadoTests

    Public Sub New()
        NovaPastaDeTrabalho()
    End Sub

    <Fact>
    Public Sub CertificadoSalvoESelecionadoPeloSubjectEAssinaANFe()
        Dim bll As New ConfigCertificadoBLL
        bll.Atualizar(New ConfigCertificadoInfo With {.SubjectCertificado = "CN=EMPRESA TESTE LTDA:11222333000181, O=ICP-Brasil, C=BR"})
        Dim certificado As New X509Certificate2
        Assert.True(bll.SelecionarCertificado(certificado, False))
        Assert.Contains("11222333000181", certificado.Subject)

        Dim chave As String = "NFe35241211222333000181550010000001231000012345"
        Dim diretorio As New ConfigDiretorioInfo With {.diretorio_xmlsemassinado = Path.Combine(Environment.CurrentDirectory, "sem"), .diretorio_xmlassinado = Path.Combine(Environment.CurrentDirectory, "assinado")}
        Directory.CreateDirectory(Path.Combine(diretorio.diretorio_xmlsemassinado, "1"))
        File.WriteAllText(Path.Combine(diretorio.diretorio_xmlsemassinado, "1", chave & "-nfe.xml"),
            "<enviNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00""><idLote>1</idLote><indSinc>0</indSinc><NFe><infNFe Id=""" & chave & """ versao=""4.00""><ide><nNF>123</nNF></ide></infNFe></NFe></enviNFe>")

        bll.Assinatura(0, chave, diretorio, "1")

        Dim assinado As New XmlDocument
        assinado.Load(Path.Combine(diretorio.diretorio_xmlassinado, "1", chave & "-nfe.xml"))
        Dim nfe As New XmlDocument
        nfe.LoadXml(assinado.DocumentElement.ChildNodes(2).OuterXml)
        Dim assinatura As New SignedXml(nfe)
        assinatura.LoadXml(CType(nfe.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.True(assinatura.CheckSignature(certificado, True))
    End Sub
End Class
