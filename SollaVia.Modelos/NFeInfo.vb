''' <summary>
''' Flat record of integer and string auto-properties with no behaviour or validation; integers
''' default to zero and strings to Nothing.
''' </summary>
Public Class NFeInfo

    Public Property id_xml_receita As Integer

    ''' <summary>
    ''' nota_fiscal and nf_serie are Integers, so leading zeros are not kept and values past Integer
    ''' range cannot be stored.
    ''' </summary>
    Public Property nota_fiscal As Integer

    Public Property nf_serie As Integer

    Public Property chave_nfe As String

    Public Property recibo_envio As String

    Public Property tipo_ambiente As String

    Public Property nfe_envio_xml As String

    Public Property arquivo As String

    Public Property versao As String

    Public Property diretorioserienota As String

    Public Property uf As Integer

    Public Property contingencia As String

    Public Property tipo As Integer

    Public Property modelo As String

End Class
