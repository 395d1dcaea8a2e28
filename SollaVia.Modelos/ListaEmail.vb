''' <summary>
''' Plain record of four auto-properties; Tranportadora starts at zero and the strings at Nothing.
''' </summary>
Public Class ListaEmail

    Public Property CnpjCpf As String

    Public Property Nome As String

    Public Property Email As String

    Public Property Tranportadora As Integer

End Class
