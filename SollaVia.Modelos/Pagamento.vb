''' <summary>
''' Two plain property bags with no validation or logic, so each field holds exactly what callers
''' assign.
''' </summary>
Public Class DuplicatasNF
    Public Property Y07_Grupo As String
    Public Property Y07_nDup As String
    ''' <summary>
    ''' If never set, this stays Date.MinValue and the Decimal below stays zero, values that look
    ''' like real data.
    ''' </summary>
    Public Property Y07_dVenc As Date
    Public Property Y07_vDup As Decimal
End Class
Public Class FormaPagtoNF
    Public Property YA01a_Grupo As String
    Public Property YA01a_indPag As String
    Public Property YA01a_tPag As String
    Public Property YA01a_xPag As String
    Public Property YA01a_vPag As Decimal
    Public Property YA04_Grupo As String
    Public Property YA04_tpIntegra As String
    Public Property YA04_CNPJ As String
    Public Property YA04_tBand As String
    Public Property YA04_cAut As String

End Class
