' Builds the IBS/CBS totals block of a nota fiscal, first as DataSet tables and then as XML
' elements. EnsureSchemaTotais and WireTotalsHierarchyAndHideTechCols shape tables total,
' IBSCBSTot, gIBS_Tot, gIBSUF_Tot, gIBSMun_Tot, gCBS_Tot and gMono_Tot into a tree joined by
' integer ID columns and nested DataRelations. As a result, DataSet XML output places child rows
' inside their parents and, after the wiring, leaves the ID columns out. On the XmlDocument side,
' RenameTotalsNodesToXsd turns each *_Tot element into the same name without the suffix, and
' ReorderTotals then sorts the children of IBSCBSTot and gIBS. ReorderTotals looks only for the
' renamed names, so renaming has to run first.
Imports System.Xml
Imports System.Xml.Serialization
Imports DevExpress.XtraReports.UI
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalXmlBLL
    ''' <summary>
    ''' Adds the child key column with the parent key's type when it is missing, then replaces any
    ''' relation named relName with a new one. Passing False as createConstraints adds no unique or
    ''' foreign-key constraint, so child rows whose key matches no parent are accepted. Nested makes
    ''' DataSet XML output write child rows inside the parent row's element.
    ''' </summary>
    Private Sub EnsureRelNested(ds As DataSet, relName As String,
                                parent As DataTable, parentPk As String,
                                child As DataTable, childFk As String)
        If Not child.Columns.Contains(childFk) Then
            child.Columns.Add(childFk, parent.Columns(parentPk).DataType)
        End If
        ' DataRelationCollection.Add rejects a duplicate name, so dropping the old relation first
        ' lets this run more than once on the same DataSet.
        If ds.Relations.Contains(relName) Then ds.Relations.Remove(relName)
        Dim rel = New DataRelation(relName, parent.Columns(parentPk), child.Columns(childFk), False)
        rel.Nested = True
        ds.Relations.Add(rel)
    End Sub
    ''' <summary>
    ''' Declares the totals tree with IBSCBSTot at the root, gIBS_Tot, gCBS_Tot and gMono_Tot below
    ''' it, and gIBSUF_Tot and gIBSMun_Tot below gIBS_Tot. Every amount column is String, and each
    ''' child key column takes its type from the parent key through EnsureRelNested.
    ''' </summary>
    Public Sub EnsureSchemaTotais(ds As DataSet)
        Dim totTot = EnsureTable(ds, "IBSCBSTot")
        EnsurePk(totTot, "IBSCBSTot_Id")
        If Not totTot.Columns.Contains("vBCIBSCBS") Then
            EnsureCol(totTot, "vBCIBSCBS", GetType(String), MappingType.Element)
        End If

        Dim gIBS = EnsureTable(ds, "gIBS_Tot")
        EnsurePk(gIBS, "gIBS_Id")
        EnsureCol(gIBS, "vIBS", GetType(String), MappingType.Element)
        EnsureCol(gIBS, "vCredPres", GetType(String), MappingType.Element)
        EnsureCol(gIBS, "vCredPresCondSus", GetType(String), MappingType.Element)
        EnsureRelNested(ds, "IBSCBSTot_gIBS_Tot", totTot, "IBSCBSTot_Id", gIBS, "IBSCBSTot_Id")

        Dim ibsUF = EnsureTable(ds, "gIBSUF_Tot")
        EnsurePk(ibsUF, "gIBSUF_Id")
        EnsureCol(ibsUF, "vDif", GetType(String), MappingType.Element)
        EnsureCol(ibsUF, "vDevTrib", GetType(String), MappingType.Element)
        EnsureCol(ibsUF, "vIBSUF", GetType(String), MappingType.Element)
        EnsureRelNested(ds, "gIBS_Tot_gIBSUF_Tot", gIBS, "gIBS_Id", ibsUF, "gIBS_Id")

        Dim ibsMun = EnsureTable(ds, "gIBSMun_Tot")
        EnsurePk(ibsMun, "gIBSMun_Id")
        EnsureCol(ibsMun, "vDif", GetType(String), MappingType.Element)
        EnsureCol(ibsMun, "vDevTrib", GetType(String), MappingType.Element)
        EnsureCol(ibsMun, "vIBSMun", GetType(String), MappingType.Element)
        EnsureRelNested(ds, "gIBS_Tot_gIBSMun_Tot", gIBS, "gIBS_Id", ibsMun, "gIBS_Id")

        Dim cbsT = EnsureTable(ds, "gCBS_Tot")
        EnsurePk(cbsT, "gCBS_Id")
        EnsureCol(cbsT, "vDif", GetType(String), MappingType.Element)
        EnsureCol(cbsT, "vDevTrib", GetType(String), MappingType.Element)
        EnsureCol(cbsT, "vCBS", GetType(String), MappingType.Element)
        EnsureCol(cbsT, "vCredPres", GetType(String), MappingType.Element)
        EnsureCol(cbsT, "vCredPresCondSus", GetType(String), MappingType.Element)
        EnsureRelNested(ds, "IBSCBSTot_gCBS_Tot", totTot, "IBSCBSTot_Id", cbsT, "IBSCBSTot_Id")

        Dim mono = EnsureTable(ds, "gMono_Tot")
        EnsurePk(mono, "gMono_Id")
        EnsureCol(mono, "vIBSMono", GetType(String), MappingType.Element)
        EnsureCol(mono, "vCBSMono", GetType(String), MappingType.Element)
        EnsureCol(mono, "vIBSMonoReten", GetType(String), MappingType.Element)
        EnsureCol(mono, "vCBSMonoReten", GetType(String), MappingType.Element)
        EnsureCol(mono, "vIBSMonoRet", GetType(String), MappingType.Element)
        EnsureCol(mono, "vCBSMonoRet", GetType(String), MappingType.Element)
        EnsureRelNested(ds, "IBSCBSTot_gMono_Tot", totTot, "IBSCBSTot_Id", mono, "IBSCBSTot_Id")
    End Sub
    ''' <summary>
    ''' Regroups the parent's child elements in the sequence given by order, matching local names
    ''' case-insensitively and ignoring namespace. Unlisted elements go last in their original
    ''' order, and elements sharing a name keep their relative order. Example: children vIBS,
    ''' gIBSUF, vCredPres with order {gIBSUF, gIBSMun, vIBS, vCredPres, vCredPresCondSus} come out
    ''' as gIBSUF, vIBS, vCredPres.
    ''' </summary>
    Private Sub ReorderChildren(ByVal parent As XmlElement, ByVal order As String(), ByVal nsUri As String)
        Dim buckets As New Dictionary(Of String, List(Of XmlElement))(StringComparer.OrdinalIgnoreCase)
        For Each name In order
            buckets(name) = New List(Of XmlElement)()
        Next
        Dim misc As New List(Of XmlElement)()
        ' Text, whitespace and comment nodes are not elements, so they are skipped here and never
        ' bucketed.
        For Each n As XmlNode In parent.ChildNodes
            Dim e = TryCast(n, XmlElement)
            If e Is Nothing Then
                Continue For
            End If
            If buckets.ContainsKey(e.LocalName) Then
                buckets(e.LocalName).Add(e)
            Else
                misc.Add(e)
            End If
        Next
        ' "*" selects only element children, so non-element nodes stay in place and end up ahead
        ' of all re-appended elements. ToList copies the selection before any removal starts.
        For Each n In parent.SelectNodes("*").Cast(Of XmlNode)().ToList()
            parent.RemoveChild(n)
        Next
        For Each name In order
            ' Every name in order has a bucket, because the first loop created one per name, even
            ' when nothing matched.
            For Each e In buckets(name)
                parent.AppendChild(e)
            Next
        Next
        For Each e In misc
            parent.AppendChild(e)
        Next
    End Sub

    ' Usa apenas o TableName
    Private Function EnsureTable_Mov(ds As DataSet, name As String) As DataTable
        ' The name comparison ignores case, so asking for "Total" returns an existing "total". A
        ' new table is created with the exact given name only when nothing matches.
        Dim tb = ds.Tables.Cast(Of DataTable)().FirstOrDefault(Function(t) t.TableName.Equals(name, StringComparison.OrdinalIgnoreCase))
        If tb Is Nothing Then tb = ds.Tables.Add(name)
        Return tb
    End Function

    ''' <summary>
    ''' Turns idName into a unique auto-increment column counting 1, 2, 3… and makes it the key. New
    ''' rows then receive an ID without the caller assigning one, which
    ''' WireTotalsHierarchyAndHideTechCols relies on when it reads the ID of a row it has just
    ''' added.
    ''' </summary>
    Private Sub EnsureAutoId(t As DataTable, idName As String)
        Dim c As DataColumn
        If Not t.Columns.Contains(idName) Then
            c = t.Columns.Add(idName, GetType(Integer))
        Else
            c = t.Columns(idName)
        End If
        c.AutoIncrement = True
        c.AutoIncrementSeed = 1
        c.AutoIncrementStep = 1
        c.Unique = True
        ' An existing primary key is left untouched, so in that case idName is only unique, not
        ' the key.
        If t.PrimaryKey Is Nothing OrElse t.PrimaryKey.Length = 0 Then
            t.PrimaryKey = New DataColumn() {c}
        End If
    End Sub

    ''' <summary>
    ''' Adds the column only when it is absent. An existing column keeps its type and mapping, so
    ''' mapping affects only columns created here.
    ''' </summary>
    Private Sub EnsureCol_Mov(t As DataTable, col As String, typ As Type, Optional mapping As MappingType = MappingType.Element)
        If Not t.Columns.Contains(col) Then
            Dim dc = t.Columns.Add(col, typ)
            dc.ColumnMapping = mapping
        End If
    End Sub

    ''' <summary>
    ''' Works like EnsureRelNested: it adds the missing child key with the parent key's type and
    ''' replaces any same-named relation with a nested, constraint-free one.
    ''' </summary>
    Private Sub EnsureRelNested_Mov(ds As DataSet, relName As String, parent As DataTable, parentPk As String, child As DataTable, childFk As String)
        If Not child.Columns.Contains(childFk) Then
            child.Columns.Add(childFk, parent.Columns(parentPk).DataType)
        End If
        If ds.Relations.Contains(relName) Then ds.Relations.Remove(relName)
        Dim rel = New DataRelation(relName, parent.Columns(parentPk), child.Columns(childFk), False)
        rel.Nested = True
        ds.Relations.Add(rel)
    End Sub
    ''' <summary>
    ''' Links whatever totals rows the DataSet already holds into one tree, then hides the key
    ''' columns. A child row whose foreign key is null is attached to the first row of its parent
    ''' table. Keys are filled before relations are built, and relations before columns are hidden.
    ''' </summary>
    Private Sub WireTotalsHierarchyAndHideTechCols(ds As DataSet)
        ' PAI
        Dim total = EnsureTable_Mov(ds, "total")
        EnsureAutoId(total, "total_Id")
        ' An empty total table gets one blank row so there is always a parent ID. With the
        ' auto-increment set just above, that row gets total_Id 1.
        If total.Rows.Count = 0 Then
            Dim r = total.NewRow()
            total.Rows.Add(r)
        End If
        Dim totalId As Integer = CInt(total.Rows(0)("total_Id"))

        ' IBSCBSTot
        Dim ibsCbsTot = EnsureTable_Mov(ds, "IBSCBSTot")
        EnsureAutoId(ibsCbsTot, "IBSCBSTot_Id")
        EnsureCol_Mov(ibsCbsTot, "vBCIBSCBS", GetType(String), MappingType.Element)
        EnsureCol_Mov(ibsCbsTot, "total_Id", GetType(Integer), MappingType.Element) ' técnica

        ' liga IBSCBSTot ao pai pelo FK; se vier vazio, joga o total_Id do pai
        If ibsCbsTot.Rows.Count = 0 Then
            ' With no IBSCBSTot rows, this exit also skips the relations and the hiding of ID
            ' columns below, so no totals table gets wired.
            Return ' nada a ligar
        End If
        For Each r As DataRow In ibsCbsTot.Rows
            If r.IsNull("total_Id") Then r("total_Id") = totalId
        Next
        ' With several IBSCBSTot rows, all unlinked gIBS_Tot, gCBS_Tot and gMono_Tot rows still
        ' point to this first row.
        Dim ibsCbsTotId As Integer = CInt(ibsCbsTot.Rows(0)("IBSCBSTot_Id"))

        ' gIBS_Tot (filha de IBSCBSTot)
        Dim gIBS = EnsureTable_Mov(ds, "gIBS_Tot")
        EnsureAutoId(gIBS, "gIBS_Id")
        EnsureCol_Mov(gIBS, "IBSCBSTot_Id", GetType(Integer), MappingType.Element)
        EnsureCol_Mov(gIBS, "vIBS", GetType(String), MappingType.Element)
        EnsureCol_Mov(gIBS, "vCredPres", GetType(String), MappingType.Element)
        EnsureCol_Mov(gIBS, "vCredPresCondSus", GetType(String), MappingType.Element)
        For Each r As DataRow In gIBS.Rows
            If r.IsNull("IBSCBSTot_Id") Then r("IBSCBSTot_Id") = ibsCbsTotId
        Next
        ' UF or municipal rows with no gIBS_Tot row would have no parent, so a placeholder parent
        ' with zero amounts is created. Its gIBS_Id comes from the auto-increment column.
        If gIBS.Rows.Count = 0 AndAlso
           ((ds.Tables.Contains("gIBSUF_Tot") AndAlso ds.Tables("gIBSUF_Tot").Rows.Count > 0) OrElse
            (ds.Tables.Contains("gIBSMun_Tot") AndAlso ds.Tables("gIBSMun_Tot").Rows.Count > 0)) Then
            ' cria um gIBS_Tot "mínimo" para abrigar as UF/Mun
            Dim r = gIBS.NewRow()
            r("IBSCBSTot_Id") = ibsCbsTotId
            r("vIBS") = "0.00"
            r("vCredPres") = "0.00"
            r("vCredPresCondSus") = "0.00"
            gIBS.Rows.Add(r)
        End If
        ' -1 is reached only when gIBS_Tot is empty. After the step above, that means neither the
        ' UF nor the municipal table has rows, so no row is ever given -1.
        Dim gIBSId As Integer = If(gIBS.Rows.Count > 0, CInt(gIBS.Rows(0)("gIBS_Id")), -1)

        ' gIBSUF_Tot e gIBSMun_Tot DEPENDEM DE gIBS_Tot
        If ds.Tables.Contains("gIBSUF_Tot") Then
            ' gIBS_Tot is always created above, but this table and the municipal, gCBS_Tot and
            ' gMono_Tot tables are wired only when they already exist.
            Dim ufT = ds.Tables("gIBSUF_Tot")
            EnsureAutoId(ufT, "gIBSUF_Id")
            EnsureCol_Mov(ufT, "gIBS_Id", GetType(Integer), MappingType.Element)
            For Each r As DataRow In ufT.Rows
                If r.IsNull("gIBS_Id") Then r("gIBS_Id") = gIBSId
            Next
        End If
        If ds.Tables.Contains("gIBSMun_Tot") Then
            Dim munT = ds.Tables("gIBSMun_Tot")
            EnsureAutoId(munT, "gIBSMun_Id")
            EnsureCol_Mov(munT, "gIBS_Id", GetType(Integer), MappingType.Element)
            For Each r As DataRow In munT.Rows
                If r.IsNull("gIBS_Id") Then r("gIBS_Id") = gIBSId
            Next
        End If

        ' gCBS_Tot (filha direta de IBSCBSTot)
        If ds.Tables.Contains("gCBS_Tot") Then
            Dim cbsT = ds.Tables("gCBS_Tot")
            EnsureAutoId(cbsT, "gCBS_Id")
            EnsureCol_Mov(cbsT, "IBSCBSTot_Id", GetType(Integer), MappingType.Element)
            For Each r As DataRow In cbsT.Rows
                If r.IsNull("IBSCBSTot_Id") Then r("IBSCBSTot_Id") = ibsCbsTotId
            Next
        End If

        ' gMono_Tot (filha direta de IBSCBSTot)
        If ds.Tables.Contains("gMono_Tot") Then
            Dim monoT = ds.Tables("gMono_Tot")
            EnsureAutoId(monoT, "gMono_Id")
            EnsureCol_Mov(monoT, "IBSCBSTot_Id", GetType(Integer), MappingType.Element)
            For Each r As DataRow In monoT.Rows
                If r.IsNull("IBSCBSTot_Id") Then r("IBSCBSTot_Id") = ibsCbsTotId
            Next
        End If

        ' RELAÇÕES aninhadas
        EnsureRelNested_Mov(ds, "total_IBSCBSTot", total, "total_Id", ibsCbsTot, "total_Id")
        ' gIBS_Tot gets its relation even when it has no rows, because this method always creates
        ' that table. The optional tables get theirs only when present.
        EnsureRelNested_Mov(ds, "IBSCBSTot_gIBS_Tot", ibsCbsTot, "IBSCBSTot_Id", gIBS, "IBSCBSTot_Id")
        If ds.Tables.Contains("gIBSUF_Tot") Then EnsureRelNested_Mov(ds, "gIBS_Tot_gIBSUF_Tot", gIBS, "gIBS_Id", ds.Tables("gIBSUF_Tot"), "gIBS_Id")
        If ds.Tables.Contains("gIBSMun_Tot") Then EnsureRelNested_Mov(ds, "gIBS_Tot_gIBSMun_Tot", gIBS, "gIBS_Id", ds.Tables("gIBSMun_Tot"), "gIBS_Id")
        If ds.Tables.Contains("gCBS_Tot") Then EnsureRelNested_Mov(ds, "IBSCBSTot_gCBS_Tot", ibsCbsTot, "IBSCBSTot_Id", ds.Tables("gCBS_Tot"), "IBSCBSTot_Id")
        If ds.Tables.Contains("gMono_Tot") Then EnsureRelNested_Mov(ds, "IBSCBSTot_gMono_Tot", ibsCbsTot, "IBSCBSTot_Id", ds.Tables("gMono_Tot"), "IBSCBSTot_Id")

        ' não exibir colunas técnicas no XML
        For Each tup In {
            ("total", "total_Id"),
            ("IBSCBSTot", "IBSCBSTot_Id"),
            ("IBSCBSTot", "total_Id"),
            ("gIBS_Tot", "gIBS_Id"),
            ("gIBS_Tot", "IBSCBSTot_Id"),
            ("gIBSUF_Tot", "gIBSUF_Id"),
            ("gIBSUF_Tot", "gIBS_Id"),
            ("gIBSMun_Tot", "gIBSMun_Id"),
            ("gIBSMun_Tot", "gIBS_Id"),
            ("gCBS_Tot", "gCBS_Id"),
            ("gCBS_Tot", "IBSCBSTot_Id"),
            ("gMono_Tot", "gMono_Id"),
            ("gMono_Tot", "IBSCBSTot_Id")
        }
            ' Hidden columns are left out of DataSet XML output, so the IDs and foreign keys still
            ' drive the nesting but do not appear as elements. Pairs for absent tables or columns
            ' are skipped.
            If ds.Tables.Contains(tup.Item1) AndAlso ds.Tables(tup.Item1).Columns.Contains(tup.Item2) Then
                ds.Tables(tup.Item1).Columns(tup.Item2).ColumnMapping = MappingType.Hidden
            End If
        Next
    End Sub
    ''' <summary>
    ''' Renames each gIBS_Tot, gIBSUF_Tot, gIBSMun_Tot, gCBS_Tot and gMono_Tot element anywhere in
    ''' the document to its name without the _Tot suffix. An XmlElement's name cannot be changed in
    ''' place, so each element is rebuilt in the document's namespace with the source prefix, a deep
    ''' copy of its children and its attributes, then swapped in.
    ''' </summary>
    Private Sub RenameTotalsNodesToXsd(ByVal xdoc As XmlDocument)
        ' Keeps whitespace nodes as they are when this document is later saved, instead of letting
        ' the save reformat it.
        xdoc.PreserveWhitespace = True

        ' Obtém o namespace do documento para usar nos seletores
        Dim ns As String = If(xdoc.DocumentElement IsNot Nothing, xdoc.DocumentElement.NamespaceURI, Nothing)
        Dim nsm As New XmlNamespaceManager(xdoc.NameTable)
        ' When the root has no namespace, no prefix is registered and the plain //name form is
        ' used below.
        If Not String.IsNullOrEmpty(ns) Then
            nsm.AddNamespace("nfe", ns)
        End If

        ' Remapeamentos: *_Tot -> XSD
        Dim map As (String, String)() = {
            ("gIBS_Tot", "gIBS"),
            ("gIBSUF_Tot", "gIBSUF"),
            ("gIBSMun_Tot", "gIBSMun"),
            ("gCBS_Tot", "gCBS"),
            ("gMono_Tot", "gMono")
        }

        ' Map order matters: gIBS_Tot is processed before its UF and municipal children. The
        ' copies of those children land in the document inside the new gIBS, so the later queries
        ' find and rename them there.
        For Each m In map
            Dim fromName = m.Item1
            Dim toName = m.Item2

            ' XPath sensível ao namespace do documento
            Dim xpath As String = If(String.IsNullOrEmpty(ns),
                                 $"//{fromName}",
                                 $"//nfe:{fromName}")

            ' With a namespace, only elements in the root element's namespace match.
            Dim nodes = xdoc.SelectNodes(xpath, nsm)
            If nodes Is Nothing Then Continue For

            ' Materializa a lista antes de mutar o DOM
            Dim list As New List(Of XmlNode)
            For Each n As XmlNode In nodes
                list.Add(n)
            Next

            For Each srcNode As XmlElement In list
                ' Cria o novo elemento já com o namespace correto
                Dim dstElem As XmlElement = If(String.IsNullOrEmpty(ns),
                                           xdoc.CreateElement(toName),
                                           xdoc.CreateElement(srcNode.Prefix, toName, ns))

                ' Copia filhos
                For Each child As XmlNode In srcNode.ChildNodes
                    ' Children are cloned, not moved, so the source element stays intact until
                    ' ReplaceChild swaps it out.
                    dstElem.AppendChild(child.CloneNode(True))
                Next

                ' Copia atributos (se existirem)
                For Each a As XmlAttribute In srcNode.Attributes
                    dstElem.SetAttribute(a.Name, a.Value)
                Next

                ' Substitui no DOM
                Dim parent = srcNode.ParentNode
                ' The new element takes the source element's exact position among its siblings.
                parent.ReplaceChild(dstElem, srcNode)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Puts the children of every IBSCBSTot and gIBS element into a fixed sequence through
    ''' ReorderChildren. Unlisted children go after the listed ones. Example: a gIBS holding vIBS,
    ''' gIBSMun, gIBSUF becomes gIBSUF, gIBSMun, vIBS.
    ''' </summary>
    Private Sub ReorderTotals(ByVal xdoc As XmlDocument)
        Dim ns As String = If(xdoc.DocumentElement IsNot Nothing, xdoc.DocumentElement.NamespaceURI, Nothing)
        Dim nsm As New XmlNamespaceManager(xdoc.NameTable)
        If Not String.IsNullOrEmpty(ns) Then nsm.AddNamespace("nfe", ns)
        Dim prefix As String = If(String.IsNullOrEmpty(ns), "", "nfe:")

        ' With a namespace the query matches only elements in the root's namespace; without one it
        ' is plain //IBSCBSTot.
        For Each grpIbsCbs As XmlElement In xdoc.SelectNodes($"//{prefix}IBSCBSTot", nsm)
            ReorderChildren(grpIbsCbs, New String() {"vBCIBSCBS", "gIBS", "gCBS", "gMono"}, ns)
        Next

        For Each gIBS As XmlElement In xdoc.SelectNodes($"//{prefix}gIBS", nsm)
            ReorderChildren(gIBS, New String() {"gIBSUF", "gIBSMun", "vIBS", "vCredPres", "vCredPresCondSus"}, ns)
        Next
    End Sub
End Class
