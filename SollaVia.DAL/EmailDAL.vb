' Saves the contacts of an EmailInfo into cnpj_email for the current customer profile, but only
' when that profile has automatic e-mail enabled. IncluirEmail first counts matching
' perfil_cliente rows, then, for each contact, looks up a row by profile, CNPJ and carrier and
' either updates its name and e-mail or inserts a new row. Each query gets its own connection from
' DataBase.CriarCommand.
Imports MySql.Data.MySqlClient
Imports SollaVia.Modelos

Public Class EmailDAL
    Implements IEmail

    Public Sub IncluirEmail(ByVal pEmail As EmailInfo) Implements IEmail.IncluirEmail
        Try
            Dim strId As String = String.Empty
            Dim blnExisteEmailAutomatico As Boolean = False
            Dim blnExisteEmailCliente As Boolean = False
            Dim cmdRalvatra As MySqlCommand
            Dim strSql As String = String.Empty

            strSql = "select count(*) as qtd from perfil_cliente where id_perfil_cliente = @id_perfil_cliente and email_automatico = 1 "
            cmdRalvatra = DataBase.CriarCommand(strSql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            cmdRalvatra.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)
            Using reader = DataBase.ExecuteReader(cmdRalvatra)
                While (reader.Read())
                    ' The count query yields one row, so this sets the flag once; a qtd of 0
                    ' leaves it False and skips all writes.
                    blnExisteEmailAutomatico = reader("qtd") > 0
                End While
            End Using
            cmdRalvatra = Nothing

            If blnExisteEmailAutomatico Then

                Dim intContador As Integer = 0
                ' Walks indexes 0 to Count - 1; an empty list writes nothing.
                While intContador <= pEmail.Email.Count - 1

                    strSql = "select cnpj from cnpj_email where id_perfil_cliente = @id_perfil_cliente and cnpj = @cnpj and transportadora = @transportadora"
                    cmdRalvatra = DataBase.CriarCommand(strSql, "ralvatra", "DB_PASSWORD_PLACEHOLDER")
                    cmdRalvatra.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)
                    cmdRalvatra.Parameters.AddWithValue("@cnpj", pEmail.Email(intContador).CnpjCpf.ToString)
                    cmdRalvatra.Parameters.AddWithValue("@transportadora", pEmail.Email(intContador).Tranportadora)

                    Using reader = DataBase.ExecuteReader(cmdRalvatra)
                        While (reader.Read())
                            ' A matching row switches the statement to an update of that row.
                            If reader("cnpj").ToString <> String.Empty Then
                                strSql = "update cnpj_email set nome = @nome, " &
                                         "email = @email " &
                                         "where id_perfil_cliente = @id_perfil_cliente and cnpj = @cnpj and transportadora = @transportadora"
                                blnExisteEmailCliente = True
                            End If
                        End While

                        ' No matching row was read, so the statement becomes an insert.
                        If blnExisteEmailCliente = False Then
                            strSql = "insert into cnpj_email (cnpj,nome,email,id_perfil_cliente,transportadora) values " &
                                    "(@cnpj,@nome,@email,@id_perfil_cliente,@transportadora)"
                        End If

                        ' The write runs while the reader is still open, which works because
                        ' CriarCommand builds a new connection for this command.
                        cmdRalvatra = DataBase.CriarCommand(strSql, "ralvatra", "DB_PASSWORD_PLACEHOLDER")
                        cmdRalvatra.Parameters.AddWithValue("@cnpj", pEmail.Email(intContador).CnpjCpf.ToString)
                        cmdRalvatra.Parameters.AddWithValue("@nome", pEmail.Email(intContador).Nome.ToString)
                        cmdRalvatra.Parameters.AddWithValue("@email", pEmail.Email(intContador).Email.ToString)
                        cmdRalvatra.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)
                        cmdRalvatra.Parameters.AddWithValue("@transportadora", pEmail.Email(intContador).Tranportadora)
                        DataBase.ExecuteNonQuery(cmdRalvatra)
                        ' Resetting here keeps the next contact from inheriting this one's flag;
                        ' otherwise it would skip its insert.
                        blnExisteEmailCliente = False

                    End Using

                    intContador += 1

                End While

            End If

        Catch ex As Exception
            ' Only the message is kept; the original exception type is lost.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
