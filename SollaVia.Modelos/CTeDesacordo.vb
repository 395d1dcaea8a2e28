''' <summary>
''' Holds one CTeDesacordo record as settable properties. The constructor sets only the three
''' Integer properties to zero, so every String property stays Nothing until a caller assigns it.
''' </summary>
Public Class CTeDesacordo
    Public Sub New()
        Id_CTeDesacordo = 0
        Id_Perfil_Cliente = 0
        Ambiente = 0
    End Sub
    Public Property Versao As String
    Public Property Id_CTeDesacordo As Integer
    Public Property Id_Perfil_Cliente As Integer
    Public Property Ambiente As Integer
    Public Property Cnpj As String
    Public Property ChaveEletronica As String
    Public Property DataHoraEvento As String
    Public Property TipoEvento As String
    Public Property Descricao As String
    Public Property IndicativoDesacordo As String
    Public Property Observacao As String
    Public Property Arquivo As String
    Public Property DiretorioDesacordo As String

End Class
