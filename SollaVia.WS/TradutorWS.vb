''' <summary>
''' Translates a text between two language values using a new SOAP translation client for each call,
''' returning its result and rethrowing any failure with only its message.
''' </summary>
Public Class TradutorWS
    Public Function TraduzTexto(pTexto As String, pDoIdioma As String, pParaIdioma As String)
        Try
            Dim lobjTradutor As New SollaVia.WS.Bing.Tradutor.SoapService
            Return lobjTradutor.Translate("YOUR_TRANSLATOR_APP_ID", pTexto, pDoIdioma, pParaIdioma)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
