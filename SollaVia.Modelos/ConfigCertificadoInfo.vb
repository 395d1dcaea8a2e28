''' <summary>
''' Certificate settings: a no-certificate flag and the certificate subject text.
''' </summary>
Public Class ConfigCertificadoInfo
    Public Property SemCertificado As Boolean
    Public Property SubjectCertificado As String
End Class
