' Stand-in for the translator SOAP service (Translate): English -> Portuguese for the XML schema
' validation messages Mono emits, phrase table first, then word table; unknown words pass through.
Module Tradutor
    Private Const NS_TRADUTOR As String = "http://api.microsofttranslator.com/v1/soap.svc"

    Private ReadOnly Frases As String(,) = {
        {"The string ('[^']*') is not a valid (\w+) value", "O texto $1 não é um valor $2 válido"},
        {"The ('[^']*') element is invalid", "O elemento $1 é inválido"},
        {"The value ('[^']*') is invalid according to its datatype", "O valor $1 é inválido para o tipo de dados"},
        {"The (\w+) constraint failed", "A restrição $1 falhou"},
        {"The actual length is less than the (\w+) value", "O tamanho é menor que o valor $1"},
        {"The actual length is greater than the (\w+) value", "O tamanho é maior que o valor $1"},
        {"The element ('[^']*')", "O elemento $1"},
        {"has invalid child element", "possui o elemento filho inválido"},
        {"has incomplete content", "possui conteúdo incompleto"},
        {"List of possible elements expected", "Lista dos elementos esperados"},
        {"in namespace", "no namespace"},
        {"The required attribute ('[^']*') is missing", "O atributo obrigatório $1 não foi informado"},
        {"The ('[^']*') attribute is not declared", "O atributo $1 não foi declarado"}}

    Private ReadOnly Palavras As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"element", "elemento"}, {"attribute", "atributo"}, {"value", "valor"}, {"invalid", "inválido"},
        {"is", "é"}, {"not", "não"}, {"the", "o"}, {"and", "e"}, {"or", "ou"}, {"missing", "ausente"},
        {"expected", "esperado"}, {"required", "obrigatório"}, {"declared", "declarado"}, {"content", "conteúdo"},
        {"incomplete", "incompleto"}, {"child", "filho"}, {"length", "tamanho"}, {"string", "texto"},
        {"valid", "válido"}, {"failed", "falhou"}, {"constraint", "restrição"}, {"datatype", "tipo de dados"}}

    Friend Function Traduzir(pOperacao As XmlElement) As String
        Try
            Dim strTexto As String = Campo(pOperacao, "text")
            ' Only an English-to-Portuguese request is translated, and only through the fixed
            ' phrase and word tables; any other language pair comes back unchanged, unlike the
            ' real translator service, which translates the text between the requested languages.
            If Campo(pOperacao, "from").StartsWith("en") AndAlso Campo(pOperacao, "to").StartsWith("pt") Then
                For intFrase As Integer = 0 To Frases.GetUpperBound(0)
                    strTexto = Regex.Replace(strTexto, Frases(intFrase, 0), Frases(intFrase, 1))
                Next
                strTexto = Regex.Replace(strTexto, "'[^']*'|\b[A-Za-z]+\b",
                                         Function(m) If(Palavras.ContainsKey(m.Value), Palavras(m.Value), m.Value))
            End If
            Console.WriteLine(Now.ToString("HH:mm:ss") & " Translate -> " & strTexto)
            Return "<TranslateResponse xmlns=""" & NS_TRADUTOR & """>" & E("TranslateResult", strTexto) & "</TranslateResponse>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Module
