' Shows and edits a percent-based filter in a dialog. The caller fills the counters, description
' and percent through the properties before showing the form, and Load copies them into the
' controls. The reset button asks an outside handler, through the ResetCounters event, to clear
' the stored counters, and zeroes the local copies only if that handler reports success. OK writes
' the edited percent and description back to the fields, where the caller can read them once the
' form closes.
Namespace StencilExtensions
Public Class PercentFilterForm
    ''' <summary>
    ''' Success is passed ByRef so a handler can report back; with no handler attached it stays
    ''' False and nothing is reset.
    ''' </summary>
    Public Event ResetCounters(ByRef Success As Boolean)

#Region "Properties"
    Private m_DebugMode As Boolean = False
    Public Property DebugMode() As Boolean
        Get
            Return m_DebugMode
        End Get
        Set(value As Boolean)
            m_DebugMode = value
        End Set
    End Property

    Private m_Context As JalneVan.RoutingRuleContext
    Public Property Context() As JalneVan.RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As JalneVan.RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Private m_TimesVisited As Long
    Public Property TimesVisited() As Long
        Get
            Return m_TimesVisited
        End Get
        Set(value As Long)
            m_TimesVisited = value
        End Set
    End Property

    Private m_TimesYesBranchTaken As Long
    Public Property TimesYesBranchTaken() As Long
        Get
            Return m_TimesYesBranchTaken
        End Get
        Set(value As Long)
            m_TimesYesBranchTaken = value
        End Set
    End Property

    Private m_Description As String
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property

    Private m_Percent As Decimal
    Public Property Percent() As Decimal
        Get
            Return m_Percent
        End Get
        Set(value As Decimal)
            m_Percent = value
        End Set
    End Property
#End Region

    Private Sub PercentFilterForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTimesVisited.Text = m_TimesVisited.ToString()
        lblYesBranchTaken.Text = m_TimesYesBranchTaken.ToString()
        txtDescription.Text = m_Description

        ' A zero Percent leaves the control at its designer default instead of forcing 0, so a
        ' filter whose Percent was never set shows that default.
        If (m_Percent <> 0) Then
            updPercent.Value = m_Percent
        End If
    End Sub

    Private Sub btnResetTimes_Click(sender As Object, e As EventArgs) Handles btnResetTimes.Click
        Try
            Dim Success As Boolean = False
            RaiseEvent ResetCounters(Success)

            ' The labels and fields are cleared only after the handler confirms, so the display
            ' never shows zero while the stored counters still hold values.
            If (Success = True) Then
                lblTimesVisited.Text = 0
                lblYesBranchTaken.Text = 0
                m_TimesYesBranchTaken = 0
                m_TimesVisited = 0
            End If
        Catch ex As Exception
            ' Any exception from a handler ends up here, and the counters are left as they were.
            MessageBox.Show("Error Resetting Counters: " & ex.ToString(), "Workflow Deisnger", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Similar to the Rule Stencil, OK button, for example.
    '' Save/Update the Stencil information.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Only OK copies values back, so closing the form any other way keeps the earlier Percent
        ' and Description.
        m_Percent = updPercent.Value
        m_Description = txtDescription.Text
    End Sub
End Class
End Namespace
