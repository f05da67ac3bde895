' A routing-rule action that adds one document to the routed file for each step of a chosen form
' process. For each step it merges that step's form into the new document, saves it, and routes it
' when the step names a route. ConfigScreen fills a combo box with the project's form processes
' and preselects the stored ID. ConfigSave reads the combo's selection back into m_eFormProcID,
' which Execute and ToString then use. ConfigSave, ConfigScreen and Execute each call
' ValidateContext before doing anything else.
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Extensions
Imports System.Windows.Forms
Namespace Actions
Public Class EformProcess
    Inherits Action

    ''' <summary>
    ''' ID of the chosen form process; ConfigSave sets it to 0 when the combo box has no selection.
    ''' </summary>
    Private m_eFormProcID As Long
    Private m_eFormProcName As String

    Public Property EformProcID As Long
        Get
            Return m_eFormProcID
        End Get
        Set(value As Long)
            m_eFormProcID = value
        End Set
    End Property

    Public Property EformProcName As String
        Get
            Return m_eFormProcName
        End Get
        Set(value As String)
            m_eFormProcName = value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' An empty selection stores 0, while a selected item that is not a JalneVan.EformProcess
    ''' leaves the previous ID unchanged; the function always returns True.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As UserControl) As Boolean
        ValidateContext(ShortDescription)

        ' This is an implicit narrowing conversion, so UC must be the EformProcessUC built by
        ' ConfigScreen; any other control raises an InvalidCastException.
        Dim lUC As EformProcessUC = UC
        If lUC.cboEformProc.SelectedIndex = -1 Then
            m_eFormProcID = 0
        ElseIf TypeOf (lUC.cboEformProc.Items.Item(lUC.cboEformProc.SelectedIndex)) Is JalneVan.EformProcess Then
            Dim lEformProc As JalneVan.EformProcess = lUC.cboEformProc.Items.Item(lUC.cboEformProc.SelectedIndex)
            m_eFormProcID = lEformProc.EformProcessID
        End If

        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(ShortDescription)

        Dim lUC As New EformProcessUC
        lUC.Context = Context
        lUC.Label4.Text = String.Format("Description: {0}", LongDescription)

        ' The collection is filled only once, so reopening the screen reuses the loaded processes.
        If Not Context.Project.EformProcesses.Filled Then
            Context.Project.EformProcesses.Fill()
        End If

        For Each lEformProc As JalneVan.EformProcess In Context.Project.EformProcesses
            lUC.cboEformProc.Items.Add(lEformProc)

            ' Count - 1 is the index of the item just added. If the third process matches, the
            ' index is 2; if several match, the last one stays selected.
            If lEformProc.EformProcessID = m_eFormProcID Then
                lUC.cboEformProc.SelectedIndex = lUC.cboEformProc.Items.Count - 1
            End If
        Next

        Return lUC
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        ' Documents are added to the routed file, so a missing file stops the action with an
        ' error.
        If Context.File Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String30 & ": " & My.Resources.Routing_Rules_String15)
        End If

        ' A process that cannot be found ends the action with a Normal result and adds no
        ' documents.
        Dim lEformProc As JalneVan.EformProcess = Context.Business.GetObjectItem(FBEnumerations.ObjectType.EformProcess, m_eFormProcID)
        If lEformProc Is Nothing Then
            Return FBEnumerations.RoutingRuleResult.Normal
        End If
        ' The steps are filtered to this process, filled, and then sorted by StepNumber, so
        ' documents are created in step order.
        lEformProc.Steps.Filter.EformProcessID = lEformProc.ID
        lEformProc.Steps.Fill()
        lEformProc.Steps.Sort("StepNumber")

        For Each lStep As EformProcessStep In lEformProc.Steps
            ' A document is added for every step, even when the step has no form or its form
            ' cannot be loaded; in that case it is saved with only EformID set.
            Dim lDoc As Document = Context.File.Documents.AddNew()
            lDoc.EformID = lStep.EformID
            If Context IsNot Nothing AndAlso Context.Business IsNot Nothing AndAlso lStep.EformID > 0 Then
                Dim lEform As Eform = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, lStep.EformID)
                If lEform IsNot Nothing Then
                    ' The form's binary content is loaded only when it is absent, because the
                    ' merge needs it.
                    If lEform.BinaryData Is Nothing Then
                        lEform.PopulateEform()
                    End If

                    Dim lMergeDoc As Document = Context.Business.MergeEform(Context.File, lDoc, lEform)

                    lDoc.BinaryData = lMergeDoc.BinaryData
                    lDoc.Name = "e. " & lEform.Name
                    ' $$DATE$$ is replaced with today's date in the current culture's short date
                    ' format.
                    lDoc.Divider = lEform.Divider.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                    lDoc.Separator = lEform.Separator.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                    lDoc.Extension = lEform.Extension
                End If
            End If

            ' The document is saved before it is routed; a RouteID of 0 or less skips routing.
            lDoc.Save()

            If lStep.RouteID > 0 Then
                lDoc.Route(lStep.RouteID)
            End If
        Next

        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_EFormProcess
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "This action will initiate the selected Form Process using file information associated with the routed document." & vbNewLine & vbNewLine & "NOTE: Word forms can only be merged on the server if the extension is DOCX. All other Word forms will need to viewed in order to merge."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Routing_Rules_String30
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' An ID of 42 yields "Start Form Process: ID = '42'".
        Return String.Format("Start Form Process: ID = '{0}'", m_eFormProcID)
    End Function
End Class
End Namespace
