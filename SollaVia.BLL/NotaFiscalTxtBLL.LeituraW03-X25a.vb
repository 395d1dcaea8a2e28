' Copies the fields of one already-split text line into the matching properties of a
' NotaFiscalInfo, with one Sub per group tag. Each Sub stores element 0, the group tag, in that
' group's _Grupo property and reads the other elements by fixed position. Decimal fields have "."
' replaced with "," before Convert.ToDecimal, which parses using the current culture. Each Sub
' writes only its own group's properties, so none depends on another having run. Any failure is
' rethrown as a plain Exception whose text holds the Sub name, Err.Number and the original
' message; the original exception object is not kept.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Imports DevExpress.Spreadsheet

Imports System.Security.Cryptography.Xml


Partial Public Class NotaFiscalTxtBLL


    ''' <summary>
    ''' Reads the W03 totals from positions 1 to 23. None of them is checked for empty, so a blank
    ''' field makes Convert.ToDecimal throw, and the whole line is rejected through the Catch block.
    ''' </summary>
    Private Sub LeituraGrupoW03(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.W03_Grupo = aLinha(0)
            ' A value such as "1234.56" becomes "1234,56", which reads as 1234.56 only when the
            ' current culture uses a comma as the decimal separator. The same step is repeated for
            ' every numeric field below.
            pNotaFiscal.W31_vIS = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            pNotaFiscal.W34_vBCIBSCBS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))

            pNotaFiscal.W37_vDif = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            pNotaFiscal.W37_vDevTrib = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
            pNotaFiscal.W37_vIBSUF = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))

            pNotaFiscal.W42_vDif = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
            pNotaFiscal.W42_vDevTrib = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))
            pNotaFiscal.W42_vIBSMun = Convert.ToDecimal(aLinha(8).ToString().Replace(".", ","))

            pNotaFiscal.W36_vIBS = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))
            pNotaFiscal.W36_vCredPres = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
            pNotaFiscal.W36_vCredPresCondSus = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))

            pNotaFiscal.W50_vDif = Convert.ToDecimal(aLinha(12).ToString().Replace(".", ","))
            pNotaFiscal.W50_vDevTrib = Convert.ToDecimal(aLinha(13).ToString().Replace(".", ","))
            pNotaFiscal.W50_vCBS = Convert.ToDecimal(aLinha(14).ToString().Replace(".", ","))
            pNotaFiscal.W50_vCredPres = Convert.ToDecimal(aLinha(15).ToString().Replace(".", ","))
            pNotaFiscal.W50_vCredPresCondSus = Convert.ToDecimal(aLinha(16).ToString().Replace(".", ","))

            pNotaFiscal.W57_vIBSMono = Convert.ToDecimal(aLinha(17).ToString().Replace(".", ","))
            pNotaFiscal.W57_vCBSMono = Convert.ToDecimal(aLinha(18).ToString().Replace(".", ","))
            pNotaFiscal.W57_vIBSMonoReten = Convert.ToDecimal(aLinha(19).ToString().Replace(".", ","))
            pNotaFiscal.W57_vCBSMonoReten = Convert.ToDecimal(aLinha(20).ToString().Replace(".", ","))
            pNotaFiscal.W57_vIBSMonoRet = Convert.ToDecimal(aLinha(21).ToString().Replace(".", ","))
            pNotaFiscal.W57_vCBSMonoRet = Convert.ToDecimal(aLinha(22).ToString().Replace(".", ","))
            ' The total is the last field read, so the line must have at least 24 elements; a
            ' shorter array fails on the first missing index.
            pNotaFiscal.W03_vNFTot = Convert.ToDecimal(aLinha(23).ToString().Replace(".", ","))

        Catch ex As Exception
            ' Err.Number is taken from the VB error object that the Catch sets, so the code and
            ' the message describe the same failure.
            Throw New Exception("Sub: LeituraGrupoW02 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the W17 group. Every decimal is optional: an empty field is skipped and the property
    ''' keeps whatever value it already had, instead of being set to zero.
    ''' </summary>
    Private Sub LeituraGrupoW17(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.W17_Grupo = aLinha(0)
            If aLinha(1) <> String.Empty Then pNotaFiscal.W17_vServ = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            If aLinha(2) <> String.Empty Then pNotaFiscal.W17_vBC = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            If aLinha(3) <> String.Empty Then pNotaFiscal.W17_vISS = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            If aLinha(4) <> String.Empty Then pNotaFiscal.W17_vPIS = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
            If aLinha(5) <> String.Empty Then pNotaFiscal.W17_vCOFINS = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))
            ' The competence field is copied as raw text with no empty check, so an empty string
            ' is stored as it stands.
            pNotaFiscal.W17_dCompet = aLinha(6)
            If aLinha(7) <> String.Empty Then pNotaFiscal.W17_vDeducao = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))
            If aLinha(8) <> String.Empty Then pNotaFiscal.W17_vOutro = Convert.ToDecimal(aLinha(8).ToString().Replace(".", ","))
            If aLinha(9) <> String.Empty Then pNotaFiscal.W17_vDescIncond = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))
            If aLinha(10) <> String.Empty Then pNotaFiscal.W17_vDescCond = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
            If aLinha(11) <> String.Empty Then pNotaFiscal.W17_vISSRet = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))
            ' cRegTrib is copied unconverted, and only when present.
            If aLinha(12) <> String.Empty Then pNotaFiscal.W17_cRegTrib = aLinha(12)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoW17 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the W23 withholding values at positions 1 to 7. Each is optional in the same way as in
    ''' W17, so a line with only some withholdings filled in sets only those properties.
    ''' </summary>
    Private Sub LeituraGrupoW23(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.W23_Grupo = aLinha(0)
            If aLinha(1) <> String.Empty Then pNotaFiscal.W23_vRetPIS = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            If aLinha(2) <> String.Empty Then pNotaFiscal.W23_vRetCOFINS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            If aLinha(3) <> String.Empty Then pNotaFiscal.W23_vRetCSLL = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            If aLinha(4) <> String.Empty Then pNotaFiscal.W23_vBCIRRF = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
            If aLinha(5) <> String.Empty Then pNotaFiscal.W23_vIRRF = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))
            If aLinha(6) <> String.Empty Then pNotaFiscal.W23_vBCRetPrev = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
            If aLinha(7) <> String.Empty Then pNotaFiscal.W23_vRetPrev = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoW23 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the freight mode at position 1. It is stored exactly as read, even when empty.
    ''' </summary>
    Private Sub LeituraGrupoX(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X_Grupo = aLinha(0)
            pNotaFiscal.X_modFrete = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the carrier group. Each text field is set only when it is not empty, so existing
    ''' values survive blank fields.
    ''' </summary>
    Private Sub LeituraGrupoX03(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X03_Grupo = aLinha(0)
            If aLinha(1) <> String.Empty Then pNotaFiscal.X03_xNome = aLinha(1)
            ' Only IE is trimmed of surrounding spaces; the name, address, municipality and UF are
            ' stored exactly as read.
            If aLinha(2) <> String.Empty Then pNotaFiscal.X03_IE = Convert.ToString(aLinha(2)).Trim
            If aLinha(3) <> String.Empty Then pNotaFiscal.X03_xEnder = aLinha(3)
            If aLinha(4) <> String.Empty Then pNotaFiscal.X03_xMun = aLinha(4)
            If aLinha(5) <> String.Empty Then pNotaFiscal.X03_UF = aLinha(5)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX03 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the CNPJ text at position 1 unchanged, with no empty check or formatting.
    ''' </summary>
    Private Sub LeituraGrupoX04(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X04_Grupo = aLinha(0)
            pNotaFiscal.X04_CNPJ = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX04 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the CPF text at position 1 unchanged, with no empty check or formatting.
    ''' </summary>
    Private Sub LeituraGrupoX05(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X05_Grupo = aLinha(0)
            pNotaFiscal.X05_CPF = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX05 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads X11 by assigning elements 1 to 6 directly, with no empty check and no dot-to-comma
    ''' step. Any conversion therefore depends on the declared types of the target properties.
    ''' </summary>
    Private Sub LeituraGrupoX11(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X11_Grupo = aLinha(0)
            pNotaFiscal.X11_vServ = aLinha(1)
            pNotaFiscal.X11_vBCRet = aLinha(2)
            pNotaFiscal.X11_pICMSRet = aLinha(3)
            pNotaFiscal.X11_vICMSRet = aLinha(4)
            pNotaFiscal.X11_CFOP = aLinha(5)
            pNotaFiscal.X11_cMunFG = aLinha(6)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX11 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads plate, UF and an optional RNTC. Plate and UF are required by position, so an array
    ''' shorter than 4 elements throws here.
    ''' </summary>
    Private Sub LeituraGrupoX18(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X18_Grupo = aLinha(0)
            pNotaFiscal.X18_placa = aLinha(1)
            pNotaFiscal.X18_UF = aLinha(2)
            ' RNTC is assigned only when filled, so an earlier value is not overwritten by a
            ' blank.
            If aLinha(3) <> String.Empty Then pNotaFiscal.X18_RNTC = aLinha(3)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX18 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads plate, UF and optional RNTC by the same layout as X18, but into the X22 properties, so
    ''' the two groups stay independent.
    ''' </summary>
    Private Sub LeituraGrupoX22(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X22_Grupo = aLinha(0)
            pNotaFiscal.X22_placa = aLinha(1)
            pNotaFiscal.X22_UF = aLinha(2)
            If aLinha(3) <> String.Empty Then pNotaFiscal.X22_RNTC = aLinha(3)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX22 - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the X25a group, taking the wagon identifier from position 1 as raw text.
    ''' </summary>
    Private Sub LeituraGrupoX25a(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.X25a_Grupo = aLinha(0)
            pNotaFiscal.X25a_vagao = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX25a - Número: " & CStr(Err.Number) & " - Descrição: " & ex.Message)
        End Try
    End Sub

End Class
