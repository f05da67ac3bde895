''' <summary>
''' Dialog for a reminder's server group and priority. The parameterized constructor stores the
''' group list, the current group and the priority. Load fills cmbServerGroup and tbPriority from
''' these values. Button2 validates the priority, then copies the picked group back. Callers read
''' ServerGroup and Priority once the dialog closes.
''' </summary>
Public Class frmReminderAdvanced

#Region "Declarations"
    Private m_Priority As Integer = 0
    Private m_ServerGroups As ServerGroupCollection
    Private m_ServerGroup As ServerGroup


#End Region

#Region "Constructors"
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Shows the reminder's server group among ServerGroups and its priority.
    ''' </summary>
    Public Sub New(ByVal ServerGroups As ServerGroupCollection, ByVal ServerGroup As ServerGroup, ByVal Priority As Integer)
        Me.New()
        m_ServerGroups = ServerGroups
        m_ServerGroup = ServerGroup
        m_Priority = Priority
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' The server group picked (Nothing when none is).
    ''' </summary>
    Public ReadOnly Property ServerGroup() As ServerGroup
        Get
            Return m_ServerGroup
        End Get
    End Property

    Public ReadOnly Property Priority() As Integer
        Get
            Return m_Priority
        End Get
    End Property
#End Region

#Region "Methods"

#End Region

#Region "Functions"

#End Region


#Region "Events"

#End Region

#Region "EventHandlers"

    Private Sub frmReminderAdvanced_Load(sender As Object, e As EventArgs) Handles Me.Load
        If m_ServerGroups IsNot Nothing Then
            For Each sg As ServerGroup In m_ServerGroups
                cmbServerGroup.Items.Add(sg)
                ' Groups are matched by ServerGroupID, not by reference, so a separate instance
                ' with the same ID is still selected.
                If m_ServerGroup IsNot Nothing AndAlso sg.ServerGroupID = m_ServerGroup.ServerGroupID Then cmbServerGroup.SelectedItem = sg
            Next
        End If
        tbPriority.Text = m_Priority.ToString
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not PriorityValidate() Then
            ' Setting DialogResult to None keeps the form open after an invalid entry.
            Me.DialogResult = Windows.Forms.DialogResult.None
            MessageBox.Show("Please enter a numeric value into the priority, or leave blank.", "Priority Entry Invalid", MessageBoxButtons.OK)
        Else
            m_ServerGroup = TryCast(cmbServerGroup.SelectedItem, ServerGroup)
            Return
        End If
    End Sub

#End Region


#Region "Helpers"
    Private Function PriorityValidate() As Boolean
        ' Blank text is accepted, and m_Priority keeps the value passed to the constructor.
        If String.IsNullOrWhiteSpace(tbPriority.Text) = True Then
            Return True
        Else
            ' TryParse writes straight into m_Priority. For example, "7" stores 7, while a failed
            ' parse such as "x" leaves 0 there even though the dialog stays open.
            Return Integer.TryParse(tbPriority.Text, m_Priority)
        End If
    End Function

#End Region

End Class
