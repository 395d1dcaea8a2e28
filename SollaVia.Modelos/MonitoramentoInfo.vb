''' <summary>
''' Plain record; status is a String here, not an Integer as in LogNFeInfo.
''' </summary>
Public Class MonitoramentoInfo
    Public Property notafiscal As Integer
    Public Property serie As Integer
    Public Property arquivo As String
    Public Property tipolog As String
    Public Property status As String
End Class
