''' <summary>
''' Export declaration holding I50_nDraw and a list of ExpIndireta entries; the list starts empty on
''' every instance.
''' </summary>
Public Class DeclaracaoExportacao
    Public Property I50_Grupo As String
    Public Property I50_nDraw As String
    Public Property ExpIndireta As New List(Of ExpIndireta)
End Class

Public Class ExpIndireta
    Public Property I52_Grupo As String
    Public Property I52_nRE As String
    Public Property I52_chNFe As String
    Public Property I52_qExport As Decimal
End Class
