Namespace Bing.Tradutor
    Public Delegate Sub GetLanguagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetLanguagesCompletedEventArgs)
    Public Delegate Sub GetLanguageNamesCompletedEventHandler(ByVal sender As Object, ByVal e As GetLanguageNamesCompletedEventArgs)
    Public Delegate Sub DetectCompletedEventHandler(ByVal sender As Object, ByVal e As DetectCompletedEventArgs)
    Public Delegate Sub TranslateCompletedEventHandler(ByVal sender As Object, ByVal e As TranslateCompletedEventArgs)

    Public Class TranslateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
End Namespace
