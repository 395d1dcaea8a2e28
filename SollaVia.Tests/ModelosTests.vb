Imports System.Xml.Serialization

Public Class ModelosTests

    <Fact>
    Public Sub NomesDaCamadaDeDadosEDaTelaSeEncontram()
        ' DanfeDAL.TipoDanfe devolve CC para o evento 110110 e VisualizaDanfe pergunta por CCE.
        Assert.Equal(enuDANFE.CCe, enuDANFE.CC)
        ' MonitorNfe passa o seu enuDanfe privado (NFe, CCe, Cancelamento) por valor ao DAL.
        Assert.Equal(enuDANFE.CANCELAMENTO, CType(2, enuDANFE))
        Assert.Equal(enuDANFE.CANCELAMENTO, enuDANFE.DanfeCancelado)
        Assert.Equal(enuTabelaSuspensao.XMLReceita, enuTabelaSuspensao.xml_receita)
        Assert.Equal(enuTabelaSuspensao.CTeComprovanteEntrega, enuTabelaSuspensao.CompEntregaCTe)
        ' Os esquemas do CT-e são validados no namespace do CT-e.
        Assert.Equal(EnumModeloDocumento.TipoCTe, EnumModeloDocumento.NFSe)
        Assert.Equal(EnumModeloDocumento.TipoNFe, EnumModeloDocumento.modelo_nfe)
        ' O envio ao emitente e o e-mail de teste têm o destinatário como endereço.
        Assert.Equal(enuTipoEnvioEmail.Destinatario, enuTipoEnvioEmail.Emitente)
        Assert.Equal(35, CInt(IBGEUFENUM.SP))
    End Sub

    <Fact>
    Public Sub NFSeGinfesDesserializaNumeroETomador()
        Dim xml As String = "<ns2:NFSE xmlns:ns2=""http://www.ginfes.com.br/tipos""><ns2:Nfse>" &
            "<ns2:IdentificacaoNfse><ns2:Numero>42</ns2:Numero><ns2:CodigoVerificacao>AB12</ns2:CodigoVerificacao></ns2:IdentificacaoNfse>" &
            "<ns2:TomadorServico><ns2:IdentificacaoTomador><ns2:CpfCnpj><ns2:Cnpj>11222333000181</ns2:Cnpj></ns2:CpfCnpj></ns2:IdentificacaoTomador>" &
            "<ns2:RazaoSocial>Tomador</ns2:RazaoSocial></ns2:TomadorServico></ns2:Nfse></ns2:NFSE>"
        Dim nfse As NFSE = CType(New XmlSerializer(GetType(NFSE)).Deserialize(New StringReader(xml)), NFSE)
        Assert.Equal(1, nfse.Nfse.Count)
        Assert.Equal("42", nfse.Nfse(0).IdentificacaoNfse.Numero)
        Assert.Equal("AB12", nfse.Nfse(0).IdentificacaoNfse.CodigoVerificacao)
        Assert.Equal("11222333000181", nfse.Nfse(0).TomadorServico.IdentificacaoTomador.CpfCnpj.Cnpj)
    End Sub
End Class
