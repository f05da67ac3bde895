' Declares a report component that holds a business object, a report and a route ID. It builds its
' controls and filters inside a given Control or FlowLayoutPanel, supplies general criteria, and
' returns rows as a DataSet from RunReport.
Namespace Interfaces
Public Interface iAutomationReport
    Property FBBusiness() As Business.BaseBusiness
    Property FBReport() As Report
    Property RouteID() As Int32
    Sub LoadControls(ByVal targetControl As System.Windows.Forms.Control)
    Sub Init()

    Function GetGeneralCriteria() As GeneralParameters
    Sub GetReportCriteria()
    Sub SetFilters(ByVal flp As FlowLayoutPanel)
    Sub LoadFilters(ByVal flp As FlowLayoutPanel)
    Property SetContainer() As FlowLayoutPanel
    Function RunReport(ByVal rangeBegin As Integer, ByVal rangeLength As Integer, ByVal Sort As String) As DataSet
End Interface
End Namespace
