''' <summary>
''' Import declaration for an item, with its list of additions. The two dates and I18_vAFRMM are
''' typed values, while every other field stays text.
''' </summary>
Public Class DeclaracaoImportacao
    Public Property I18_Grupo As String
    Public Property I18_nDI As String
    Public Property I18_dDi As Date
    Public Property I18_xLocDesemb As String
    Public Property I18_UFDesemb As String
    Public Property I18_dDesemb As Date
    Public Property I18_tpViaTransp As String
    Public Property I18_vAFRMM As Decimal
    Public Property I18_tpIntermedio As String
    Public Property I18_CNPJ As String
    Public Property I18_UFTerceiro As String
    Public Property I18_cExportador As String
    ''' <summary>
    ''' Created empty with each instance, so callers can add entries without first checking for
    ''' Nothing.
    ''' </summary>
    Public Property Adicoes As New List(Of Adicoes)
End Class

Public Class Adicoes
    Public Property I25_Grupo As String
    Public Property I25_nAdicao As String
    Public Property I25_nSeqAdic As String
    Public Property I25_cFabricante As String
    Public Property I25_vDescDI As Decimal
    Public Property I25_nDraw As String
End Class
