' Dialog that edits a from/to date pair for either a report parameter or a filter field. On load
' it refills the two text boxes from a saved "from|to" Tag or, for a file filter field whose value
' begins with $$, from the filter's from and to values. On OK the texts are evaluated as dates and
' the range is checked. The raw texts are then saved back into the Tag, and a report parameter's
' value pair is set or cleared.
Imports JalneVan.Business
Imports JalneVan.Models
Imports JalneVan.Filter
Imports System.ServiceModel

Public Class frmUseVariables

#Region "Private Variables"
    Dim m_FromValue As Date
    Dim m_ToValue As Date
#End Region

#Region "Properties"
    Public Property FromValue As Date
        Get
            Return m_FromValue
        End Get
        Set(value As Date)
            m_FromValue = value
        End Set
    End Property

    Public Property ToValue As Date
        Get
            Return m_ToValue
        End Get
        Set(value As Date)
            m_ToValue = value
        End Set
    End Property

    Public Property ReportParameter As ReportParm
        Get
            Return m_ReportParm
        End Get
        Set(value As ReportParm)
            m_ReportParm = value
        End Set
    End Property

    Public Property FieldParameter As Field
        Get
            Return m_Field
        End Get
        Set(value As Field)
            m_Field = value
        End Set
    End Property


    Public Property FileFilter As FileFilter
        Get
            Return m_FileFilter
        End Get
        Set(ByVal value As FileFilter)
            m_FileFilter = value
        End Set
    End Property

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Both boxes are evaluated only when both are filled, and the stored dates change only if
    ''' neither evaluates to NOT A DATE. The range check then uses whatever FromValue and ToValue
    ''' hold. With both boxes empty and no dates set beforehand, both are the default Date, the
    ''' difference is zero and the check passes.
    ''' </summary>
    Private Function CheckValidation() As Boolean

        If Not String.IsNullOrEmpty(txtFrom.Text) AndAlso Not String.IsNullOrEmpty(txtTo.Text) Then
            Dim fromDate As String = clsFunctions.EvalDate(txtFrom.Text)
            Dim toDate As String = clsFunctions.EvalDate(txtTo.Text)

            If Not fromDate.ToUpper.Equals("NOT A DATE") AndAlso Not toDate.ToUpper.Equals("NOT A DATE") Then
                ' Going through ToShortDateString keeps only the date part of each value.
                m_FromValue = Convert.ToDateTime(fromDate).ToShortDateString
                m_ToValue = Convert.ToDateTime(toDate).ToShortDateString
            End If

        End If

        If m_ToValue.Subtract(m_FromValue) >= TimeSpan.Zero Then
            If Not m_ReportParm Is Nothing Then
                ' The Tag keeps the typed text rather than the evaluated dates; Load splits it on
                ' the same | to refill the boxes.
                m_ReportParm.Tag = txtFrom.Text & "|" & txtTo.Text
                Return True
            ElseIf Not m_Field Is Nothing Then
                m_Field.Tag = txtFrom.Text & "|" & txtTo.Text
                Return True
            Else
                'this is for export to pdf
            End If
        Else
            Return False
        End If

        Return False

    End Function
#End Region

#Region "Events"

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If CheckValidation() Then

            If Not Me.m_ReportParm Is Nothing Then
                ' Two empty boxes clear the parameter completely; otherwise the evaluated dates
                ' become its value pair.
                If String.IsNullOrEmpty(txtFrom.Text) AndAlso String.IsNullOrEmpty(txtTo.Text) Then
                    ReportParameter.Tag = String.Empty
                    ReportParameter.Value = String.Empty
                    ReportParameter.TOParmValue = String.Empty
                Else
                    ReportParameter.Value = FromValue
                    ReportParameter.TOParmValue = ToValue
                End If
            End If

        Else
            MessageBox.Show("Please enter valid date variables.", "Date Validation")
            ' Setting DialogResult to Cancel closes a modally shown dialog.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End If
    End Sub

    Private Sub frmUseVariables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'If Modifying
        If (Not m_ReportParm Is Nothing AndAlso Not String.IsNullOrEmpty(m_ReportParm.Tag)) Or Not m_Field Is Nothing Then
            ' Three empty slots; if no source below supplies values, the boxes are set from
            ' Nothing and end up empty.
            Dim filters() As String = New String(2) {}

            If Not Me.m_ReportParm Is Nothing Then
                If Not String.IsNullOrEmpty(m_ReportParm.Tag) Then filters = m_ReportParm.Tag.Split("|")


            ElseIf Not m_FileFilter Is Nothing Then
                ' A saved Tag on the field takes precedence over the filter's own values.
                If m_Field.Tag IsNot Nothing Then
                    filters = m_Field.Tag.ToString.Split("|")
                ElseIf m_FileFilter.Field(m_Field.Number).StartsWith("$$") Then
                    filters(0) = m_FileFilter.Field(m_Field.Number).ToString
                    filters(1) = m_FileFilter.FieldTo(Me.m_Field.Number).ToString
                End If
            End If

            txtFrom.Text = filters(0)
            txtTo.Text = filters(1)
        End If
    End Sub
#End Region

#Region "Private variables"
    Dim m_ReportParm As ReportParm
    Dim m_Field As Field
    Dim m_FileFilter As FileFilter
#End Region
End Class
