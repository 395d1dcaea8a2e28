''' <summary>
''' Carries a server base URL and port, both kept as strings.
''' </summary>
Public Class ConfigServerInfo
    Public Property url_base As String
    Public Property porta_base As String
End Class
