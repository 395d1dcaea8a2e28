' Fills a DataSet whose tables are named after NF-e XML elements (NFe, infNFe, ide, NFref, emit,
' enderEmit, avulsa, dest, enderDest and others) with data from a NotaFiscalInfo object. Each
' Converte method creates one row in its named table, copies the model's fields into it and
' appends it. Parent and child rows are linked by fixed id columns: NFe_Id, infNFe_Id, ide_Id,
' emit_Id and dest_Id are always 0, and NFref_Id is 1 or piItem + 1, so the DataSet holds a single
' note. GrupoX, GrupoY and GrupoZ call their group converters only when the group's marker string
' is non-empty. Optional columns are left unset (DBNull) when the source value is empty, zero or a
' default date, and failures are rethrown as plain Exceptions that keep only the message text.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalXmlBLL

#Region "Funções Privadas"
    ''' <summary>
    ''' Transport-information groups are checked one by one in the fixed order X, X03, X11, X18,
    ''' X22, X26, X33; a non-empty marker triggers its converter, an empty one skips it, and no
    ''' check depends on another.
    ''' </summary>
    Private Sub GrupoX(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try

            'Grupo X - Informações adicionais de transporte
            'Tabela Pai  - X
            If pNotaFiscal.X_Grupo <> String.Empty Then
                Me.ConverteX_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X03_Grupo <> String.Empty Then
                Me.ConverteX03_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X11_Grupo <> String.Empty Then
                Me.ConverteX11_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X18_Grupo <> String.Empty Then
                Me.ConverteX18_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X22_Grupo <> String.Empty Then
                Me.ConverteX22_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X26_Grupo <> String.Empty Then
                Me.ConverteX26_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.X33_Grupo <> String.Empty Then
                Me.ConverteX33_XML(pNotaFiscal, pdsNFe)
            End If

        Catch ex As Exception
            ' Only ex.Message is carried into the new Exception, so callers always receive a plain
            ' Exception carrying the inner method's text.
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Billing and payment groups are handled in a fixed order: Y and Y02 once, Y07 once per
    ''' duplicata, then YA and YA01, then YA01a and YA04 per payment form, then YB01.
    ''' </summary>
    Private Sub GrupoY(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try

            'Grupo Y - Dados da cobrança
            If pNotaFiscal.Y_Grupo <> String.Empty Then
                Me.ConverteY_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.Y02_Grupo <> String.Empty Then
                Me.ConverteY02_XML(pNotaFiscal, pdsNFe)
            End If

            ' An empty DuplicatasNF makes the range 0 To -1, so the loop body never runs;
            ' otherwise the index i tells ConverteY07_XML which duplicata entry to read.
            For i As Integer = 0 To pNotaFiscal.DuplicatasNF.Count - 1
                If pNotaFiscal.DuplicatasNF(i).Y07_Grupo <> String.Empty Then
                    Me.ConverteY07_XML(pNotaFiscal, pdsNFe, i)
                End If
            Next

            If pNotaFiscal.YA_Grupo <> String.Empty Then
                Me.ConverteYA_XML(pNotaFiscal, pdsNFe)
            End If


            If pNotaFiscal.YA01_Grupo <> String.Empty Then
                Me.ConverteYA01_XML(pNotaFiscal, pdsNFe)
            End If

            ' Both checks run for each payment form before moving to the next. With two forms the
            ' call order is YA01a(0), YA04(0), YA01a(1), YA04(1), skipping any whose marker is
            ' empty.
            For i As Integer = 0 To pNotaFiscal.FormaPagtoNF.Count - 1
                If pNotaFiscal.FormaPagtoNF(i).YA01a_Grupo <> String.Empty Then
                    Me.ConverteYA01a_XML(pNotaFiscal, pdsNFe, i)
                End If

                If pNotaFiscal.FormaPagtoNF(i).YA04_Grupo <> String.Empty Then
                    Me.ConverteYA04_XML(pNotaFiscal, pdsNFe, i)
                End If

            Next

            If pNotaFiscal.YB01_Grupo <> String.Empty Then
                Me.ConverteYB01_XML(pNotaFiscal, pdsNFe)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Totals and additional-information groups Z, Z04, Z10, ZA and ZB are checked first, then the
    ''' contributor control groups ZC01, ZC04 and ZC10, each independently by its own marker.
    ''' </summary>
    Private Sub GrupoZ(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try

            If pNotaFiscal.Z_Grupo <> String.Empty Then
                Me.ConverteZ_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.Z04_Grupo <> String.Empty Then
                Me.ConverteZ04_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.Z10_Grupo <> String.Empty Then
                Me.ConverteZ10_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.ZA_Grupo <> String.Empty Then
                Me.ConverteZA_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.ZB_Grupo <> String.Empty Then
                Me.ConverteZB_XML(pNotaFiscal, pdsNFe)
            End If

            'Grupo ZC - Controle das informações do Contribuinte
            '           livre utilização nas ações de fiscalização 
            '           ou de controle de informações.

            If pNotaFiscal.ZC01_Grupo <> String.Empty Then
                Me.ConverteZC01_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.ZC04_Grupo <> String.Empty Then
                Me.ConverteZC04_XML(pNotaFiscal, pdsNFe)
            End If

            If pNotaFiscal.ZC10_Grupo <> String.Empty Then
                Me.ConverteZC10_XML(pNotaFiscal, pdsNFe)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Builds the two top rows: the NFe row and the infNFe row beneath it, both with id 0. The ide,
    ''' emit and dest rows added by ConverteB_XML, ConverteC_XML and ConverteE_XML carry infNFe_Id 0
    ''' and so refer to this infNFe row.
    ''' </summary>
    Private Sub ConverteA_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drNFe As DataRow
            Dim drInfNFe As DataRow

            drNFe = pdsNFe.Tables("NFe").NewRow
            drNFe("NFe_Id") = 0
            pdsNFe.Tables("NFe").Rows.Add(drNFe)

            drInfNFe = pdsNFe.Tables("infNFe").NewRow
            ' InvariantCulture keeps a dot as the decimal separator whatever the machine culture
            ' is; a version of 4.5 gives "4.5" rather than "4,5" under a Brazilian culture.
            drInfNFe("versao") = pNotaFiscal.A_Versao.ToString(System.Globalization.CultureInfo.InvariantCulture())
            drInfNFe("id") = pNotaFiscal.A_Id
            drInfNFe("infNFe_Id") = 0
            drInfNFe("NFe_Id") = 0
            pdsNFe.Tables("infNFe").Rows.Add(drInfNFe)

        Catch ex As Exception
            ' The message names the failing Sub and includes Err.Number ahead of the original
            ' message, so callers can tell which converter failed.
            Throw New Exception("Sub: ConverteA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the single ide row with ide_Id 0 under infNFe 0; most fields are copied as they are,
    ''' and only dhSaiEnt, dhCont and xJust are optional.
    ''' </summary>
    Private Sub ConverteB_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drIDE As DataRow
            drIDE = pdsNFe.Tables("ide").NewRow
            drIDE("infNFe_Id") = 0
            drIDE("ide_Id") = 0
            drIDE("cUF") = pNotaFiscal.B_cUF
            drIDE("cNF") = pNotaFiscal.B_cNF
            drIDE("natOp") = pNotaFiscal.B_natOp
            drIDE("mod") = pNotaFiscal.B_mod
            drIDE("serie") = pNotaFiscal.B_serie
            drIDE("nNF") = pNotaFiscal.B_nNF
            drIDE("dhEmi") = pNotaFiscal.B_dhEmi
            ' An empty exit/entry date leaves the column DBNull instead of writing an empty
            ' string; dhCont and xJust below follow the same rule.
            If pNotaFiscal.B_dhSaiEnt <> String.Empty Then
                drIDE("dhSaiEnt") = pNotaFiscal.B_dhSaiEnt
            End If
            drIDE("tpNF") = pNotaFiscal.B_tpNF
            drIDE("idDest") = pNotaFiscal.B_idDest
            drIDE("cMunFG") = pNotaFiscal.B_cMunFG
            drIDE("tpImp") = pNotaFiscal.B_tpImp
            drIDE("tpEmis") = pNotaFiscal.B_tpEmis
            drIDE("cDV") = pNotaFiscal.B_cDV
            drIDE("tpAmb") = pNotaFiscal.B_tpAmb
            drIDE("finNFe") = pNotaFiscal.B_finNFe
            drIDE("indFinal") = pNotaFiscal.B_indFinal
            drIDE("indPres") = pNotaFiscal.B_indPres
            drIDE("procEmi") = pNotaFiscal.B_procEmi
            drIDE("indIntermed") = pNotaFiscal.B_indIntermed
            drIDE("verProc") = pNotaFiscal.B_verProc
            If pNotaFiscal.B_dhCont <> String.Empty Then
                drIDE("dhCont") = pNotaFiscal.B_dhCont
            End If
            If pNotaFiscal.B_xJust <> String.Empty Then
                drIDE("xJust") = pNotaFiscal.B_xJust
            End If
            pdsNFe.Tables("ide").Rows.Add(drIDE)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteB_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    'Grupo "BA" - NF referenciada
    Private Sub ConverteBA_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        ' Adds an NFref row that carries only its link ids (ide_Id 0, NFref_Id 1) and no reference
        ' content of its own.
        Try
            Dim drNFref As DataRow
            drNFref = pdsNFe.Tables("NFref").NewRow
            drNFref("ide_Id") = 0
            drNFref("NFref_Id") = 1
            pdsNFe.Tables("NFref").Rows.Add(drNFref)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one NFref row holding a referenced access key. piItem only selects the NotaRef entry;
    ''' every call writes NFref_Id 1, so repeated calls give several rows sharing that id.
    ''' </summary>
    Private Sub ConverteBA02_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFref As DataRow
            drNFref = pdsNFe.Tables("NFref").NewRow
            drNFref("ide_Id") = 0
            drNFref("NFref_Id") = 1
            drNFref("refNFe") = pNotaFiscal.NotaRef(piItem).BA02_refNFe
            pdsNFe.Tables("NFref").Rows.Add(drNFref)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA02_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    'Grupo "BA03" - NF referenciada
    Private Sub ConverteBA03_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        ' Adds a refNF row copied from the single set of BA03 properties on the model, linked to
        ' NFref_Id 1.
        Try
            Dim drRefNF As DataRow
            drRefNF = pdsNFe.Tables("refNF").NewRow

            drRefNF("NFref_Id") = 1

            drRefNF("cUF") = pNotaFiscal.BA03_cUF
            drRefNF("AAMM") = pNotaFiscal.BA03_AAMM
            drRefNF("CNPJ") = pNotaFiscal.BA03_CNPJ
            drRefNF("mod") = pNotaFiscal.BA03_mod
            drRefNF("serie") = pNotaFiscal.BA03_serie
            drRefNF("nNF") = pNotaFiscal.BA03_nNF

            pdsNFe.Tables("refNF").Rows.Add(drRefNF)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA03_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    'Grupo "BA10" Notas Rurais referenciada
    Private Sub ConverteBA10_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        ' Adds a refNFP row linked to NFref_Id 1. CNPJ and CPF depend on the separate BA13 and
        ' BA14 markers; the two checks are independent, so both columns are written when both
        ' markers are non-empty.
        Try
            Dim drRefNFP As DataRow
            drRefNFP = pdsNFe.Tables("refNFP").NewRow

            drRefNFP("NFref_Id") = 1

            drRefNFP("cUF") = pNotaFiscal.BA10_cUF
            drRefNFP("AAMM") = pNotaFiscal.BA10_AAMM
            drRefNFP("IE") = pNotaFiscal.BA10_IE
            drRefNFP("mod") = pNotaFiscal.BA10_mod
            drRefNFP("serie") = pNotaFiscal.BA10_serie
            drRefNFP("nNF") = pNotaFiscal.BA10_nNF
            If pNotaFiscal.BA13_Grupo <> String.Empty Then
                drRefNFP("CNPJ") = pNotaFiscal.BA13_CNPJ
            End If
            If pNotaFiscal.BA14_Grupo <> String.Empty Then
                drRefNFP("CPF") = pNotaFiscal.BA14_CPF
            End If
            pdsNFe.Tables("refNFP").Rows.Add(drRefNFP)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA10_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    'Grupo "BA19" - Chva de acesso do CTe
    Private Sub ConverteBA19_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        ' Adds a refCTe row holding the model's single BA19 key, linked to NFref_Id 1.
        Try
            Dim drRefCT As DataRow
            drRefCT = pdsNFe.Tables("refCTe").NewRow
            drRefCT("NFref_Id") = 1
            drRefCT("refCTe") = pNotaFiscal.BA19_refCTe
            pdsNFe.Tables("refCTe").Rows.Add(drRefCT)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA19_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub


    'Novas tag para nota fiscal
    Private Sub ConverteBA20_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        ' Adds a matching pair of rows, one in NFref and one in refECF, both keyed piItem + 1:
        ' piItem 0 gives id 1, piItem 2 gives id 3. With piItem 0 the id equals the fixed 1 used
        ' by the other NFref-related converters.
        Try
            Dim drRefNfe As DataRow
            drRefNfe = pdsNFe.Tables("NFref").NewRow
            drRefNfe("ide_Id") = 0
            drRefNfe("NFref_Id") = piItem + 1
            pdsNFe.Tables("NFref").Rows.Add(drRefNfe)

            Dim drRefECF As DataRow
            drRefECF = pdsNFe.Tables("refECF").NewRow
            drRefECF("NFRef_Id") = piItem + 1
            drRefECF("mod") = pNotaFiscal.NotaRef2D(piItem).BA20_mod
            drRefECF("nECF") = pNotaFiscal.NotaRef2D(piItem).BA20_nECF
            drRefECF("nCOO") = pNotaFiscal.NotaRef2D(piItem).BA20_nCOO
            pdsNFe.Tables("refECF").Rows.Add(drRefECF)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteBA20_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the single emit row with emit_Id 0, the id the enderEmit row uses to point back to
    ''' it. Name, IE and CRT are always written; the other fields only when non-empty.
    ''' </summary>
    Private Sub ConverteC_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drEMIT As DataRow
            drEMIT = pdsNFe.Tables("emit").NewRow
            drEMIT("emit_Id") = 0
            drEMIT("infNFe_Id") = 0
            drEMIT("xNome") = pNotaFiscal.C_xNome
            If pNotaFiscal.C_xFant <> String.Empty Then
                drEMIT("xFant") = pNotaFiscal.C_xFant
            End If
            drEMIT("IE") = pNotaFiscal.C_IE
            If pNotaFiscal.C_IEST <> String.Empty Then
                drEMIT("IEST") = pNotaFiscal.C_IEST
            End If
            If pNotaFiscal.C_IM <> String.Empty Then
                drEMIT("IM") = pNotaFiscal.C_IM
            End If
            If pNotaFiscal.C_CNAE <> String.Empty Then
                drEMIT("CNAE") = pNotaFiscal.C_CNAE
            End If
            drEMIT("CRT") = pNotaFiscal.C_CRT
            ' CNPJ and CPF follow the C02 and C02a group markers rather than whether the values
            ' themselves are empty; both checks run independently.
            If pNotaFiscal.C02_Grupo <> String.Empty Then
                drEMIT("CNPJ") = pNotaFiscal.C02_CNPJ
            End If
            If pNotaFiscal.C02a_Grupo <> String.Empty Then
                drEMIT("CPF") = pNotaFiscal.C02a_CPF
            End If
            pdsNFe.Tables("emit").Rows.Add(drEMIT)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteC_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Creates the issuer address row, linked to the emit row through emit_Id 0. Street, number,
    ''' district, municipality code and UF are always copied; the rest are optional.
    ''' </summary>
    Private Sub ConverteC05_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drEnderEmit As DataRow
            drEnderEmit = pdsNFe.Tables("enderEmit").NewRow
            drEnderEmit("emit_Id") = 0
            drEnderEmit("xLgr") = pNotaFiscal.C05_xLgr
            drEnderEmit("nro") = pNotaFiscal.C05_nro
            If pNotaFiscal.C05_xCpl <> String.Empty Then
                drEnderEmit("xCpl") = pNotaFiscal.C05_xCpl
            End If
            drEnderEmit("xBairro") = pNotaFiscal.C05_xBairro
            drEnderEmit("cMun") = pNotaFiscal.C05_cMun
            If pNotaFiscal.C05_xMun <> String.Empty Then
                drEnderEmit("xMun") = pNotaFiscal.C05_xMun
            End If
            drEnderEmit("UF") = pNotaFiscal.C05_UF
            If pNotaFiscal.C05_CEP > 0 Then
                ' Left-pads the CEP to eight digits. Eight zeros are placed in front of the
                ' number's text, and Substring(length, 8) then keeps the last eight characters.
                ' Example: CEP 1310100 has 7 digits, so "00000000" & "1310100" is 15 characters
                ' and Substring(7, 8) gives "01310100".
                drEnderEmit("CEP") = Convert.ToString("00000000" & Convert.ToString(pNotaFiscal.C05_CEP)).Substring(Convert.ToString(pNotaFiscal.C05_CEP).Length, 8)
            End If
            ' Country code and phone are numeric and are written only when greater than zero, so a
            ' zero or negative value leaves the column DBNull.
            If pNotaFiscal.C05_cPais > 0 Then
                drEnderEmit("cPais") = pNotaFiscal.C05_cPais
            End If
            If pNotaFiscal.C05_xPais <> String.Empty Then
                drEnderEmit("xPais") = pNotaFiscal.C05_xPais
            End If
            If pNotaFiscal.C05_fone > 0 Then
                drEnderEmit("fone") = pNotaFiscal.C05_fone
            End If
            pdsNFe.Tables("enderEmit").Rows.Add(drEnderEmit)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteC05_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the avulsa row from the D fields. No link id column is set on this row, unlike the
    ''' other rows built here.
    ''' </summary>
    Private Sub ConverteD_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drAvulsa As DataRow
            drAvulsa = pdsNFe.Tables("avulsa").NewRow
            drAvulsa("CNPJ") = pNotaFiscal.D_CNPJ
            drAvulsa("xOrgao") = pNotaFiscal.D_xOrgao
            drAvulsa("matr") = pNotaFiscal.D_matr
            drAvulsa("xAgente") = pNotaFiscal.D_xAgente
            drAvulsa("fone") = pNotaFiscal.D_fone
            drAvulsa("UF") = pNotaFiscal.D_UF
            drAvulsa("nDAR") = pNotaFiscal.D_nDAR
            ' The custom format gives a fixed year-month-day text, so 5 March 2021 is written as
            ' "2021-03-05" whatever the current culture is.
            drAvulsa("dEmi") = pNotaFiscal.D_dEmi.ToString("yyyy-MM-dd")
            ' Invariant formatting keeps a dot as the decimal separator, so a value of 150.75 is
            ' written as "150.75" and not "150,75".
            drAvulsa("vDAR") = pNotaFiscal.D_vDAR.ToString(System.Globalization.CultureInfo.InvariantCulture())
            drAvulsa("repEmi") = pNotaFiscal.D_repEmi
            ' A Date that was never set keeps the default year 1, so Year > 1 treats that default
            ' as "no payment date" and leaves dPag DBNull.
            If pNotaFiscal.D_dPag.Year > 1 Then
                drAvulsa("dPag") = pNotaFiscal.D_dPag.ToString("yyyy-MM-dd")
            End If
            pdsNFe.Tables("avulsa").Rows.Add(drAvulsa)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteD_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the single dest row with dest_Id 0 under infNFe 0. xNome, IE and indIEDest are
    ''' always written; IM, ISUF and email only when non-empty.
    ''' </summary>
    Private Sub ConverteE_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drDEST As DataRow
            drDEST = pdsNFe.Tables("dest").NewRow
            drDEST("infNFe_Id") = 0
            drDEST("dest_Id") = 0
            drDEST("xNome") = pNotaFiscal.E_xNome
            drDEST("IE") = pNotaFiscal.E_IE
            drDEST("indIEDest") = pNotaFiscal.E_indIEDest
            ' IM is written for the recipient only when it has a value, like the issuer's IM.
            If pNotaFiscal.E_IM <> String.Empty Then
                drDEST("IM") = pNotaFiscal.E_IM
            End If
            If pNotaFiscal.E_ISUF <> String.Empty Then
                drDEST("ISUF") = pNotaFiscal.E_ISUF
            End If
            ' CNPJ, CPF and idEstrangeiro each follow their own group marker (E02, E03, E03a), so
            ' the row gets whichever identifiers the model flags, checked independently.
            If pNotaFiscal.E02_Grupo <> String.Empty Then
                drDEST("CNPJ") = pNotaFiscal.E02_CNPJ
            End If
            If pNotaFiscal.E03_Grupo <> String.Empty Then
                drDEST("CPF") = pNotaFiscal.E03_CPF
            End If
            If pNotaFiscal.E03a_Grupo <> String.Empty Then
                drDEST("idEstrangeiro") = pNotaFiscal.E03a_idEstrangeiro
            End If
            If pNotaFiscal.E_email <> String.Empty Then
                drDEST("email") = pNotaFiscal.E_email
            End If
            pdsNFe.Tables("dest").Rows.Add(drDEST)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteE_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the recipient address row, linked to the dest row through dest_Id 0, with the same
    ''' optional-field rules as the issuer address.
    ''' </summary>
    Private Sub ConverteE05_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drEnderDest As DataRow
            drEnderDest = pdsNFe.Tables("enderDest").NewRow
            drEnderDest("dest_Id") = 0
            drEnderDest("xLgr") = pNotaFiscal.E05_xLgr
            drEnderDest("nro") = pNotaFiscal.E05_nro
            If pNotaFiscal.E05_xCpl <> String.Empty Then
                drEnderDest("xCpl") = pNotaFiscal.E05_xCpl
            End If
            drEnderDest("xBairro") = pNotaFiscal.E05_xBairro
            drEnderDest("cMun") = pNotaFiscal.E05_cMun
            If pNotaFiscal.E05_xMun <> String.Empty Then
                drEnderDest("xMun") = pNotaFiscal.E05_xMun
            End If
            drEnderDest("UF") = pNotaFiscal.E05_UF
            If pNotaFiscal.E05_CEP > 0 Then
                ' Same eight-digit padding as the issuer CEP. Example: an 8-digit CEP 70040010
                ' gives "0000000070040010", and Substring(8, 8) returns "70040010" unchanged.
                drEnderDest("CEP") = Convert.ToString("00000000" & Convert.ToString(pNotaFiscal.E05_CEP)).Substring(Convert.ToString(pNotaFiscal.E05_CEP).Length, 8)
            End If
            If pNotaFiscal.E05_cPais > 0 Then
                drEnderDest("cPais") = pNotaFiscal.E05_cPais
            End If
            If pNotaFiscal.E05_xPais <> String.Empty Then
                drEnderDest("xPais") = pNotaFiscal.E05_xPais
            End If
            ' A phone of zero or less counts as absent and leaves the fone column DBNull; cPais
            ' above follows the same rule.
            If pNotaFiscal.E05_fone > 0 Then
                drEnderDest("fone") = pNotaFiscal.E05_fone
            End If
            pdsNFe.Tables("enderDest").Rows.Add(drEnderDest)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteE05_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

End Class
