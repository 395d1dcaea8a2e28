''' <summary>
''' Holds one imported record in settable auto-properties with no logic. All nine strings default to
''' String.Empty, Numero defaults to zero and DataEmissao to Date.MinValue, so an instance that has
''' not been filled reads as empty values rather than Nothing.
''' </summary>
Public Class ImportacaoNFSe
    Public Property Arquivo As String = String.Empty
    Public Property CodigoVerificacao As String = String.Empty
    Public Property Tipo As String = String.Empty
    Public Property Numero As Integer = 0
    Public Property DataEmissao As Date
    Public Property CodigoTributacaoMunicipio As String = String.Empty
    Public Property PrestadorNome As String = String.Empty
    Public Property PrestadorCnpj As String = String.Empty
    Public Property TomadorNome As String = String.Empty
    Public Property TomadorCnpj As String = String.Empty
    Public Property ArquivoXml As String = String.Empty
End Class
