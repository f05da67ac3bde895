''' <summary>
''' Represents errors raised probably by user entering bad data.
''' </summary>
Public Class ValidateException
    Inherits Exception


    ''' <summary>
    ''' controlName names the input control holding the bad value.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal controlName As String)
        MyBase.New(message)
        mControlName = controlName
    End Sub

    Private mControlName As String
    Public ReadOnly Property ControlName() As String
        Get
            Return mControlName
        End Get
    End Property
End Class
