''' <summary>
''' Holds one imported record in settable auto-properties with no validation or behaviour. All ten
''' strings start as String.Empty, so reading them needs no Nothing check unless a caller assigns
''' one. The four numeric fields start at zero, and DataEmissao holds Date.MinValue until set, while
''' DataEvento is kept as text.
''' </summary>
Public Class ImportacaoCCe
    Public Property Arquivo As String = String.Empty
    Public Property ChaveNFe As String = String.Empty
    Public Property NotaFiscal As Integer = 0
    Public Property Serie As Int16 = 0
    Public Property NomeCliente As String = String.Empty
    Public Property DataEmissao As Date
    Public Property Ambiente As Int16 = 0
    Public Property StatusEnvio As String = String.Empty
    Public Property StatusRetorno As String = String.Empty
    Public Property TipoEvento As String = String.Empty
    Public Property CnpjDestinatario As String = String.Empty
    Public Property DataEvento As String = String.Empty
    Public Property Protocolo As String = String.Empty
    Public Property Contingencia As Int16 = 0
    Public Property ArquivoXml As String = String.Empty


End Class
