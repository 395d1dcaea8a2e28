''' <summary>
''' Wraps a list of ListaEmail values; the Email list starts as Nothing.
''' </summary>
Public Class EmailInfo
    Public Property Email As List(Of ListaEmail)
End Class
