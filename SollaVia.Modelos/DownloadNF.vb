''' <summary>
''' Plain data holder with no behaviour; the first two members are public fields rather than
''' properties, and only jamanifestada has an explicit starting value of False.
''' </summary>
Public Class DownloadNF
    Public id_manifestacaodestinario As Integer
    Public chavenfe As String
    Public Property tipoambiente As String
    Public Property cnpjdestinatario As String
    Public Property contingencia As String
    Public Property arquivo As String
    Public Property diretoriomanifestacao As String
    Public Property modelo As String
    Public Property jamanifestada As Boolean = False
End Class
