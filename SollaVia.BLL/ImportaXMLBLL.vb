' Business layer for importing fiscal-document XML. It fetches the next file to import, backs
' files up, and validates and imports NF-e, CF-e, CT-e, CC-e and NFS-e documents through one
' shared ImportaXMLDAL. ValidacaoXML and ImportacaoXML each have one overload per document type.
' VB picks the overload from the argument's declared type, so a caller must hold the document in
' its specific Importacao type. Validation and import failures are rethrown with a prefix naming
' the method, while the fetch and backup wrappers keep the bare message.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ImportaXMLBLL
    Implements IImportaXML

    Private objImportaXML As ImportaXMLDAL = New ImportaXMLDAL

    Public Function BuscaArquivoXMLImportacao() As ImportacaoDocumento Implements IImportaXML.BuscaArquivoXMLImportacao
        Try
            Return objImportaXML.BuscaArquivoXMLImportacao()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub FazBackupArquivo(pstrArquivo As String) Implements IImportaXML.FazBackupArquivo
        Try
            objImportaXML.FazBackupArquivo(pstrArquivo)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ByRef lets the DAL replace the caller's document object, and the same holds for every
    ''' ValidacaoXML overload below.
    ''' </summary>
    Public Function ValidacaoXML(ByRef pNFe As ImportacaoNFe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Return objImportaXML.ValidacaoXML(pNFe)
        Catch ex As Exception
            ' The prefix tags the source, so a DAL message X becomes "Function: ValidacaoXML - X".
            Throw New Exception("Function: ValidacaoXML - " & ex.Message)
        End Try
    End Function

    Public Function ValidacaoXML(ByRef pCFe As ImportacaoCFe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Return objImportaXML.ValidacaoXML(pCFe)
        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML - " & ex.Message)
        End Try
    End Function

    Public Function ValidacaoXML(ByRef pCTe As ImportacaoCTe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Return objImportaXML.ValidacaoXML(pCTe)
        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML - " & ex.Message)
        End Try
    End Function

    Public Function ValidacaoXML(ByRef pCCe As ImportacaoCCe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Return objImportaXML.ValidacaoXML(pCCe)
        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML - " & ex.Message)
        End Try
    End Function

    Public Function ValidacaoXML(ByRef pNFSe As ImportacaoNFSe) As Boolean Implements IImportaXML.ValidacaoXML
        Try
            Return objImportaXML.ValidacaoXML(pNFSe)
        Catch ex As Exception
            Throw New Exception("Function: ValidacaoXML - " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Import takes its document ByVal, unlike validation, so the DAL cannot replace the caller's
    ''' reference.
    ''' </summary>
    Public Sub ImportacaoXML(pNFe As ImportacaoNFe) Implements IImportaXML.ImportacaoXML
        Try
            objImportaXML.ImportacaoXML(pNFe)
        Catch ex As Exception
            ' The Sub: prefix separates import failures from validation failures in the message
            ' text.
            Throw New Exception("Sub: ImportacaoXML - " & ex.Message)
        End Try
    End Sub

    Public Sub ImportacaoXML(pCFe As ImportacaoCFe) Implements IImportaXML.ImportacaoXML
        Try
            objImportaXML.ImportacaoXML(pCFe)
        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML - " & ex.Message)
        End Try
    End Sub

    Public Sub ImportacaoXML(pCTe As ImportacaoCTe) Implements IImportaXML.ImportacaoXML
        Try
            objImportaXML.ImportacaoXML(pCTe)
        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML - " & ex.Message)
        End Try
    End Sub

    Public Sub ImportacaoXML(pCCe As ImportacaoCCe) Implements IImportaXML.ImportacaoXML
        Try
            objImportaXML.ImportacaoXML(pCCe)
        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML - " & ex.Message)
        End Try
    End Sub

    Public Sub ImportacaoXML(pNFSe As ImportacaoNFSe) Implements IImportaXML.ImportacaoXML
        Try
            objImportaXML.ImportacaoXML(pNFSe)
        Catch ex As Exception
            Throw New Exception("Sub: ImportacaoXML - " & ex.Message)
        End Try
    End Sub
End Class
