''' <summary>
''' Holds one NVE code and its group tag, both as text.
''' </summary>
Public Class CodigoNVE
    Public Property I05a_Grupo As String
    Public Property I05a_NVE As String
End Class
