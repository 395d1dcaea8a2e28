''' <summary>
''' Holds one request to void a range of invoice numbers. Unlike the import models, no property has
''' a default: strings start as Nothing and numbers as zero. Nothing here checks that notainicial is
''' not above notafinal, so the range must be checked before it is sent.
''' </summary>
Public Class NFeInutilizacao

    ''' <summary>
    ''' Identificador da NF-e
    ''' </summary>
    Public Property id_xml_receita As Integer

    ''' <summary>
    ''' UF do emitente
    ''' </summary>
    Public Property uf As Integer

    ''' <summary>
    ''' Ano de inutilização das notas
    ''' </summary>
    Public Property ano As Integer

    ''' <summary>
    ''' CNPJ do emitente
    ''' </summary>
    Public Property cnpj As String

    ''' <summary>
    ''' Modelo do Documento (55=NF-e;65=NFC-e)
    ''' </summary>
    Public Property modelo As Integer

    ''' <summary>
    ''' Nº da 1ª NF-e à inutilizar
    ''' </summary>
    Public Property notainicial As Integer

    ''' <summary>
    ''' Nº da última NF-e a inutilizar
    ''' </summary>
    Public Property notafinal As Integer

    ''' <summary>
    ''' Informar o motivo da inutilização
    ''' </summary>
    Public Property justificativa As String

    ''' <summary>
    ''' Série das NF-e que serão inutilizadas
    ''' </summary>
    Public Property serie As Integer

    ''' <summary>
    ''' Recibo de envio
    ''' </summary>
    Public Property recibo_envio As String

    ''' <summary>
    ''' Tipo de Ambiente
    ''' </summary>
    Public Property tipo_ambiente As String

    ''' <summary>
    ''' XML de envio da inutilização
    ''' </summary>
    Public Property nfe_envio_xml As String

    ''' <summary>
    ''' Arquivo de envio
    ''' </summary>
    Public Property arquivo As String

    ''' <summary>
    ''' Verifica se as notas para inutilização estão com contingencia ativa
    ''' </summary>
    Public Property contingencia As String

    ''' <summary>
    ''' N = NF-e / C = NFC-e
    ''' </summary>
    Public Property tipo As Integer

    ''' <summary>
    ''' Diretório de Inutilização
    ''' </summary>
    Public Property diretorioinutilizacao As String

End Class
