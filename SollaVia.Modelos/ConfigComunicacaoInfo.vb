''' <summary>
''' Client communication settings: IP address and ping, both kept as text.
''' </summary>
Public Class ConfigComunicacaoInfo
    Public Property ip_cliente As String
    Public Property ping As String
End Class
