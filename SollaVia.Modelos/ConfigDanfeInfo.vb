''' <summary>
''' Holds a single DANFE display flag, which is False until assigned.
''' </summary>
Public Class ConfigDanfeInfo
    Public Property visualizardanfe_antes_enviorfb As Boolean
End Class
