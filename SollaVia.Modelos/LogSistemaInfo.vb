''' <summary>
''' Holds three strings; Hora is text, not a date type.
''' </summary>
Public Class LogSistemaInfo
    Public Property ID As String
    Public Property Hora As String
    Public Property Descricao As String

End Class
