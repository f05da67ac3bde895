' Defines a routing-rule term that yields a process summary by running the FBReport_ProcessSummary
' report for a route path and joining its rows into one string. The configuration screen edits
' only the summary text. Evaluation overwrites that text with the report output, so once a run has
' happened, Validate and ToString reflect the last evaluation. NameValuePairs and EvalType are
' held as properties, but the screen does not set them.
Imports System.Text

Namespace Conditions
Public Class SummaryTerm
    Inherits Term

    Private m_SummaryText As String
    Private m_NameValuePairs As Core.Models.Shared.FBHashTable
    Private m_RoutePathID As String

    ''' <summary>
    ''' Defaults to String and changes only through the property.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

    Public Property SummaryText As String
        Get
            Return m_SummaryText
        End Get
        Set(ByVal value As String)
            m_SummaryText = value
        End Set
    End Property
    Public Property NameValuePairs As Core.Models.Shared.FBHashTable
        Get
            Return m_NameValuePairs
        End Get
        Set(ByVal value As Core.Models.Shared.FBHashTable)
            m_NameValuePairs = value
        End Set
    End Property


    Public Property RoutePathID As String
        Get
            Return m_RoutePathID
        End Get
        Set(ByVal value As String)
            m_RoutePathID = value
        End Set
    End Property

    Public Property EvalType As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property


    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        If TypeOf UC Is SummaryTermUC Then
            Dim s As SummaryTermUC = DirectCast(UC, SummaryTermUC)
            Me.m_SummaryText = s.txtSummary.Text
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim s As New SummaryTermUC
        s.txtSummary.Text = Me.m_SummaryText
        Return s
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ' ValidateContext runs first because the rest reads the context's route path and business
        ' object.
        ValidateContext(ShortDescription)
        ' The context's route path is used only while no ID is set. The context's ID is read on
        ' each evaluation and is not stored.
        Dim routePathID As String = m_RoutePathID
        If routePathID Is Nothing Then routePathID = CStr(Me.Context.RoutePath.ID)
        Dim r As New Report
        r.Name = "FBReport_ProcessSummary"
        r.Source = "FBReport_ProcessSummary"
        ' The ID goes in as text to a parameter declared as Number with size 250.
        r.ReportParms.Add(New ReportParm("@RoutePathID", "", FBEnumerations.ReportParmType.Number, 250, routePathID))
        Me.Context.Business.WireObject(r)
        r.Run()
        Dim sb As New StringBuilder
        ' Only the first column of the first result table is used. Rows are joined with no
        ' separator, and no rows give an empty string.
        For Each row As DataRow In r.DataSet.Tables(0).Rows
            sb.Append(row(0))
        Next


        ' Because the result is stored, a run with no rows leaves SummaryText empty, and Validate
        ' fails after that.
        m_SummaryText = sb.ToString
        Return sb.ToString
    End Function

    Public Overrides ReadOnly Property Image16x16 As Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Value returned is evaluated by Summary.  Global Functions of the process may be used also."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "SummaryTerm"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        If String.IsNullOrEmpty(m_SummaryText) Then
            message = "No Summary set"
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Before any evaluation this shows the text typed in the screen; afterwards it shows the
        ' last report output.
        Return String.Format("SummaryTerm: {0}", m_SummaryText)
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return Me.m_EvalType
    End Function


End Class
End Namespace
