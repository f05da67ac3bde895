Option Strict On
Option Explicit On

' Event arguments of the asynchronous calls of ValidateService.ValidateService, and the DevKey type that
' GetDevKeys returns.
Namespace Global.ValidateService

    ''' <summary>
    ''' Each completed-args class here carries the reply values of one service call in an object
    ''' array, read by position: index 0 is the Boolean outcome, index 1 the message text, and index
    ''' 2, where a class has RecMan, a third string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the reply values in call order. Nothing here checks its length, so a reply with
        ''' fewer entries than a property reads makes that property throw IndexOutOfRangeException.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The base constructor records the error, the cancel flag and the caller's state token.
        ''' The array is kept by reference, so later changes by whoever built it show through the
        ''' properties.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                ' Called before every read, so a failed call throws its error wrapped in a
                ' TargetInvocationException, and a cancelled call throws
                ' InvalidOperationException, instead of returning a partial array.
                Me.RaiseExceptionIfNecessary
                ' CType of an Object holding Nothing yields False, so an empty slot reads as a
                ' failed check rather than throwing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Unlike the Boolean, a missing message stays Nothing, so callers should check it
                ' before use.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Uses the same two-slot layout as ValidateCheckCompletedEventArgs: index 0 is the Boolean and
    ''' index 1 the message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateCheckNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                ' The same rule applies here: read only after the error and cancel checks pass,
                ' and a Nothing slot becomes False.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Uses the same two-slot layout again, so results must hold at least two entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateCheck71CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Adds a third reply value read from index 2, so the reply array needs at least three entries
    ''' for every property to work.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateCheck72CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

        ''' <summary>
        ''' With a two-element reply array, Result and ReturnMessage still work, but this read
        ''' throws IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property RecMan() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Uses the same three-slot layout as ValidateCheck72CompletedEventArgs, with RecMan at index
    ''' 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateCheck73CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

        Public ReadOnly Property RecMan() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' This is the only class here whose result is a typed array rather than scalar values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDevKeysCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DevKey()
            Get
                Me.RaiseExceptionIfNecessary
                ' CType here is a reference cast, so index 0 must already hold a DevKey array or
                ' Nothing, or InvalidCastException is thrown. Nothing passes through unchanged, so
                ' callers should handle a missing list.
                Return CType(Me.results(0),DevKey())
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Uses the two-slot layout of ValidateCheckCompletedEventArgs: the Boolean at index 0 and the
    ''' message at index 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RecordNoMatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in index 0 also reads as False here, so a missing reply is
                ' indistinguishable from a negative one.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2556.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnevan.com/misc/ValidateService.asmx")>  _
    Partial Public Class DevKey
        ''' <summary>
        ''' These values are filled by XML deserialization. An element absent from the reply leaves
        ''' its property at the type default, so Monitor and Required read False.
        ''' </summary>
        Public Property Key As System.Guid
        Public Property Monitor As Boolean
        Public Property Required As Boolean
    End Class

End Namespace
