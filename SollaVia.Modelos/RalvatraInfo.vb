''' <summary>
''' Process-wide settings kept in shared properties, so there is one copy for the whole application
''' domain and any code reads or writes it without an instance. It gathers the fields of the
''' Config*Info classes together with database connection, license and numbering data. The tests
''' write the connection fields before touching the database, and those values persist into later
''' tests until something overwrites them.
''' </summary>
Public Class RalvatraInfo
    ''' <summary>
    ''' This is the only property with a default; every other one starts as Nothing, 0 or False
    ''' until assigned.
    ''' </summary>
    Public Shared Property Sistema As String = "SollaVia"

    Public Shared Property url_base As String
    Public Shared Property porta_base As String

    Public Shared Property id_perfil_cliente As Integer
    Public Shared Property nome As String
    Public Shared Property log_sequencia As Integer
    Public Shared Property usuario_db As String
    Public Shared Property senha_db As String
    Public Shared Property versao_cliente As String
    ''' <summary>
    ''' Until assigned this holds Date's default, the minimum date, not the current date.
    ''' </summary>
    Public Shared Property dataverificacao As Date
    Public Shared Property manifestacaoautomatica As Boolean
    Public Shared Property cnpj_perfil_cliente As String

    ''' <summary>
    ''' These match the ConfigDiretorioInfo names except criapasta_entrada, but here they are
    ''' shared, so one set of folders applies to the whole process.
    ''' </summary>
    Public Shared Property diretorio_saida As String
    Public Shared Property diretorio_entrada As String
    Public Shared Property diretorio_xmlsemassinado As String
    Public Shared Property diretorio_xmlassinado As String
    Public Shared Property diretorio_validacao As String
    Public Shared Property diretorio_envio As String
    Public Shared Property diretorio_comunicacao As String

    Public Shared Property semcertificado As Boolean
    Public Shared Property subjectcertificado As String

    Public Shared Property visualizardanfe_antes_enviorfb As Boolean

    Public Shared Property desabilitar_informacao As Boolean
    Public Shared Property desabilitar_aviso As Boolean
    Public Shared Property desabilitar_erro As Boolean

    Public Shared Property contaemailvalidado As Boolean
    Public Shared Property email As String
    Public Shared Property nomeexibicaoemail As String
    Public Shared Property senha As String
    Public Shared Property smtp As String
    Public Shared Property porta As String
    Public Shared Property ssl As Boolean
    Public Shared Property assinaturaimagem As String
    Public Shared Property assinaturatexto As String

    Public Shared Property ip_cliente As String
    Public Shared Property ping As String

    Public Shared Property contador_lote As Integer
    Public Shared Property nfe_serie_ambiente_4 As Integer
    Public Shared Property nfe_nro_ambiente_4 As Integer
    Public Shared Property svan_ativo As Boolean
    Public Shared Property svrs_ativo As Boolean
    Public Shared Property scan_ativo As Boolean
    Public Shared Property dpec_ativo As Boolean
    Public Shared Property uf As String
End Class
