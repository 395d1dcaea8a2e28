''' <summary>
''' Loads e-mail recipients from fixed-width text files in the envio folder under the current
''' working directory and keeps each line whose address passes a basic check. The parameterless
''' IncluirEmail drives the run: it parses every matching file, calls the EmailInfo overload once
''' with the whole list, then deletes the files. That overload saves the batch through a new
''' EmailDAL.
''' </summary>
Public Class EmailBLL
    Implements DAL.IEmail

    Public Sub IncluirEmail(pEmail As Modelos.EmailInfo) Implements DAL.IEmail.IncluirEmail
        Try
            Dim obj As DAL.EmailDAL = New DAL.EmailDAL

            obj.IncluirEmail(pEmail)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub IncluirEmail()
        Dim obj As Modelos.EmailInfo = New Modelos.EmailInfo
        Dim objListaEmail As List(Of Modelos.ListaEmail) = New List(Of Modelos.ListaEmail)
        Dim objListaEmailItem As Modelos.ListaEmail

        Try
            ' Only files named emailsdestinatarios*.txt directly inside envio are read; a missing
            ' envio folder makes GetFiles throw.
            Dim arquivos As String() = IO.Directory.GetFiles(IO.Directory.GetCurrentDirectory & IO.Path.DirectorySeparatorChar & "envio", "emailsdestinatarios*.txt", IO.SearchOption.TopDirectoryOnly)
            For Each arquivo As String In arquivos
                Dim rdrArquivo As New IO.StreamReader(arquivo)
                Dim strLinha As String

                Do While Not rdrArquivo.EndOfStream
                    strLinha = rdrArquivo.ReadLine()

                    objListaEmailItem = New Modelos.ListaEmail
                    ' Fixed-width layout: CNPJ/CPF in columns 0-13, name in 15-64, e-mail in
                    ' 66-115 and the carrier flag at 117. A line shorter than 118 characters makes
                    ' Substring throw and aborts the whole run.
                    objListaEmailItem.CnpjCpf = strLinha.Substring(0, 14).Trim
                    objListaEmailItem.Nome = strLinha.Substring(15, 50).Trim
                    objListaEmailItem.Email = strLinha.Substring(66, 50).Trim
                    ' Only an uppercase S marks a carrier; any other character, including a
                    ' lowercase s, gives 0.
                    If strLinha.Substring(117, 1).Trim = "S" Then
                        objListaEmailItem.Tranportadora = 1
                    Else
                        objListaEmailItem.Tranportadora = 0
                    End If

                    If Validar(objListaEmailItem) Then
                        objListaEmail.Add(objListaEmailItem)
                    End If
                Loop
                rdrArquivo.Close()
            Next

            ' When no line passes validation, nothing is saved, yet the files are still deleted
            ' below.
            If objListaEmail.Count > 0 Then
                obj.Email = objListaEmail

                IncluirEmail(obj)
            End If
            ' The files are deleted only once their recipients are saved; a failure leaves them
            ' all for the next run.
            For Each arquivo As String In arquivos
                IO.File.Delete(arquivo)
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Function Validar(pEmailItem As Modelos.ListaEmail) As Boolean
        Try
            If pEmailItem.Email.IndexOf("@", 0) = -1 Then
                Return False
            ElseIf pEmailItem.Email.IndexOf(",", 0) >= 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
