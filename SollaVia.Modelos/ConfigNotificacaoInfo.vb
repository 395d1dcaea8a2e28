''' <summary>
''' Three flags that switch off information, warning and error notifications; all start False.
''' </summary>
Public Class ConfigNotificacaoInfo
    Public Property desabilitar_informacao As Boolean
    Public Property desabilitar_aviso As Boolean
    Public Property desabilitar_erro As Boolean
End Class
