''' <summary>
''' Referenced-document groups: NotaRef holds a refNFe value, and NotaRef2D holds a model with nECF
''' and nCOO, all as text.
''' </summary>
Public Class NotaRef
    Public Property BA02_Grupo As String
    Public Property BA02_refNFe As String
End Class

Public Class NotaRef2D
    Public Property BA20_Grupo As String
    Public Property BA20_mod As String
    Public Property BA20_nECF As String
    Public Property BA20_nCOO As String
End Class
