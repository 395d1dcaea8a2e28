' Fills a NotaFiscalInfo, or a list of NotaRef2D, from one text line that has already been split
' into an array, reading each field by its fixed position. Index 0 always holds the group tag.
' Each routine handles one record group and shares no state with the others; which routine handles
' a given line is not decided here. Optional positions are copied only when they are not empty, so
' an earlier value or the default survives a blank field, while mandatory positions are copied as
' they are. Any failure, such as a line with too few fields, is rethrown as a new Exception that
' names the routine.
Option Explicit On

Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL
    ''' <summary>
    ''' Copies the tag and the CPF from positions 0 and 1. A line with fewer than two fields raises
    ''' an index error, which is wrapped below.
    ''' </summary>
    Private Sub LeituraGrupoBA14(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'BA14_Grupo
            pNotaFiscal.BA14_Grupo = aLinha(0)
            'BA14_CPF
            pNotaFiscal.BA14_CPF = aLinha(1)
        Catch ex As Exception
            ' Visual Basic fills Err.Number from the caught exception. Only that number and the
            ' original message reach the new exception, which is raised without the original as
            ' its inner exception, so the original stack trace does not travel with it.
            Throw New Exception("Sub: LeituraGrupoBA14 - Número: " & Err.Number.ToString & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the referenced CTe key from positions 0 and 1, both mandatory.
    ''' </summary>
    Private Sub LeituraGrupoBA19(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'BA19_Grupo
            pNotaFiscal.BA19_Grupo = aLinha(0)
            'BA19_refCTe
            pNotaFiscal.BA19_refCTe = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA19 - Número: " & Err.Number.ToString & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other routines, this one appends a new NotaRef2D for every line and then fills
    ''' that last entry, so three BA20 lines give three entries in file order. The list must already
    ''' exist, or Add fails and the error is wrapped. Four positions are read, 0 to 3, all
    ''' mandatory.
    ''' </summary>
    Private Sub LeituraGrupoBA20(ByRef plstNotaRef2D As List(Of NotaRef2D), ByRef aLinha As Array)
        Try
            Dim lNotaRef2D As New NotaRef2D
            plstNotaRef2D.Add(lNotaRef2D)
            ' Count - 1 points at the entry added just above; lNotaRef2D and this entry are the
            ' same object.
            plstNotaRef2D(plstNotaRef2D.Count - 1).BA20_Grupo = aLinha(0)
            plstNotaRef2D(plstNotaRef2D.Count - 1).BA20_mod = aLinha(1)
            plstNotaRef2D(plstNotaRef2D.Count - 1).BA20_nECF = aLinha(2)
            plstNotaRef2D(plstNotaRef2D.Count - 1).BA20_nCOO = aLinha(3)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA20 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads eight positions, 0 to 7. The name (1) and IE (3) are always set. The trade name, IEST,
    ''' IM, CNAE and CRT are set only when present.
    ''' </summary>
    Private Sub LeituraGrupoC(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        ' C_IE is always trimmed and assigned, so " 123 " becomes "123". A blank field stores an
        ' empty string instead of keeping the old value, and Convert.ToString turns a Nothing
        ' element into an empty string.
        Try
            'C_Grupo
            pNotaFiscal.C_Grupo = aLinha(0)
            'C_xNome
            pNotaFiscal.C_xNome = aLinha(1)
            'C_xFant
            If aLinha(2) <> String.Empty Then pNotaFiscal.C_xFant = aLinha(2)
            'C_IE
            pNotaFiscal.C_IE = Convert.ToString(aLinha(3)).Trim
            'C_IEST
            If aLinha(4) <> String.Empty Then pNotaFiscal.C_IEST = aLinha(4)
            'C_IM
            If aLinha(5) <> String.Empty Then pNotaFiscal.C_IM = aLinha(5)
            'C_CNAE
            If aLinha(6) <> String.Empty Then pNotaFiscal.C_CNAE = aLinha(6)
            'C_CRT
            If aLinha(7) <> String.Empty Then pNotaFiscal.C_CRT = aLinha(7)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoC - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the CNPJ from positions 0 and 1.
    ''' </summary>
    Private Sub LeituraGrupoC02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'C02_Grupo
            pNotaFiscal.C02_Grupo = aLinha(0)
            'C02_CNPJ
            pNotaFiscal.C02_CNPJ = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoC02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the CPF from positions 0 and 1.
    ''' </summary>
    Private Sub LeituraGrupoC02a(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'C02a_Grupo
            pNotaFiscal.C02a_Grupo = aLinha(0)
            'C02a_CPF
            pNotaFiscal.C02a_CPF = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoC02a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads twelve positions, 0 to 11, in address order. The complement, country code, country
    ''' name and phone are optional. Street, number, district, city code and name, UF and CEP are
    ''' always copied, even when blank.
    ''' </summary>
    Private Sub LeituraGrupoC05(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'C05_Grupo
            pNotaFiscal.C05_Grupo = aLinha(0)
            'C05_xLgr
            pNotaFiscal.C05_xLgr = aLinha(1)
            'C05_nro
            pNotaFiscal.C05_nro = aLinha(2)
            'C05_xCpl
            If aLinha(3) <> String.Empty Then pNotaFiscal.C05_xCpl = aLinha(3)
            'C05_xBairro
            pNotaFiscal.C05_xBairro = aLinha(4)
            'C05_cMun
            pNotaFiscal.C05_cMun = aLinha(5)
            'C05_xMun
            pNotaFiscal.C05_xMun = aLinha(6)
            'C05_UF
            pNotaFiscal.C05_UF = aLinha(7)
            'C05_CEP
            pNotaFiscal.C05_CEP = aLinha(8)
            'C05_cPais
            If aLinha(9) <> String.Empty Then pNotaFiscal.C05_cPais = aLinha(9)
            'C05_xPais
            If aLinha(10) <> String.Empty Then pNotaFiscal.C05_xPais = aLinha(10)
            'C05_fone
            If aLinha(11) <> String.Empty Then pNotaFiscal.C05_fone = aLinha(11)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoC05 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads twelve positions, 0 to 11. The phone, nDAR, dEmi, vDAR and dPag are optional; CNPJ,
    ''' body name, matr, agent name, UF and repEmi are always copied.
    ''' </summary>
    Private Sub LeituraGrupoD(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'D_Grupo
            pNotaFiscal.D_Grupo = aLinha(0)
            'D_CNPJ
            pNotaFiscal.D_CNPJ = aLinha(1)
            'D_xOrgao
            pNotaFiscal.D_xOrgao = aLinha(2)
            'D_matr
            pNotaFiscal.D_matr = aLinha(3)
            'D_xAgente
            pNotaFiscal.D_xAgente = aLinha(4)
            'D_fone
            If aLinha(5) <> String.Empty Then pNotaFiscal.D_fone = aLinha(5)
            'D_UF
            pNotaFiscal.D_UF = aLinha(6)
            'D_nDAR
            If aLinha(7) <> String.Empty Then pNotaFiscal.D_nDAR = aLinha(7)
            'D_dEmi
            If aLinha(8) <> String.Empty Then pNotaFiscal.D_dEmi = aLinha(8)
            'D_vDAR
            If aLinha(9) <> String.Empty Then pNotaFiscal.D_vDAR = aLinha(9)
            'D_repEmi
            pNotaFiscal.D_repEmi = aLinha(10)
            'D_dPag
            If aLinha(11) <> String.Empty Then pNotaFiscal.D_dPag = aLinha(11)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoD - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads seven positions, 0 to 6. Only the tag and indIEDest are mandatory.
    ''' </summary>
    Private Sub LeituraGrupoE(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        ' For E_IE the emptiness check runs before the trim, so a field of spaces such as "   "
        ' passes the check and is stored as an empty string. This differs from C_IE, which is
        ' assigned even when the field is empty.
        Try
            'E_Grupo
            pNotaFiscal.E_Grupo = aLinha(0)
            'E_xNome
            If aLinha(1) <> String.Empty Then pNotaFiscal.E_xNome = aLinha(1)
            'E_indIEDest    
            pNotaFiscal.E_indIEDest = aLinha(2)
            'E_IE    
            If aLinha(3) <> String.Empty Then pNotaFiscal.E_IE = Convert.ToString(aLinha(3)).Trim
            'E_ISUF    
            If aLinha(4) <> String.Empty Then pNotaFiscal.E_ISUF = aLinha(4)
            'E_IM    
            If aLinha(5) <> String.Empty Then pNotaFiscal.E_IM = aLinha(5)
            'E_email    
            If aLinha(6) <> String.Empty Then pNotaFiscal.E_email = aLinha(6)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoE - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the CNPJ from positions 0 and 1.
    ''' </summary>
    Private Sub LeituraGrupoE02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'E02_Grupo
            pNotaFiscal.E02_Grupo = aLinha(0)
            'E02_CNPJ
            pNotaFiscal.E02_CNPJ = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoE02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the CPF from positions 0 and 1.
    ''' </summary>
    Private Sub LeituraGrupoE03(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'E03_Grupo
            pNotaFiscal.E03_Grupo = aLinha(0)
            'E03_CPF
            pNotaFiscal.E03_CPF = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoE03 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the tag and the foreign identifier from positions 0 and 1, both copied even when
    ''' blank.
    ''' </summary>
    Private Sub LeituraGrupoE03a(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'E03a_Grupo
            pNotaFiscal.E03a_Grupo = aLinha(0)
            'E03a_idEstrangeiro
            pNotaFiscal.E03a_idEstrangeiro = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoE03a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same twelve-position layout as LeituraGrupoC05, except that CEP (8) is optional here, so a
    ''' blank CEP keeps the earlier value instead of overwriting it.
    ''' </summary>
    Private Sub LeituraGrupoE05(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try
            'E05_Grupo
            pNotaFiscal.E05_Grupo = aLinha(0)
            'E05_xLgr
            pNotaFiscal.E05_xLgr = aLinha(1)
            'E05_nro
            pNotaFiscal.E05_nro = aLinha(2)
            'E05_xCpl
            If aLinha(3) <> String.Empty Then pNotaFiscal.E05_xCpl = aLinha(3)
            'E05_xBairro
            pNotaFiscal.E05_xBairro = aLinha(4)
            'E05_cMun
            pNotaFiscal.E05_cMun = aLinha(5)
            'E05_xMun
            pNotaFiscal.E05_xMun = aLinha(6)
            'E05_UF
            pNotaFiscal.E05_UF = aLinha(7)
            'E05_CEP
            If aLinha(8) <> String.Empty Then pNotaFiscal.E05_CEP = aLinha(8)
            'E05_cPais
            If aLinha(9) <> String.Empty Then pNotaFiscal.E05_cPais = aLinha(9)
            'E05_xPais
            If aLinha(10) <> String.Empty Then pNotaFiscal.E05_xPais = aLinha(10)
            'E05_fone
            If aLinha(11) <> String.Empty Then pNotaFiscal.E05_fone = aLinha(11)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoE05 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

End Class
