Public Class ModelosTests

    <Fact>
    Public Sub NomesDaCamadaDeDadosEDaTelaSeEncontram()
        ' DanfeDAL.TipoDanfe devolve CC para o evento 110110 e VisualizaDanfe pergunta por CCE.
        Assert.Equal(enuDANFE.CCe, enuDANFE.CC)
        ' MonitorNfe passa o seu enuDanfe privado (NFe, CCe, Cancelamento) por valor ao DAL.
        Assert.Equal(enuDANFE.CANCELAMENTO, CType(2, enuDANFE))
        Assert.Equal(enuDANFE.CANCELAMENTO, enuDANFE.DanfeCancelado)
        Assert.Equal(enuTabelaSuspensao.XMLReceita, enuTabelaSuspensao.xml_receita)
        ' Os esquemas do CT-e são validados no namespace do CT-e.
        Assert.Equal(EnumModeloDocumento.TipoCTe, EnumModeloDocumento.NFSe)
        Assert.Equal(EnumModeloDocumento.TipoNFe, EnumModeloDocumento.modelo_nfe)
        ' O envio ao emitente e o e-mail de teste têm o destinatário como endereço.
        Assert.Equal(enuTipoEnvioEmail.Destinatario, enuTipoEnvioEmail.Emitente)
        Assert.Equal(35, CInt(IBGEUFENUM.SP))
    End Sub
End Class
