''' <summary>
''' Holds one record in settable auto-properties with no logic; the three integers start at zero,
''' but the four strings start as Nothing rather than an empty string.
''' </summary>
Public Class CTeComprovanteEntrega
    Public Property Id_CTeComprovanteEntrega As Integer = 0
    Public Property Id_Perfil_Cliente As Integer = 0
    Public Property Ambiente As Integer = 0
    Public Property CnpjInteressado As String
    Public Property NSU As String
    Public Property Arquivo As String
    Public Property DiretorioComprovante As String
End Class
