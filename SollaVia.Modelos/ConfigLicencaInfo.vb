''' <summary>
''' License data: the client profile id and a name.
''' </summary>
Public Class ConfigLicencaInfo
    Public Property id_perfil_cliente As Integer
    Public Property nome As String
End Class
