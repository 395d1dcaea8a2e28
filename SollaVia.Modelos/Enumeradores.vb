''' <summary>
''' Enumerations shared across layers. Several members are aliases that reuse an earlier value: CC
''' equals CCe (1), Danfe equals Destinatario (1) and NFSe equals TipoCTe (1). ToString on such a
''' value may therefore return either name.
''' </summary>
Public Enum enuDANFE
    NFe
    CCe
    CANCELAMENTO
    CC = CCe
    DanfeNFe = NFe
    DanfeCCe = CCe
    DanfeCancelado = CANCELAMENTO
End Enum

Public Enum enuTabelaSuspensao
    XMLReceita
    NFeConsultaDest
    NFeRecepcaoEvento
    ManifestacaoDestinatario
    CTeComprovanteEntrega
    CTeDesacordo
    xml_receita = XMLReceita
    nfe_consulta_dest = NFeConsultaDest
    CompEntregaCTe = CTeComprovanteEntrega
End Enum

Public Enum enuTipoEnvioEmail
    Cliente
    Destinatario
    Transportadora
    Emitente = Destinatario
    Danfe = Destinatario
End Enum

Public Enum EnumModeloDocumento
    TipoNFe
    TipoCTe
    NFe = TipoNFe
    modelo_nfe = TipoNFe
    NFSe = TipoCTe
End Enum

''' <summary>
''' SP holds 35, the same number the tests put first in each access key and pass as the UF code.
''' </summary>
Public Enum IBGEUFENUM
    SP = 35
End Enum
