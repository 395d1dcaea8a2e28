''' <summary>
''' Plain data holder mixing public fields and auto-properties; only jamanifestada starts at an
''' explicit False, the rest at their type's default.
''' </summary>
Public Class RecepcaoEvento

    ''' <summary>
    ''' id_nferecepcaoevento, lote, chavenfe, tipoevento and justificativa are fields, so reflection
    ''' over properties alone will not list them.
    ''' </summary>
    Public id_nferecepcaoevento As Integer

    Public lote As Integer

    Public chavenfe As String

    Public Property tipoambiente As String

    Public tipoevento As String

    Public justificativa As String

    Public Property cnpjdestinatario As String

    Public Property contingencia As String

    Public Property arquivo As String

    Public Property diretoriomanifestacao As String

    Public Property modelo As String

    Public Property jamanifestada As Boolean = False

End Class
