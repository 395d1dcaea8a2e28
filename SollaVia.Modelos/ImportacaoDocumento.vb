''' <summary>
''' The lists are never created here, so each one stays Nothing until it is assigned. Code that
''' loops over them must handle Nothing as well as an empty list.
''' </summary>
Public Class ImportacaoDocumento

    ''' <summary>
    ''' Lista de Nfes importadas
    ''' </summary>
    Public Property NFe As List(Of ImportacaoNFe)

    ''' <summary>
    ''' Lista de CFes importadas
    ''' </summary>
    Public Property CFe As List(Of ImportacaoCFe)

    ''' <summary>
    ''' Lista de CTes importadas
    ''' </summary>
    Public Property CTe As List(Of ImportacaoCTe)

    ''' <summary>
    ''' Lista de CCes importadas
    ''' </summary>
    Public Property CCe As List(Of ImportacaoCCe)

    ''' <summary>
    ''' Lista de NFes de serviço importadas
    ''' </summary>
    Public Property NFSe As List(Of ImportacaoNFSe)

End Class

''' <summary>
''' Text properties start as String.Empty, so an unset field reads as empty rather than Nothing.
''' DataEmissao has no default and holds the minimum Date until it is set. Serie is a Short, so it
''' cannot go above 32767.
''' </summary>
Public Class ImportacaoNFe

    ''' <summary>
    ''' Arquivo
    ''' </summary>
    Public Property Arquivo As String = String.Empty

    ''' <summary>
    ''' Chave Nfe
    ''' </summary>
    Public Property ChaveNFe As String = String.Empty

    ''' <summary>
    ''' Modelo Nfe
    ''' </summary>
    Public Property Modelo As String = String.Empty

    ''' <summary>
    ''' Tipo Nota
    ''' </summary>
    Public Property TipoNota As String = String.Empty

    ''' <summary>
    ''' Numero Nota Fiscal
    ''' </summary>
    Public Property NotaFiscal As Integer = 0

    ''' <summary>
    ''' Série
    ''' </summary>
    Public Property Serie As Short = 0

    ''' <summary>
    ''' Data Emissão
    ''' </summary>
    Public Property DataEmissao As Date

    ''' <summary>
    ''' Valor Nota Fiscal
    ''' </summary>
    Public Property ValorNotaFiscal As Decimal

    ''' <summary>
    ''' Protocolo
    ''' </summary>
    Public Property Protocolo As String = String.Empty

    ''' <summary>
    ''' Status da Nota Fiscal
    ''' </summary>
    Public Property Status As String = String.Empty

    ''' <summary>
    ''' CnpjCpf do cliente emitente
    ''' </summary>
    Public Property CnpjCpfEmitente As String = String.Empty

    ''' <summary>
    ''' Razao Social de Emitente
    ''' </summary>
    Public Property RazaoSocialEmitente As String = String.Empty

    ''' <summary>
    ''' CnpjCpf do clientes destinatário
    ''' </summary>
    Public Property CnpjCpfDestinatario As String = String.Empty

    ''' <summary>
    ''' Razao Social de Destinatário
    ''' </summary>
    Public Property RazaoSocialDestinatario As String = String.Empty

    ''' <summary>
    ''' ArquivoXml
    ''' </summary>
    Public Property ArquivoXml As String = String.Empty

End Class

''' <summary>
''' Uses the same defaults as ImportacaoNFe, and Cancelada starts as False. SerieSat is text, while
''' the NF-e Serie is a number, so the two cannot be compared directly.
''' </summary>
Public Class ImportacaoCFe

    ''' <summary>
    ''' Arquivo
    ''' </summary>
    Public Property Arquivo As String = String.Empty

    ''' <summary>
    ''' Chave CFe
    ''' </summary>
    Public Property ChaveCFe As String = String.Empty

    ''' <summary>
    ''' Modelo Cfe
    ''' </summary>
    Public Property Modelo As String = String.Empty

    ''' <summary>
    ''' Numero Cupom Fiscal
    ''' </summary>
    Public Property CupomFiscal As Integer = 0

    ''' <summary>
    ''' Numero Série SAT
    ''' </summary>
    Public Property SerieSat As String = String.Empty

    ''' <summary>
    ''' Data Emissão Nota Fiscal
    ''' </summary>
    Public Property DataEmissao As Date

    ''' <summary>
    ''' Nota Fiscal Cancelada
    ''' </summary>
    Public Property Cancelada As Boolean = False

    ''' <summary>
    ''' CnpjCpf do cliente emitente
    ''' </summary>
    Public Property CnpjCpfEmitente As String = String.Empty

    ''' <summary>
    ''' Razao Social de Emitente
    ''' </summary>
    Public Property RazaoSocialEmitente As String = String.Empty

    ''' <summary>
    ''' CnpjCpf do clientes destinatário
    ''' </summary>
    Public Property CnpjCpfDestinatario As String = String.Empty

    ''' <summary>
    ''' Razao Social de Destinatário
    ''' </summary>
    Public Property RazaoSocialDestinatario As String = String.Empty

    ''' <summary>
    ''' ArquivoXml
    ''' </summary>
    Public Property ArquivoXml As String = String.Empty

End Class
