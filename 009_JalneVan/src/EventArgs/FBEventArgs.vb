' Declares the argument objects that go with the program's events: viewer actions, workflow
' routing and email, data operations, passwords, barcodes, printing, packaging, activity logging,
' caching, document display, word clicks, reports, duplicate keywords and locking. Most are bags
' of public fields with defaults. Because they are classes, the raiser and every handler share one
' instance, so a value that a handler writes to Cancel, Handled or another field is visible to the
' code that raised the event. Only some of them inherit System.EventArgs; the rest are plain
' classes and cannot be passed where an EventArgs is required.
Imports System.Runtime.CompilerServices

Namespace FBEventArgs

    ''' <summary>
    ''' Carries only a name and an arbitrary object, both set by the constructor; because that
    ''' constructor takes parameters, there is no parameterless one.
    ''' </summary>
    Public Class ViewerEventArgs
        Inherits System.EventArgs
        Public Name As String
        Public Obj As Object
        Public Sub New(ByVal eventName As String, ByVal eventObj As Object)
            Name = eventName
            Obj = eventObj
        End Sub
    End Class

    ''' <summary>
    ''' Object fields start as Nothing, strings as empty and Direction as Backward, so a raiser that
    ''' leaves Direction alone passes Backward.
    ''' </summary>
    Public Class WorkflowEventArgs
        Inherits System.EventArgs


        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False

        Public RouteStep As RouteStep = Nothing

        Public File As File = Nothing

        Public Document As Document = Nothing

        Public RoutedItem As RoutedItem = Nothing

        Public ByUser As User = Nothing
        Public UserList As String = String.Empty

        Public Direction As FBEnumerations.RoutedItemDirection = FBEnumerations.RoutedItemDirection.Backward
        Public Message As String = String.Empty
        Public Comment As String = String.Empty
        Public SkipStep As Boolean = False

    End Class
    ''' <summary>
    ''' The mail settings default to the local machine and the standard SMTP port 25, with HTML
    ''' turned on; PlainText is a separate field alongside Message.
    ''' </summary>
    Public Class WorkflowEmailEventArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False

        Public RoutedItem As RoutedItem = Nothing

        Public Message As String = String.Empty
        Public EMail As String = String.Empty
        Public EMailFrom As String = String.Empty
        Public Subject As String = String.Empty
        Public ServerIP As String = "127.0.0.1"
        Public Port As Integer = 25
        Public IsHtml As Boolean = True
        Public PlainText As String = String.Empty
    End Class

    ''' <summary>
    ''' Holds the same mail fields as WorkflowEmailEventArgs, but without a routed item, an HTML
    ''' flag or a plain-text body.
    ''' </summary>
    Public Class EmailEventArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False

        Public Message As String = String.Empty
        Public EMail As String = String.Empty
        Public EMailFrom As String = String.Empty
        Public Subject As String = String.Empty
        Public ServerIP As String = "127.0.0.1"
        Public Port As Integer = 25

    End Class

    ''' <summary>
    ''' ObjectType starts as Any and ObjectID as 0, so handlers see these defaults until the raiser
    ''' fills them in.
    ''' </summary>
    Public Class WorkflowRegularRouteStartingArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False

        Public ObjectID As Long = 0
        Public ObjectType As FBEnumerations.ObjectType = FBEnumerations.ObjectType.Any
        Public Message As String = String.Empty
        Public Originator As Long = 0
    End Class

    Public Class WorkflowAdHocRouteStartingArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False

        Public ObjectID As Long = 0
        Public ObjectType As FBEnumerations.ObjectType = FBEnumerations.ObjectType.Any
        Public Message As String = String.Empty
        Public RouteBack As Boolean = False
        ''' <summary>
        ''' DueDate has no initializer, so it holds the default Date value until something sets it.
        ''' </summary>
        Public DueDate As Date

    End Class

    ''' <summary>
    ''' Filter and ReturnObj start as Nothing and SyncType starts as Unknown, so a handler can tell
    ''' when they have not been filled in.
    ''' </summary>
    Public Class OpEventArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public Message As String = String.Empty
        Public ReturnObj As Object = Nothing
        Public Filter As Filter.BaseFilter = Nothing

        Public SyncType As FBEnumerations.SyncType = FBEnumerations.SyncType.Unknown
    End Class

    Public Class DataOpEventArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public Bytes As Byte() = Nothing
        Public ByteOffset As Long = 0
        Public ByteCount As Long = 0
        Public Message As String = String.Empty
    End Class
    Public Class PasswordEventArgs
        Inherits System.EventArgs

        Public IsLocal As Boolean = False
        Public Cancel As Boolean = False
        Public UserID As Long = 0
        Public Password As String = String.Empty
        Public Message As String = String.Empty
    End Class

    ''' <summary>
    ''' From here on, several classes do not inherit System.EventArgs and several fields have no
    ''' initializer, so object fields start as Nothing and numeric ones as zero.
    ''' </summary>
    Public Class BarcodeEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public InDocument As Document
        Public InProject As Project
        Public OutFile As File
        Public OutDocument As Document
        Public BarcodeType As FBEnumerations.Barcodes.BarcodeType
    End Class

    Public Class PrintEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public PrintJobName As String = String.Empty
        ''' <summary>
        ''' All three display options default to True, so a handler that wants any of them off has
        ''' to set it to False.
        ''' </summary>
        Public ShowDialog As Boolean = True
        Public ShowPrintStatus As Boolean = True
        Public PrintAnnotations As Boolean = True
    End Class

    Public Class PackagePagesEventArgs
        Public Project As Project

        Public Files As FileCollection
        Public Documents As DocumentCollection

        Public ZipContents As Boolean
        Public ConvertCOLDtoTIFF As Boolean
        Public IncludeAnnotations As Boolean
        Public ConvertToPDF As Boolean
    End Class

    Public Class LogActivityEventArgs
        Public Cancel As Boolean
        ''' <summary>
        ''' ObjectID is an array, so one event can carry several object IDs that share one type,
        ''' user, date and activity type.
        ''' </summary>
        Public ObjectID() As Long
        Public ObjectType As FBEnumerations.ObjectType
        Public UserID As Long
        Public ActivityDate As Date
        Public ActivityType As FBEnumerations.ObjectActivityType
        Public Comments As String
    End Class

    Public Class CacheTableEventArgs
        Public Cancel As Boolean
        ''' <summary>
        ''' Both the type list and the DataSet start as Nothing; nothing here creates them.
        ''' </summary>
        Public CacheObjTypes As List(Of FBEnumerations.ObjectType)
        Public Filter As Filter.BaseFilter
        Public DS As DataSet
    End Class

    Public Class UnIndexedDocumentEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
    End Class

    Public Class UnIndexedDocumentViewEventArgs
        Public Handled As Boolean = False
        Public Prompt As Boolean = True
    End Class

    Public Class RouteStepTaskEventArgs
        Public Cancel As Boolean = False
        Public ActionNum As Integer
        Public ActionType As Integer
        Public AutoNum As Integer
        Public AutoStep As Integer
        Public Caption As String
        Public ChildRouteID As Integer
        Public CustomSort As String
        Public IconNumber As Integer
        Public Name As String
        Public TaskOrder As Integer
        Public UserPickerFilter As String
    End Class

    Public Class DocAddedEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public Document As JalneVan.Document = Nothing
        ''' <summary>
        ''' DocDisplayElement is typed as Object, so handlers must cast it to the actual display
        ''' type before use.
        ''' </summary>
        Public DocDisplayElement As Object = Nothing
    End Class

    Public Class DivAddedEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public Divider As String = String.Empty
        Public DivDisplayElement As Object = Nothing
    End Class

    Public Class SepAddedEventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        Public Separator As String = String.Empty
        Public SepDisplayElement As Object = Nothing
    End Class

    ''' <summary>
    ''' Uses Windows Forms mouse and key types, so this assembly depends on System.Windows.Forms.
    ''' </summary>
    Public Class WordClickEventArgs
        Public Word As JalneVan.Word
        Public Mouse As System.Windows.Forms.MouseEventArgs
        Public Keys As System.Windows.Forms.Keys
    End Class

    ''' <summary>
    ''' Matches WordClickEventArgs but carries a group of words in a List.
    ''' </summary>
    Public Class WordsClickEventArgs
        Public Words As List(Of JalneVan.Word)
        Public Mouse As System.Windows.Forms.MouseEventArgs
        Public Keys As System.Windows.Forms.Keys
    End Class

    ''' <summary>
    ''' Holds Type objects, not instances, for conditions, actions and terms; all three lists start
    ''' as Nothing.
    ''' </summary>
    Public Class AdvancedRoutingRulesEventArgs
        Public Conditions As List(Of System.Type)
        Public Actions As List(Of System.Type)
        Public Terms As List(Of System.Type)

    End Class

    ''' <summary>
    ''' Cancel and FormClosing have no initializer and start as False; NextDocument starts as
    ''' Nothing.
    ''' </summary>
    Public Class DocumentClosingEventArgs
        Public Cancel As Boolean
        Public FormClosing As Boolean
        Public NextDocument As Document
    End Class

    Public Class RunReportEventArgs
        Inherits System.EventArgs

        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        ''' <summary>
        ''' DataSet and Report both start as Nothing, so a handler that reads them before the raiser
        ''' sets them gets Nothing.
        ''' </summary>
        Public DataSet As DataSet = Nothing
        Public Report As Report = Nothing

    End Class

    Public Class DuplicateKeywordArgs
        Public Cancel As Boolean
        Public IZ As IndexZone
        Public D As Document
        Public SelectedLine As Line
        Public AllLines As LineCollection

    End Class

    Public Class LockingRightArgs
        Inherits System.EventArgs
        Public Cancel As Boolean = False
        Public Handled As Boolean = False
        ''' <summary>
        ''' Tag is typed as Object, so it carries whatever the raiser attaches, and a handler has to
        ''' cast it before use.
        ''' </summary>
        Public Tag As Object
    End Class

End Namespace
