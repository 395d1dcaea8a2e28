''' <summary>
''' Holds a service status reply with every field as text, including the reply timestamps;
''' dhUltimaCons is the only typed date. dhRetorno starts as an empty string, while the other
''' strings start as Nothing.
''' </summary>
Public Class StatusServicoInfo
    Public Property versao As String
    Public Property tpAmb As String
    Public Property verAplic As String
    Public Property cStat As String
    Public Property xMotivo As String
    Public Property cUF As String
    Public Property dhRecbto As String
    Public Property tMed As String
    Public Property dhRetorno As String = String.Empty
    Public Property xObs As String
    Public Property tpWebService As String
    Public Property dhUltimaCons As Date
End Class
