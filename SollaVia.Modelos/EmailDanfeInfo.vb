''' <summary>
''' Data for one DANFE e-mail: the same account fields as ConfigContaEmailInfo plus subject,
''' addresses and messages for recipient and carrier, attachments and an abort flag.
''' </summary>
Public Class EmailDanfeInfo
    Public Property email As String
    Public Property nomeexibicaoemail As String
    Public Property senha As String
    Public Property smtp As String
    Public Property porta As String
    Public Property ssl As Boolean
    Public Property assinaturaimagem As String
    Public Property assinaturatexto As String
    Public Property titulo As String
    Public Property para_destinatario As String
    Public Property mensagem_destinatario As String
    Public Property para_transportadora As String
    Public Property mensagem_transportadora As String
    ''' <summary>
    ''' Not initialized, unlike the lists in the declaration classes, so it stays Nothing until a
    ''' caller assigns one.
    ''' </summary>
    Public Property AnexoEmail As List(Of EmailDanfeAnexo)
    Public Property abortarenvioemail As Boolean
End Class

Public Class EmailDanfeAnexo
    Public Property anexo As String
End Class
