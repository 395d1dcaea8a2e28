' Converts the split fields of text lines for the emitter (F), delivery location (G), XML access
' authorization (GA) and product item (H, I, I05a, I05c) groups of a fiscal note into properties
' of the note, its access list and its item list. Each routine takes one line already split into
' an array and copies fields by fixed position, storing index 0 as the group field. F, G and their
' 02/02a subgroups write straight onto the note object. GA appends a new entry and H fills an item
' object supplied by the caller, while GA02, GA03, I, I05a and I05c complete the last element of a
' list, so the caller must dispatch lines in file order. Any failure is rethrown as a plain
' Exception whose message names the routine.
Imports SollaVia.Modelos
Imports System.Xml
Imports System.Collections.Generic

Partial Public Class NotaFiscalTxtBLL

#Region "Procedure LeTxt"


#Region "Leitura de dados da Sessão F: Identificação do Emitente da Nota Fiscal"
    ''' <summary>
    ''' Fields 0 to 14 are mapped by position, so a line with fewer than 15 fields raises an index
    ''' error that the Catch wraps. Only the complement at index 4 is optional: when it is empty,
    ''' F_xCpl keeps whatever value it already had.
    ''' </summary>
    Private Sub LeituraGrupoF(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try


            pNotaFiscal.F_Grupo = CStr(aLinha(0))
            pNotaFiscal.F_xNome = CStr(aLinha(1))
            pNotaFiscal.F_xLgr = CStr(aLinha(2))
            pNotaFiscal.F_nro = CStr(aLinha(3))
            If aLinha(4) <> String.Empty Then
                pNotaFiscal.F_xCpl = CStr(aLinha(4))
            End If
            pNotaFiscal.F_xBairro = CStr(aLinha(5))
            ' CInt fails on an empty or non-numeric municipality code, so this field is
            ' effectively mandatory.
            pNotaFiscal.F_cMun = CInt(aLinha(6))
            pNotaFiscal.F_xMun = CStr(aLinha(7))
            pNotaFiscal.F_UF = CStr(aLinha(8))
            pNotaFiscal.F_CEP = CStr(aLinha(9))
            pNotaFiscal.F_cPais = CStr(aLinha(10))
            pNotaFiscal.F_xPais = CStr(aLinha(11))
            pNotaFiscal.F_fone = CStr(aLinha(12))
            pNotaFiscal.F_email = CStr(aLinha(13))
            pNotaFiscal.F_IE = CStr(aLinha(14))

        Catch ex As Exception
            ' Err.Number is joined with the message so the caller can see which routine failed;
            ' only the message text of the original exception is carried over.
            Throw New Exception("Sub: LeituraGrupoF - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' F02 and F02a both identify the emitter; each sets only its own pair of properties and leaves
    ''' the other pair as it was.
    ''' </summary>
    Private Sub LeituraGrupoF02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.F02_Grupo = CStr(aLinha(0))
            pNotaFiscal.F02_CNPJ = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoF02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoF02a(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.F02a_Grupo = CStr(aLinha(0))
            pNotaFiscal.F02a_CPF = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoF02a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Leitura de dados da Sessão G: Identificação do Local de Entrega"
    ''' <summary>
    ''' Uses the same positional layout as group F, applied to the G properties; index 4 is again
    ''' the only optional field, and index 6 must be an integer.
    ''' </summary>
    Private Sub LeituraGrupoG(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.G_Grupo = CStr(aLinha(0))
            pNotaFiscal.G_xNome = CStr(aLinha(1))
            pNotaFiscal.G_xLgr = CStr(aLinha(2))
            pNotaFiscal.G_nro = CStr(aLinha(3))
            If aLinha(4) <> String.Empty Then
                pNotaFiscal.G_xCpl = CStr(aLinha(4))
            End If
            pNotaFiscal.G_xBairro = CStr(aLinha(5))
            pNotaFiscal.G_cMun = CInt(aLinha(6))
            pNotaFiscal.G_xMun = CStr(aLinha(7))
            pNotaFiscal.G_UF = CStr(aLinha(8))
            pNotaFiscal.G_CEP = CStr(aLinha(9))
            pNotaFiscal.G_cPais = CStr(aLinha(10))
            pNotaFiscal.G_xPais = CStr(aLinha(11))
            pNotaFiscal.G_fone = CStr(aLinha(12))
            pNotaFiscal.G_email = CStr(aLinha(13))
            pNotaFiscal.G_IE = CStr(aLinha(14))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoG - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoG02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.G02_Grupo = CStr(aLinha(0))
            pNotaFiscal.G02_CNPJ = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoG02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoG02a(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            pNotaFiscal.G02a_Grupo = CStr(aLinha(0))
            pNotaFiscal.G02a_CPF = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoG02a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Leitura de dados da Sessão GA: Autorizados para acessar o XML da NF-e"
    ''' <summary>
    ''' Each GA line starts a new authorized entry at the end of the list. Only the group identifier
    ''' is stored here; the CNPJ or CPF comes from the GA02 or GA03 line that follows.
    ''' </summary>
    Private Sub LeituraGrupoGA(ByRef plstAutAcessoXML As List(Of AutAcessoXML), ByRef aLinha As Array)
        Try
            Dim pAutAcessoXML As New AutAcessoXML
            pAutAcessoXML.GA_Grupo = CStr(aLinha(0))

            plstAutAcessoXML.Add(pAutAcessoXML)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoGA - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoGA02(ByRef plstAutAcessoXML As List(Of AutAcessoXML), ByRef aLinha As Array)
        Try
            ' Writes into the last entry in the list, so a GA line must have been read first; with
            ' an empty list the index is -1, and the resulting exception is wrapped below.
            plstAutAcessoXML(plstAutAcessoXML.Count - 1).GA02_Grupo = CStr(aLinha(0))
            plstAutAcessoXML(plstAutAcessoXML.Count - 1).GA02_CNPJ = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoGA02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoGA03(ByRef plstAutAcessoXML As List(Of AutAcessoXML), ByRef aLinha As Array)
        Try
            ' Like GA02, this completes the most recent GA entry, but with a CPF instead of a
            ' CNPJ.
            plstAutAcessoXML(plstAutAcessoXML.Count - 1).GA03_Grupo = CStr(aLinha(0))
            plstAutAcessoXML(plstAutAcessoXML.Count - 1).GA03_CPF = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoGA03 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Leitura de dados da Sessão H: Detalhamento de Produtos e Serviços da NF-e"

    ''' <summary>
    ''' Fills the item object the caller supplies. The later I, I05a and I05c lines write to the
    ''' last element of the item list, so this object has to be added to that list before they are
    ''' read. A non-integer item number at index 1 fails in CInt.
    ''' </summary>
    Private Sub LeituraGrupoH(ByRef pItensNF As ItensNF, ByRef aLinha As Array)
        Try
            pItensNF.H_Grupo = CStr(aLinha(0))
            pItensNF.H_nItem = CInt(aLinha(1))
            pItensNF.H_infAdProd = CStr(aLinha(2))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoH - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Indices 0 to 20 are required, and 21 to 23 are read only when the line is long enough. A
    ''' 21-field line therefore still parses and leaves the order, order item and FCI fields unset.
    ''' </summary>
    Private Sub LeituraGrupoI(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).I_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).I_cProd = CStr(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).I_cEAN = CStr(aLinha(2))
            plstItensNF(plstItensNF.Count - 1).I_xProd = CStr(aLinha(3))
            plstItensNF(plstItensNF.Count - 1).I_NCM = CStr(aLinha(4))
            If aLinha(5) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).I_EXTIPI = CStr(aLinha(5))
            End If
            If aLinha(6) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).I_cBenef = aLinha(6)
            End If
            plstItensNF(plstItensNF.Count - 1).I_CFOP = CInt(aLinha(7))
            plstItensNF(plstItensNF.Count - 1).I_uCom = CStr(aLinha(8))
            ' Dots are turned into commas before Convert.ToDecimal, which parses with the current
            ' culture. Under a comma-decimal culture such as pt-BR, "12.50" becomes "12,50" and
            ' yields 12.50.
            plstItensNF(plstItensNF.Count - 1).I_qCom = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).I_vUnCom = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).I_vProd = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).I_cEANTrib = CStr(aLinha(12))
            plstItensNF(plstItensNF.Count - 1).I_uTrib = CStr(aLinha(13))
            plstItensNF(plstItensNF.Count - 1).I_qTrib = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).I_vUnTrib = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
            If aLinha(16) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).I_vFrete = Convert.ToDecimal(aLinha(16).ToString.Replace(".", ","))
            End If
            If aLinha(17) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).I_vSeg = Convert.ToDecimal(aLinha(17).ToString.Replace(".", ","))
            End If
            If aLinha(18) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).I_vDesc = Convert.ToDecimal(aLinha(18).ToString.Replace(".", ","))
            End If
            If aLinha(19) <> String.Empty Then
                ' Other expenses are stored only when the value is positive, so a zero value
                ' leaves I_vOutro at its prior value.
                If (Convert.ToDecimal(aLinha(19).ToString) > 0) Then
                    plstItensNF(plstItensNF.Count - 1).I_vOutro = Convert.ToDecimal(aLinha(19).ToString.Replace(".", ","))
                End If
            End If
            plstItensNF(plstItensNF.Count - 1).I_indTot = CStr(aLinha(20))
            If aLinha.Length > 21 Then
                If aLinha(21) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).I_xPed = CStr(aLinha(21))
                End If
            End If
            If aLinha.Length > 22 Then
                If aLinha(22) <> String.Empty Then
                    ' An order item number of 0 is treated like an empty field and is not stored.
                    If (Convert.ToInt32(aLinha(22).ToString) > 0) Then
                        plstItensNF(plstItensNF.Count - 1).I_nItemPed = CInt(aLinha(22))
                    End If
                End If
            End If
            If aLinha.Length > 23 Then
                If aLinha(23) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).I_nFCI = CStr(aLinha(23))
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The NVE entry inside the last item is located by the index of the last element of the
    ''' separate plstCodigoNVE list. The caller must keep that list's count in step with the item's
    ''' own CodigoNVE collection, and the entry must already exist there.
    ''' </summary>
    Private Sub LeituraGrupoI05a(ByRef plstItensNF As List(Of ItensNF), ByRef plstCodigoNVE As List(Of CodigoNVE), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).CodigoNVE(plstCodigoNVE.Count - 1).I05a_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).CodigoNVE(plstCodigoNVE.Count - 1).I05a_NVE = CStr(aLinha(1))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI05a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    Private Sub LeituraGrupoI05c(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, strVersao As String)
        Try
            ' Index 0 is not read and strVersao is not used; fields 1 to 3 are copied straight
            ' into the CEST, scale indicator and manufacturer CNPJ of the last item.
            plstItensNF(plstItensNF.Count - 1).I_CEST = CStr(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).I_indEscala = CStr(aLinha(2))
            plstItensNF(plstItensNF.Count - 1).I_CNPJFab = CStr(aLinha(3))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI05c - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region
#End Region

End Class
