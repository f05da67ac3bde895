''' <summary>
''' Dialog that gathers how many access codes to create, how many uses each allows, an optional
''' expiration date and notes. On load it fills both count combo boxes with 1 to 100 and blocks
''' dates before tomorrow. Only the OK click copies the control values into the backing fields, so
''' the public properties reflect the user's choices only after OK has been pressed.
''' </summary>
Public Class frmNewAccessCode
    Private m_NumberToCreate As Integer
    Private m_NumberOfUses As Integer
    Private m_ExpirationDate As Date?
    Private m_Notes As String


    Public Property NumberToCreate() As Integer
        Get
            Return m_NumberToCreate
        End Get
        Set(ByVal Value As Integer)
            m_NumberToCreate = Value
        End Set
    End Property
    Public Property NumberOfUses() As Integer
        Get
            Return m_NumberOfUses
        End Get
        Set(ByVal Value As Integer)
            m_NumberOfUses = Value
        End Set
    End Property

    Public Property ExpirationDate() As Date?
        Get
            Return m_ExpirationDate
        End Get
        Set(ByVal Value As Date?)
            m_ExpirationDate = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
        End Set
    End Property

    Private Sub frmNewAccessCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillNumberOfAccessCodes()
        FillNumberOfUses()
        ' Tomorrow is the earliest date allowed, so no code can expire today or earlier.
        dtpExpirationDate.MinDate = Date.Today.AddDays(1)
        dtpExpirationDate.Text = String.Empty
        dtpExpirationDate.Value = DBNull.Value.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If no item is selected, SelectedItem is Nothing and CInt turns it into 0.
        m_NumberToCreate = CInt(cmbNumberToCreate.SelectedItem)
        m_NumberOfUses = CInt(cmbNumberOfUses.SelectedItem)
        If dtpExpirationDate.Value Is Nothing Then
            ' When no date is set, a fixed fallback date is stored instead of leaving the value
            ' empty.
            m_ExpirationDate = CDate(Convert.ToDateTime("1/1/1990").ToShortDateString())
        Else
            m_ExpirationDate = dtpExpirationDate.Value
        End If
        m_Notes = txtNotes.Text
    End Sub

    Private Sub FillNumberOfAccessCodes()
        cmbNumberToCreate.Items.Clear()
        ' The list holds the integers 1 to 100 as boxed values, which CInt in btnOK_Click unboxes.
        For i As Integer = 1 To 100
            cmbNumberToCreate.Items.Add(i)
        Next
    End Sub
    Private Sub FillNumberOfUses()
        cmbNumberOfUses.Items.Clear()
        For i As Integer = 1 To 100
            cmbNumberOfUses.Items.Add(i)
        Next
    End Sub
End Class
