''' <summary>
''' Text fields for an XML access-authorization group, with separate CNPJ and CPF entries.
''' </summary>
Public Class AutAcessoXML
    Public Property GA_Grupo As String
    Public Property GA02_Grupo As String
    Public Property GA02_CNPJ As String
    Public Property GA03_Grupo As String
    Public Property GA03_CPF As String
End Class
