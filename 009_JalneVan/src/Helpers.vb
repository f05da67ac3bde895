''' <summary>
''' LookupPair keeps a shown value and its underlying value side by side, both typed as Object. Task
''' ties an Id and a Name to an Aspose calendar recurrence. Each of Task's constructors chains down
''' to the three-argument one. A text pattern is handed to CalendarRecurrence to build. A call
''' without an id gets a fresh GUID string. The parameterless form gives the name "new" and no
''' pattern.
''' </summary>
Public Class LookupPair
    Private mDisplayMember As Object
    Private mValueMember As Object

    Public Sub New(displayMember As Object, valueMember As Object)
        mDisplayMember = displayMember
        mValueMember = valueMember
    End Sub
    Public Property DisplayMember As Object
        Get
            Return mDisplayMember
        End Get
        Set(value As Object)
            mDisplayMember = value
        End Set
    End Property
    Public Property ValueMember As Object
        Get
            Return mValueMember
        End Get
        Set(value As Object)
            mValueMember = value
        End Set
    End Property
End Class

<CLSCompliant(False)>
Public Class Task
    Private mId As String
    Private mName As String
    Private mPattern As Aspose.Email.Calendar.Recurrences.CalendarRecurrence
    Sub New(id As String, name As String, pattern As Aspose.Email.Calendar.Recurrences.CalendarRecurrence)
        Me.mId = id
        Me.mName = name
        Me.mPattern = pattern
    End Sub
    Sub New(id As String, name As String, pattern As String)
        Me.New(id, name, New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(pattern))
    End Sub
    Sub New(name As String, pattern As Aspose.Email.Calendar.Recurrences.CalendarRecurrence)
        Me.New(Guid.NewGuid.ToString, name, pattern)
    End Sub
    Sub New()
        ' The pattern is Nothing here, so HasOccurrenceExceptions returns False until Pattern is
        ' set.
        Me.New("new", CType(Nothing, Aspose.Email.Calendar.Recurrences.CalendarRecurrence))
    End Sub

    ''' <summary>
    ''' There is no setter, so the Id stays as the constructor gave it.
    ''' </summary>
    Public ReadOnly Property Id As String
        Get
            Return mId
        End Get
    End Property
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property
    Public Property Pattern As Aspose.Email.Calendar.Recurrences.CalendarRecurrence
        Get
            Return mPattern
        End Get
        Set(value As Aspose.Email.Calendar.Recurrences.CalendarRecurrence)
            mPattern = value
        End Set
    End Property

    Public ReadOnly Property HasOccurrenceExceptions As Boolean
        Get
            If Pattern Is Nothing Then Return False
            ' Or is not short-circuit, so both counts are read; one RDate and zero ExDates gives
            ' True.
            Return mPattern.RDates.Count > 0 Or mPattern.ExDates.Count > 0
        End Get
    End Property

    Public ReadOnly Property IsCustom As Boolean
        Get
            Dim p As New Global.DiagramDesigner.PatternParser
            ' mPattern is passed to Parse even when it is Nothing; the result is the negation of
            ' what Parse returns.
            Return Not p.Parse(mPattern)
        End Get
    End Property
End Class
