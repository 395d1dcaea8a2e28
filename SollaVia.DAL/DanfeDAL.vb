' Queries the xml_receita table for the current client profile and returns the matching records as
' a DataSet. It also reads an XML file to decide whether it holds an NF-e or a CC-e. Any failure
' in either function is rethrown as a plain Exception carrying only the original message.
Imports System.Xml
Imports SollaVia.Modelos
Imports SollaVia.WS

Public Class DanfeDAL
    Implements IDanfe

    ''' <summary>
    ''' Each filter is optional: a number or series of zero or less, a null date, or an empty string
    ''' is skipped. Filters are joined with " and " and appended after the fixed conditions, so note
    ''' 15 with series 1 gives "nota_fiscal = 15 and nf_serie = 1".
    ''' </summary>
    Public Function RetornaDanfePortal(pintNotaFiscal As Integer, pintSerie As Integer, pdtaDataEmissao As DateTime?, pstrCnpjCpf As String, pstrRazaoSocial As String) As DataSet Implements IDanfe.RetornaDanfePortal
        Try
            Dim strQueryBase As String = String.Empty

            'Insere os parametros na consulta, caso existam.
            If pintNotaFiscal > 0 Then
                strQueryBase = "nota_fiscal = " + pintNotaFiscal.ToString()
            End If

            If pintSerie > 0 Then
                If Not String.IsNullOrEmpty(strQueryBase) Then strQueryBase += " and "
                strQueryBase += "nf_serie = " + pintSerie.ToString()
            End If

            If pdtaDataEmissao.HasValue Then
                If Not String.IsNullOrEmpty(strQueryBase) Then strQueryBase += " and "
                ' Only the date part is kept, so records must match the exact day.
                strQueryBase += "data_emissao = '" + Format(pdtaDataEmissao, "yyyy-MM-dd") + "'"
            End If

            If Not String.IsNullOrEmpty(pstrCnpjCpf) Then
                If Not String.IsNullOrEmpty(strQueryBase) Then strQueryBase += " and "
                strQueryBase += "cnpj = @cnpj"
            End If

            If Not String.IsNullOrEmpty(pstrRazaoSocial) Then
                If Not String.IsNullOrEmpty(strQueryBase) Then strQueryBase += " and "
                ' Both sides are uppercased (see the parameter below), which makes the name match
                ' a case-insensitive substring search.
                strQueryBase += "upper(nome_cliente) like @razao_social"
            End If


            Dim strQuery As String = "select nota_fiscal, nf_serie, data_emissao, chave_nfe, nro_protocolo, cnpj, nome_cliente, tipo, nfe_retorno_xml, id_xml_receita from xml_receita where " &
                                     "id_perfil_cliente = " + RalvatraInfo.id_perfil_cliente.ToString() + " and tipo in (0,1,3) and suspensa = 0 and nfe_retorno_status in (100,135) "

            If Not String.IsNullOrEmpty(strQueryBase) Then
                strQuery += "and " + strQueryBase
            End If

            strQuery += " order by envio_fim desc "

            Dim cmd As MySql.Data.MySqlClient.MySqlCommand = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            ' Parameters are added under the same conditions that put their placeholders into the
            ' query, so every placeholder gets a value.
            If Not String.IsNullOrEmpty(pstrCnpjCpf) Then
                cmd.Parameters.AddWithValue("@cnpj", pstrCnpjCpf)
            End If

            If Not String.IsNullOrEmpty(pstrRazaoSocial) Then
                cmd.Parameters.AddWithValue("@razao_social", "%" + pstrRazaoSocial.ToUpper() + "%")
            End If

            Return DataBase.ExecuteReaderDataSet(cmd)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the file into a DataSet and checks the table names. An infNfe table gives NFE. An
    ''' infEvento table whose first row has tpEvento "110110" gives CC. Any other infEvento leaves
    ''' Output at its default value.
    ''' </summary>
    Public Function TipoDanfe(pstrArquivoXML As String) As enuDANFE Implements IDanfe.TipoDanfe
        Try
            Dim Output As enuDANFE
            Dim dsXML As New DataSet
            dsXML.ReadXml(pstrArquivoXML)

            If Not dsXML.Tables("infNfe") Is Nothing Then
                Output = enuDANFE.NFE
            ElseIf Not dsXML.Tables("infEvento") Is Nothing Then
                If Not dsXML.Tables("infEvento").Columns("tpEvento") Is Nothing Then
                    ' Only the first event row is checked.
                    If dsXML.Tables("infEvento").Rows(0).Item("tpEvento").ToString = "110110" Then Output = enuDANFE.CC
                End If
            Else
                Throw New Exception("Favor selecionar um XML vinculado a NF-e/CC-e")
            End If

            Return Output
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
