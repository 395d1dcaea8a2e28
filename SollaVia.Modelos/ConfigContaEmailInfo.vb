''' <summary>
''' Outgoing e-mail account settings plus a validation flag; the port is kept as text, while SSL is
''' a boolean.
''' </summary>
Public Class ConfigContaEmailInfo
    Public Property contaemailvalidado As Boolean
    Public Property email As String
    Public Property nomeexibicaoemail As String
    Public Property senha As String
    Public Property smtp As String
    Public Property porta As String
    Public Property ssl As Boolean
    Public Property assinaturaimagem As String
    Public Property assinaturatexto As String
End Class
