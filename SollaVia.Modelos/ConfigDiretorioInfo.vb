''' <summary>
''' Working folder paths. The tests build reply file paths from diretorio_comunicacao plus a
''' subfolder such as 001.
''' </summary>
Public Class ConfigDiretorioInfo
    Public Property diretorio_saida As String
    Public Property diretorio_entrada As String
    Public Property diretorio_xmlsemassinado As String
    Public Property diretorio_xmlassinado As String
    Public Property diretorio_validacao As String
    Public Property diretorio_envio As String
    Public Property diretorio_comunicacao As String
    Public Property criapasta_entrada As Integer
End Class
