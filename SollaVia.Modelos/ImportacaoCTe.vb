''' <summary>
''' Holds one imported record in settable auto-properties with no validation or logic. Fourteen of
''' its strings come in CnpjCpf and RazaoSocial pairs, one pair for each of seven parties, and
''' Toma3, Toma03 and Toma4 stand beside them as separate strings. All 21 strings start as
''' String.Empty, NotaFiscal and Serie start at zero, and DataEmissao starts at Date.MinValue.
''' DataEmissao has no access modifier, which Visual Basic treats as Public for a property.
''' </summary>
Public Class ImportacaoCTe
    Public Property Arquivo As String = String.Empty
    Public Property ChaveCTe As String = String.Empty
    Public Property Modelo As String = String.Empty
    Public Property TipoNota As String = String.Empty
    Public Property NotaFiscal As Integer = 0
    Public Property Serie As Int16 = 0
    Property DataEmissao As Date
    Public Property Toma3 As String = String.Empty
    Public Property Toma03 As String = String.Empty
    Public Property Toma4 As String = String.Empty
    Public Property CnpjCpfEmitente As String = String.Empty
    Public Property RazaoSocialEmitente As String = String.Empty
    Public Property CnpjCpfDestinatario As String = String.Empty
    Public Property RazaoSocialDestinatario As String = String.Empty
    Public Property CnpjCpfRemetente As String = String.Empty
    Public Property RazaoSocialRemetente As String = String.Empty
    Public Property CnpjCpfRecebedor As String = String.Empty
    Public Property RazaoSocialRecebedor As String = String.Empty
    Public Property CnpjCpfExpedidor As String = String.Empty
    Public Property RazaoSocialExpedidor As String = String.Empty
    Public Property CnpjCpfTerceiro As String = String.Empty
    Public Property RazaoSocialTerceiro As String = String.Empty
    Public Property CnpjCpfTomador As String = String.Empty
    Public Property RazaoSocialTomador As String = String.Empty
    Public Property ArquivoXml As String = String.Empty
End Class
