Option Strict Off
Option Explicit On

Namespace Global.JalneVanTranslator6

    ' Event arguments of the translator service's asynchronous calls; the results array keeps the
    ' synchronous layout. No caller reads a result.
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Protected so the derived event args share the stored array.
        ''' </summary>
        Protected results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly creates these; the array is stored exactly as
        ''' passed.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
    End Class

    ''' <summary>
    ''' Adds nothing to its base; it exists so handlers of this operation get their own event-args
    ''' type.
    ''' </summary>
    Public Class CorrectStringCompletedEventArgs
        Inherits LoginCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Same as above, for the asynchronous correction call.
    ''' </summary>
    Public Class CorrectStringAsyncCompletedEventArgs
        Inherits LoginCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

End Namespace
