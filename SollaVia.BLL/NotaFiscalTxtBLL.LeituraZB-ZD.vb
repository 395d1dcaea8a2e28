' Copies the fields of one pre-split text line into a NotaFiscalInfo, with one private reader for
' each of the groups ZB, ZC01, ZC04, ZC10 and ZD. Each reader stores element 0 as the group tag
' and maps the later positions to fixed properties. Any error, including an array shorter than the
' reader expects, is rethrown as a plain Exception that names the reader and Err.Number.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL

#Region "Métodos Privados"

    Private Sub LeituraGrupoZB(ByRef pNotaFiscal As SollaVia.Modelos.NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.ZB_Grupo = aLinha(0)

            ' A blank or whitespace-only field leaves the existing property untouched; a non-blank
            ' field is stored untrimmed.
            If aLinha(1).ToString.Trim <> String.Empty Then
                pNotaFiscal.ZB_xNEmp = aLinha(1)
            End If
            If aLinha(2).ToString.Trim <> String.Empty Then
                pNotaFiscal.ZB_xPed = aLinha(2)
            End If
            If aLinha(3).ToString.Trim <> String.Empty Then
                pNotaFiscal.ZB_xCont = aLinha(3)
            End If

        Catch ex As Exception
            ' Err.Number is filled in by Visual Basic from the caught exception, so the message
            ' carries that number together with the original exception's message.
            Throw New Exception("Sub: LeituraGrupoZB - " & "Número: " & Err.Number & " - " & "Descrição: " + ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoZC01(ByRef pNotaFiscal As SollaVia.Modelos.NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.ZC01_Grupo = aLinha(0)
            pNotaFiscal.ZC01_safra = aLinha(1)
            pNotaFiscal.ZC01_ref = aLinha(2)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZC01 - " & "Número: " & Err.Number & " - " & "Descrição: " + ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoZC04(ByRef pNotaFiscal As SollaVia.Modelos.NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.ZC04_Grupo = aLinha(0)
            pNotaFiscal.ZC04_dia = aLinha(1)
            ' Swapping "." for "," before parsing with the current culture means "12.50" becomes
            ' "12,50", which reads as 12.5 where the comma is the decimal separator.
            pNotaFiscal.ZC04_qtde = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            pNotaFiscal.ZC04_qTotMes = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            pNotaFiscal.ZC04_qTotAnt = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            pNotaFiscal.ZC04_qTotGer = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZC04 - " & "Número: " & Err.Number & " - " & "Descrição: " + ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoZC10(ByRef pNotaFiscal As SollaVia.Modelos.NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.ZC10_Grupo = aLinha(0)
            pNotaFiscal.ZC10_xDed = aLinha(1)
            ' An empty or non-numeric field makes Convert.ToDecimal throw, and the Catch below
            ' wraps that error.
            pNotaFiscal.ZC10_vDed = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            pNotaFiscal.ZC10_vFor = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            pNotaFiscal.ZC10_vTotDed = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            pNotaFiscal.ZC10_vLiqFor = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZC10 - " & "Número: " & Err.Number & " - " & "Descrição: " + ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoZD(ByRef pNotaFiscal As SollaVia.Modelos.NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.ZD_Grupo = aLinha(0)
            pNotaFiscal.ZD_CNPJ = aLinha(1)
            pNotaFiscal.ZD_xContato = aLinha(2)
            pNotaFiscal.ZD_email = aLinha(3)
            pNotaFiscal.ZD_fone = aLinha(4)

            ' Unlike in ZB, this field is not trimmed. Element 6 is read only when element 5 is
            ' non-empty, so a seven-field line is needed only in that case.
            If aLinha(5) <> String.Empty Then
                pNotaFiscal.ZD_idCSRT = aLinha(5)
                pNotaFiscal.ZD_hashCSRT = aLinha(6)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZD - " & "Número: " & Err.Number & " - " & "Descrição: " + ex.Message)
        End Try
    End Sub
#End Region

End Class
