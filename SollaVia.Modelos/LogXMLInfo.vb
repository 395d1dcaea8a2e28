''' <summary>
''' Wraps a LogValidacao list, which stays Nothing until a caller assigns one.
''' </summary>
Public Class LogXMLInfo

    Public Property LogsValidacao As List(Of LogValidacao)

End Class

''' <summary>
''' One entry of four strings, with no logic.
''' </summary>
Public Class LogValidacao
    Public Property Aviso As String
    Public Property Hora As String
    Public Property Campo As String
    Public Property Descricao As String

End Class
