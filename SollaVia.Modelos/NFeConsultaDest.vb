''' <summary>
''' Plain data holder made of one public field, id_nfeconsultadest, and nine string auto-properties,
''' with no logic; each starts at zero or Nothing.
''' </summary>
Public Class NFeConsultaDest
    Public id_nfeconsultadest As Integer
    Public Property tipoambiente As String
    Public Property indicadoremitente As String
    Public Property indicadornfe As String
    ''' <summary>
    ''' Held as text, so no numeric range is enforced on nsu.
    ''' </summary>
    Public Property nsu As String
    Public Property cnpjdestinatario As String
    Public Property contingencia As String
    Public Property arquivo As String
    Public Property diretoriomanifestacao As String
    Public Property modelo As String
End Class
