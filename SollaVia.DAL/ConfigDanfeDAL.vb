Imports SollaVia.Modelos
''' <summary>
''' Stores the DANFE print preference in the single-row "danfe" table of config_nfe.xml.
''' </summary>
Public Class ConfigDanfeDAL
    Implements IConfigDanfe
    ''' <summary>
    ''' Creates the "danfe" table with a single row on the first save; later saves overwrite row 0
    ''' in place and write the whole loaded dataset back to the file.
    ''' </summary>
    Public Sub Atualizar(ByVal pconfigdanfe As ConfigDanfeInfo) Implements IConfigDanfe.Atualizar
        Try
            Dim dstXMLConfiguracao As New DataSet
            dstXMLConfiguracao = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            If dstXMLConfiguracao.Tables.IndexOf("danfe") < 0 Then
                Dim tblDanfe As New DataTable("danfe")
                ' An untyped column holds strings, so the Boolean is stored as its text, such as
                ' "True", which BuscaConfigDanfe parses back with CBool.
                tblDanfe.Columns.Add("visualizardanfe_antes_enviorfb")

                dstXMLConfiguracao.Tables.Add(tblDanfe)

                Dim drowDanfe As DataRow = dstXMLConfiguracao.Tables("danfe").NewRow
                drowDanfe("visualizardanfe_antes_enviorfb") = pconfigdanfe.visualizardanfe_antes_enviorfb

                dstXMLConfiguracao.Tables("danfe").Rows.Add(drowDanfe)
            Else
                ' Assumes row 0 exists whenever the "danfe" table does.
                dstXMLConfiguracao.Tables("danfe").Rows(0)("visualizardanfe_antes_enviorfb") = pconfigdanfe.visualizardanfe_antes_enviorfb
            End If

            ' The in-memory value changes before the file is written, so if GravaXMLConfiguracao
            ' throws, memory and file disagree.
            RalvatraInfo.visualizardanfe_antes_enviorfb = pconfigdanfe.visualizardanfe_antes_enviorfb

            DataBase.GravaXMLConfiguracao(dstXMLConfiguracao, "config_nfe.xml")

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads config_nfe.xml straight from the current working directory rather than through
    ''' RetornaXMLConfiguracao, then fills and returns the object it was given.
    ''' </summary>
    Public Function BuscaConfigDanfe(ByVal pconfigdanfe As ConfigDanfeInfo) As ConfigDanfeInfo Implements IConfigDanfe.BuscaConfigDanfe
        Try
            Dim dstXMLConfiguracao As New DataSet

            dstXMLConfiguracao.DataSetName = "config_nfe"
            ' A missing file leaves the dataset empty, so the table check below fails and nothing
            ' is read.
            If (System.IO.File.Exists("config_nfe.xml")) Then
                dstXMLConfiguracao.ReadXml("config_nfe.xml")
            End If

            If dstXMLConfiguracao.Tables.IndexOf("danfe") >= 0 Then
                ' CBool parses the stored text. With no file or no table, the caller's value is
                ' returned unchanged.
                pconfigdanfe.visualizardanfe_antes_enviorfb = CBool(dstXMLConfiguracao.Tables("danfe").Rows(0)("visualizardanfe_antes_enviorfb"))
            End If

            Return pconfigdanfe
        Catch ex As Exception
            ' A missing row or text CBool cannot parse reaches the caller with this prefix and
            ' only the original message.
            Throw New System.Exception("Erro na busca da Configuração de DANFE. Descrição: " & ex.Message)
        End Try
    End Function
End Class
