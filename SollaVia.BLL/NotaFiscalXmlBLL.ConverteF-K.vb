' Copies sections of a NotaFiscalInfo model into rows of a DataSet supplied by the caller, whose
' tables are named after the invoice's XML groups: withdrawal and delivery places, authorized XML
' access, items, products, import and export declarations, batches, vehicles and medicines. Each
' routine builds one row with NewRow, fills its columns and appends it with Rows.Add, so the
' DataSet must already contain every named table and column. Item-level routines receive an index
' into ItensNF and store it as det_Id or prod_Id. Nested routines build string keys from their
' indices, so rows added by separate calls link through these shared key values. Optional fields
' are skipped when empty or not positive, which leaves the column unset.
Partial Public Class NotaFiscalXmlBLL

#Region "Conversao Estruturas Nota Fiscal -> XML"

    ''' <summary>
    ''' Fills one "retirada" row from the F-prefixed properties. Calling it twice adds a second row.
    ''' </summary>
    Private Sub ConverteF_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("retirada").NewRow

            ' CNPJ is written only when the F02 group marker is non-empty, not when the CNPJ value
            ' itself is. The CPF line below follows the same pattern with F02a.
            If pNotaFiscal.F02_Grupo <> String.Empty Then NewRow("CNPJ") = pNotaFiscal.F02_CNPJ
            If pNotaFiscal.F02a_Grupo <> String.Empty Then NewRow("CPF") = pNotaFiscal.F02a_CPF
            If pNotaFiscal.F_xNome <> String.Empty Then NewRow("xNome") = pNotaFiscal.F_xNome
            ' Street, number, district, municipality code and name, and UF are written
            ' unconditionally, even when empty. Every other column in this row is optional.
            NewRow("xLgr") = pNotaFiscal.F_xLgr
            NewRow("nro") = pNotaFiscal.F_nro
            If pNotaFiscal.F_xCpl <> String.Empty Then NewRow("xCpl") = pNotaFiscal.F_xCpl
            NewRow("xBairro") = pNotaFiscal.F_xBairro
            NewRow("cMun") = pNotaFiscal.F_cMun
            NewRow("xMun") = pNotaFiscal.F_xMun
            NewRow("UF") = pNotaFiscal.F_UF
            If pNotaFiscal.F_CEP <> String.Empty Then NewRow("CEP") = pNotaFiscal.F_CEP
            If pNotaFiscal.F_cPais <> String.Empty Then NewRow("cPais") = pNotaFiscal.F_cPais
            If pNotaFiscal.F_xPais <> String.Empty Then NewRow("xPais") = pNotaFiscal.F_xPais
            If pNotaFiscal.F_fone <> String.Empty Then NewRow("fone") = pNotaFiscal.F_fone
            If pNotaFiscal.F_email <> String.Empty Then NewRow("email") = pNotaFiscal.F_email
            If pNotaFiscal.F_IE <> String.Empty Then NewRow("IE") = pNotaFiscal.F_IE

            ' The row joins the table only here, so an exception in any assignment above leaves
            ' the table unchanged and the detached row is dropped.
            pdsNFe.Tables("retirada").Rows.Add(NewRow)

        Catch Excecao As Exception
            ' Any failure, such as an unknown table or column name, is rethrown as a plain
            ' Exception. Its message carries the routine name, Err.Number and the original message
            ' text.
            Throw New Exception("Sub: ConverteF_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the "entrega" table the same way ConverteF_XML fills "retirada", reading the
    ''' G-prefixed properties with the same required and optional columns.
    ''' </summary>
    Private Sub ConverteG_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("entrega").NewRow

            ' As with retirada, CNPJ and CPF are gated on the G02 and G02a group markers rather
            ' than on the values themselves.
            If pNotaFiscal.G02_Grupo <> String.Empty Then NewRow("CNPJ") = pNotaFiscal.G02_CNPJ
            If pNotaFiscal.G02a_Grupo <> String.Empty Then NewRow("CPF") = pNotaFiscal.G02a_CPF
            If pNotaFiscal.G_xNome <> String.Empty Then NewRow("xNome") = pNotaFiscal.G_xNome
            NewRow("xLgr") = pNotaFiscal.G_xLgr
            NewRow("nro") = pNotaFiscal.G_nro
            If pNotaFiscal.G_xCpl <> String.Empty Then NewRow("xCpl") = pNotaFiscal.G_xCpl
            NewRow("xBairro") = pNotaFiscal.G_xBairro
            NewRow("cMun") = pNotaFiscal.G_cMun
            NewRow("xMun") = pNotaFiscal.G_xMun
            NewRow("UF") = pNotaFiscal.G_UF
            If pNotaFiscal.G_CEP <> String.Empty Then NewRow("CEP") = pNotaFiscal.G_CEP
            If pNotaFiscal.G_cPais <> String.Empty Then NewRow("cPais") = pNotaFiscal.G_cPais
            If pNotaFiscal.G_xPais <> String.Empty Then NewRow("xPais") = pNotaFiscal.G_xPais
            If pNotaFiscal.G_fone <> String.Empty Then NewRow("fone") = pNotaFiscal.G_fone
            If pNotaFiscal.G_email <> String.Empty Then NewRow("email") = pNotaFiscal.G_email
            If pNotaFiscal.G_IE <> String.Empty Then NewRow("IE") = pNotaFiscal.G_IE

            pdsNFe.Tables("entrega").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteG_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "autXML" row per call, taken from the AutAcessoXML entry at index piItem.
    ''' </summary>
    Private Sub ConverteGA_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("autXML").NewRow

            ' infNFe_Id is fixed at 0, the same parent key that det rows receive, so every
            ' authorization row points to one parent.
            NewRow("infNFe_Id") = 0
            If pNotaFiscal.AutAcessoXML(piItem).GA02_Grupo <> String.Empty Then NewRow("CNPJ") = pNotaFiscal.AutAcessoXML(piItem).GA02_CNPJ
            ' CNPJ is gated on the GA02 group marker, but CPF is gated on its own value. If both
            ' pass, both columns are filled.
            If pNotaFiscal.AutAcessoXML(piItem).GA03_CPF <> String.Empty Then NewRow("CPF") = pNotaFiscal.AutAcessoXML(piItem).GA03_CPF

            pdsNFe.Tables("autXML").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteGA_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the "det" row for item piItem. Its det_Id is the link that the prod row from
    ''' ConverteI_XML reuses.
    ''' </summary>
    Private Sub ConverteH_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("det").NewRow

            NewRow("nItem") = pNotaFiscal.ItensNF(piItem).H_nItem
            If pNotaFiscal.ItensNF(piItem).H_infAdProd <> String.Empty Then NewRow("infAdProd") = pNotaFiscal.ItensNF(piItem).H_infAdProd
            NewRow("infNFe_Id") = 0
            ' det_Id takes the item index, not H_nItem. For example, index 2 gives det_Id 2, and
            ' the prod row for the same index also gets det_Id 2.
            NewRow("det_Id") = piItem

            pdsNFe.Tables("det").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteH_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the "prod" row for item piItem. The index is written as both det_Id and prod_Id, so
    ''' this row links up to its det row and down to the DI, detExport, rastro, veicProd and med
    ''' rows, which all store the same index as prod_Id.
    ''' </summary>
    Private Sub ConverteI_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("prod").NewRow

            NewRow("det_Id") = piItem
            NewRow("prod_Id") = piItem
            NewRow("cProd") = pNotaFiscal.ItensNF(piItem).I_cProd

            ' A single space, rather than an empty string, gives the column a value. The next line
            ' replaces it when the item has an EAN.
            NewRow("cEAN") = " " ' Se não tiver ean gravo um vazio pois o XML deste célula é obrigatório
            If pNotaFiscal.ItensNF(piItem).I_cEAN <> String.Empty Then NewRow("cEAN") = pNotaFiscal.ItensNF(piItem).I_cEAN

            NewRow("xProd") = pNotaFiscal.ItensNF(piItem).I_xProd
            NewRow("NCM") = pNotaFiscal.ItensNF(piItem).I_NCM
            If pNotaFiscal.ItensNF(piItem).I_CEST <> String.Empty Then NewRow("CEST") = pNotaFiscal.ItensNF(piItem).I_CEST
            If pNotaFiscal.ItensNF(piItem).I_EXTIPI <> String.Empty Then NewRow("EXTIPI") = pNotaFiscal.ItensNF(piItem).I_EXTIPI
            NewRow("CFOP") = pNotaFiscal.ItensNF(piItem).I_CFOP
            NewRow("uCom") = pNotaFiscal.ItensNF(piItem).I_uCom
            ' Quantities and amounts are formatted with InvariantCulture, so the decimal separator
            ' is always a period. For example, 1234.5 becomes "1234.5" even under a pt-BR thread
            ' culture, which would otherwise produce "1234,5".
            NewRow("qCom") = pNotaFiscal.ItensNF(piItem).I_qCom.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("vUnCom") = pNotaFiscal.ItensNF(piItem).I_vUnCom.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("vProd") = pNotaFiscal.ItensNF(piItem).I_vProd.ToString(Globalization.CultureInfo.InvariantCulture)

            NewRow("cEANTrib") = " " ' Se não tiver ean gravo um vazio pois o XML deste célula é obrigatório
            If pNotaFiscal.ItensNF(piItem).I_cEANTrib <> String.Empty Then NewRow("cEANTrib") = pNotaFiscal.ItensNF(piItem).I_cEANTrib

            NewRow("uTrib") = pNotaFiscal.ItensNF(piItem).I_uTrib
            NewRow("qTrib") = pNotaFiscal.ItensNF(piItem).I_qTrib.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("vUnTrib") = pNotaFiscal.ItensNF(piItem).I_vUnTrib.ToString(Globalization.CultureInfo.InvariantCulture)
            ' Freight, insurance, discount and other charges are written only when greater than
            ' zero. Zero or negative values leave the column unset.
            If pNotaFiscal.ItensNF(piItem).I_vFrete > 0 Then NewRow("vFrete") = pNotaFiscal.ItensNF(piItem).I_vFrete.ToString(Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).I_vSeg > 0 Then NewRow("vSeg") = pNotaFiscal.ItensNF(piItem).I_vSeg.ToString(Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).I_vDesc > 0 Then NewRow("vDesc") = pNotaFiscal.ItensNF(piItem).I_vDesc.ToString(Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).I_vOutro > 0 Then NewRow("vOutro") = pNotaFiscal.ItensNF(piItem).I_vOutro.ToString(Globalization.CultureInfo.InvariantCulture)
            ' indTot is always written, taken directly from the model.
            NewRow("indTot") = pNotaFiscal.ItensNF(piItem).I_indTot
            If pNotaFiscal.ItensNF(piItem).I_xPed <> String.Empty Then NewRow("xPed") = pNotaFiscal.ItensNF(piItem).I_xPed
            ' The order item number and the RECOPI number are written only when positive. xPed and
            ' nFCI are written only when non-empty.
            If pNotaFiscal.ItensNF(piItem).I_nItemPed > 0 Then NewRow("nItemPed") = pNotaFiscal.ItensNF(piItem).I_nItemPed
            If pNotaFiscal.ItensNF(piItem).I_nFCI <> String.Empty Then NewRow("nFCI") = pNotaFiscal.ItensNF(piItem).I_nFCI
            If pNotaFiscal.ItensNF(piItem).LB_nRECOPI > 0 Then NewRow("nRECOPI") = pNotaFiscal.ItensNF(piItem).LB_nRECOPI

            pdsNFe.Tables("prod").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteI_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Adds one "DI" row for import declaration piDeclaracaoImportacao of item piItem, linked to
    ''' the prod row through prod_Id.
    ''' </summary>
    Private Sub ConverteI18_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer, piDeclaracaoImportacao As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("DI").NewRow

            NewRow("prod_Id") = piItem
            ' The DI key is the two indices concatenated as text, so item 3 with declaration 0
            ' gives "30". ConverteI25_XML rebuilds the same string to attach its adi rows.
            NewRow("DI_Id") = piItem.ToString & piDeclaracaoImportacao.ToString
            NewRow("nDI") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_nDI
            ' Dates are written as a four-digit year, two-digit month and two-digit day joined by
            ' hyphens, keeping only the date part of the value.
            NewRow("dDI") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_dDi.ToString("yyyy-MM-dd")
            NewRow("xLocDesemb") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_xLocDesemb
            NewRow("UFDesemb") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_UFDesemb
            NewRow("dDesemb") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_dDesemb.ToString("yyyy-MM-dd")
            NewRow("tpViaTransp") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_tpViaTransp
            ' vAFRMM is written only when positive, and CNPJ and UFTerceiro only when non-empty.
            ' All other declaration columns are always filled.
            If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_vAFRMM > 0 Then NewRow("vAFRMM") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_vAFRMM.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("tpIntermedio") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_tpIntermedio
            If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_CNPJ <> String.Empty Then NewRow("CNPJ") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_CNPJ
            If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_UFTerceiro <> String.Empty Then NewRow("UFTerceiro") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_UFTerceiro
            NewRow("cExportador") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).I18_cExportador

            pdsNFe.Tables("DI").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteI18_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "adi" row for addition piAdicoes of the given declaration and item. It stores no
    ''' prod_Id, only the DI key.
    ''' </summary>
    Private Sub ConverteI25_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer, piDeclaracaoImportacao As Integer, piAdicoes As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("adi").NewRow

            ' This key must equal the DI_Id built in ConverteI18_XML for the same item and
            ' declaration indices, or the addition is not tied to its declaration.
            NewRow("DI_Id") = piItem.ToString & piDeclaracaoImportacao.ToString
            NewRow("nAdicao") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_nAdicao
            NewRow("nSeqAdic") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_nSeqAdic
            NewRow("cFabricante") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_cFabricante
            ' vDescDI is written only when positive, and nDraw only when non-empty.
            If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_vDescDI > 0 Then NewRow("vDescDI") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_vDescDI.ToString(Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_nDraw <> String.Empty Then NewRow("nDraw") = pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(piDeclaracaoImportacao).Adicoes(piAdicoes).I25_nDraw

            pdsNFe.Tables("adi").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteI25_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "detExport" row for export declaration piDeclaracaoExportacao of item piItem. Here
    ''' nDraw is written unconditionally.
    ''' </summary>
    Private Sub ConverteI50_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer, piDeclaracaoExportacao As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("detExport").NewRow

            NewRow("prod_Id") = piItem
            ' This key is built the same way as DI_Id, so item 1 with declaration 4 gives "14".
            ' ConverteI52_XML repeats the construction to link its exportInd rows.
            NewRow("detExport_Id") = piItem.ToString & piDeclaracaoExportacao.ToString
            NewRow("nDraw") = pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(piDeclaracaoExportacao).I50_nDraw

            pdsNFe.Tables("detExport").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteI50_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "exportInd" row for indirect-export entry piExpInd under the given export
    ''' declaration and item. It is linked only through detExport_Id.
    ''' </summary>
    Private Sub ConverteI52_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer, piDeclaracaoExportacao As Integer, piExpInd As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("exportInd").NewRow

            NewRow("detExport_Id") = piItem.ToString & piDeclaracaoExportacao.ToString
            NewRow("nRE") = pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(piDeclaracaoExportacao).ExpIndireta(piExpInd).I52_nRE
            NewRow("chNFe") = pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(piDeclaracaoExportacao).ExpIndireta(piExpInd).I52_chNFe
            ' All three indirect-export fields are written unconditionally. qExport uses the
            ' invariant decimal format.
            NewRow("qExport") = pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(piDeclaracaoExportacao).ExpIndireta(piExpInd).I52_qExport.ToString(Globalization.CultureInfo.InvariantCulture)

            pdsNFe.Tables("exportInd").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteI52_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "rastro" batch row for item piItem from the item's I80 properties. The row depends
    ''' only on piItem, so repeated calls for one item add identical rows.
    ''' </summary>
    Private Sub ConverteI80_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("rastro").NewRow

            NewRow("prod_id") = piItem
            NewRow("nLote") = pNotaFiscal.ItensNF(piItem).I80_nLote
            NewRow("qLote") = pNotaFiscal.ItensNF(piItem).I80_qLote.ToString(Globalization.CultureInfo.InvariantCulture)
            ' Fabrication and expiry dates use the same year-month-day format as the import
            ' declaration dates.
            NewRow("dFab") = pNotaFiscal.ItensNF(piItem).I80_dFab.ToString("yyyy-MM-dd")
            NewRow("dVal") = pNotaFiscal.ItensNF(piItem).I80_dVal.ToString("yyyy-MM-dd")
            NewRow("cAgreg") = pNotaFiscal.ItensNF(piItem).I80_cAgreg

            pdsNFe.Tables("rastro").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteK_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the "veicProd" row for item piItem. Every vehicle column is written unconditionally, so
    ''' empty strings or zeros in the model reach the row unchanged.
    ''' </summary>
    Private Sub ConverteJ_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("veicProd").NewRow

            NewRow("prod_id") = piItem
            NewRow("tpOp") = pNotaFiscal.ItensNF(piItem).J_tpOp
            NewRow("chassi") = pNotaFiscal.ItensNF(piItem).J_chassi
            NewRow("cCor") = pNotaFiscal.ItensNF(piItem).J_cCor
            NewRow("xCor") = pNotaFiscal.ItensNF(piItem).J_xCor
            NewRow("pot") = pNotaFiscal.ItensNF(piItem).J_pot
            NewRow("cilin") = pNotaFiscal.ItensNF(piItem).J_cilin
            ' Weights, paint type and capacity are passed through InvariantCulture formatting. The
            ' other fields are assigned directly and converted to each column's DataType by the
            ' row.
            NewRow("pesoL") = pNotaFiscal.ItensNF(piItem).J_pesoL.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("pesoB") = pNotaFiscal.ItensNF(piItem).J_pesoB.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("nSerie") = pNotaFiscal.ItensNF(piItem).J_nSerie
            NewRow("tpComb") = pNotaFiscal.ItensNF(piItem).J_tpComb
            NewRow("nMotor") = pNotaFiscal.ItensNF(piItem).J_nMotor
            NewRow("CMT") = pNotaFiscal.ItensNF(piItem).J_CMT
            NewRow("dist") = pNotaFiscal.ItensNF(piItem).J_dist
            NewRow("anoMod") = pNotaFiscal.ItensNF(piItem).J_anoMod
            NewRow("anoFab") = pNotaFiscal.ItensNF(piItem).J_anoFab
            NewRow("tpPint") = pNotaFiscal.ItensNF(piItem).J_tpPint.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("tpVeic") = pNotaFiscal.ItensNF(piItem).J_tpVeic
            NewRow("espVeic") = pNotaFiscal.ItensNF(piItem).J_espVeic
            NewRow("VIN") = pNotaFiscal.ItensNF(piItem).J_VIN
            NewRow("condVeic") = pNotaFiscal.ItensNF(piItem).J_condVeic
            NewRow("cMod") = pNotaFiscal.ItensNF(piItem).J_cMod
            NewRow("cCorDENATRAN") = pNotaFiscal.ItensNF(piItem).J_cCorDENATRAN
            NewRow("lota") = pNotaFiscal.ItensNF(piItem).J_lota.ToString(Globalization.CultureInfo.InvariantCulture)
            NewRow("tpRest") = pNotaFiscal.ItensNF(piItem).J_tpRest

            pdsNFe.Tables("veicProd").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteJ_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the "med" row for item piItem. Only xMotivoIsencao is optional; cProdAnvisa and vPMC
    ''' are always written.
    ''' </summary>
    Private Sub ConverteK_XML(pNotaFiscal As Modelos.NotaFiscalInfo, pdsNFe As DataSet, piItem As Integer)
        Try
            Dim NewRow As DataRow

            NewRow = pdsNFe.Tables("med").NewRow

            NewRow("prod_id") = piItem
            NewRow("cProdAnvisa") = pNotaFiscal.ItensNF(piItem).K_cProdAnvisa
            If pNotaFiscal.ItensNF(piItem).K_xMotivoIsencao <> String.Empty Then NewRow("xMotivoIsencao") = pNotaFiscal.ItensNF(piItem).K_xMotivoIsencao
            ' Unlike the optional prod amounts, vPMC is written even when zero, using the
            ' invariant decimal format.
            NewRow("vPMC") = pNotaFiscal.ItensNF(piItem).K_vPMC.ToString(Globalization.CultureInfo.InvariantCulture)

            pdsNFe.Tables("med").Rows.Add(NewRow)

        Catch Excecao As Exception
            Throw New Exception("Sub: ConverteK_XML - Número: " & Err.Number & " - Descrição: " & Excecao.Message)
        End Try
    End Sub

#End Region

End Class
