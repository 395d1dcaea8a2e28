''' <summary>
''' Flat record of integer, text and date auto-properties with no logic or validation; each integer
''' starts at zero and each string at Nothing until a caller assigns it.
''' </summary>
Public Class LogNFeInfo

    Public Property desacordocte As Integer

    Public Property comprovanteentregacte As Integer

    Public Property downloadnfe As Integer

    Public Property eventomanifestadestinat As Integer

    Public Property consultanfedest As Integer

    Public Property cartacorrecao As Integer

    Public Property inutilizacao As Integer

    Public Property cancelada As Integer

    Public Property tentativa As Integer

    ''' <summary>
    ''' DateTime is a value type, so an unset datahora reads as DateTime.MinValue, never Nothing.
    ''' </summary>
    Public Property datahora As DateTime

    Public Property arquivotxt As String

    Public Property nota As Integer

    Public Property serie As Integer

    Public Property ambientews As String

    Public Property convertidoxml As Integer

    Public Property assinado As Integer

    Public Property enviadorfb As Integer

    Public Property retornorfb As Integer

    Public Property status As Integer
End Class
