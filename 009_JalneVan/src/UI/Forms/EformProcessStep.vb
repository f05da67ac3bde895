' Edits one step of an e-form process in a dialog. InitData binds the step object, creating one if
' none is passed, finds its parent project and fills the printer list. GetProperties then loads
' the printer and builds the route list from the project's process routes. FBObjectUpdate checks
' the name and writes the choices back. The printer and route combos start with a blank entry, and
' the e-form list gets one through EForms_BeforeBind, so each can hold "none". InitData must run
' before GetProperties, which reads MyControl and _FBProject.
Imports System.Windows.Forms
Imports System.Drawing.Printing

Namespace UI.Forms
Public Class EformProcessStep
    Private MyControl As JalneVan.EformProcessStep

    Private _FBProject As JalneVan.Project = Nothing
    Dim _EFormTypeList As ArrayList = Nothing
    Private _RouteTypeList As ArrayList = Nothing

    Private Sub fillEFormType()

    End Sub

    Private Sub fillRouteType()

    End Sub

    Private Sub fillPrinters()
        Dim currPrinter As String

        ' The blank first entry lets a step with no default printer show an empty choice; saving
        ' it stores an empty string.
        cboDefaultPrinter.Items.Add(String.Empty)

        For Each currPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboDefaultPrinter.Items.Add(currPrinter)
        Next currPrinter

    End Sub
    Private Sub EformProcessStep_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ActiveControl = StepName
        ' Focus goes to the name box with the caret after its last character.
        StepName.Select(StepName.TextLength, StepName.TextLength)
    End Sub

    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then

            MyControl = New JalneVan.EformProcessStep()
        Else
            MyControl = m_FBObject
        End If

        m_CaptionTitle = My.Resources.Eform_Process_Step_String1

        ' Stays Nothing for a step with no project above it, which GetProperties checks before
        ' listing routes.
        _FBProject = MyControl.FindParent(FBEnumerations.ObjectType.Project)

        fillPrinters()

    End Sub

    Protected Overrides Sub GetProperties()
		Dim oList As Dictionary(Of Integer, String)

		MyBase.GetProperties()

		With MyControl
			cboDefaultPrinter.Text = .DefaultPrinter
			' A new step has no project yet, so it lists no routes.
			If _FBProject Is Nothing Then Exit Sub

			oList = New Dictionary(Of Integer, String)
			' Key 0 with a blank name is the "no route" entry, so a step whose RouteID is 0
			' selects it.
			oList.Add(0, String.Empty)

			_FBProject.Routes.Filter.Type = FBEnumerations.RouteType.Process
			_FBProject.Routes.Fill()

			For Each route As JalneVan.Route In _FBProject.Routes
				oList.Add(route.RouteID, route.Name)

				route.Revisions.Filter.LoadDiagram = False
				route.Revisions.Fill()

				Dim counter As Integer = 0
				For Each r As ProcessRouteRevision In route.Revisions
					' Any nonzero PublishedRouteID counts as true; the published route is listed
					' under its parent with a --- prefix unless it is hidden.
					If r.PublishedRouteID Then
						Dim pRoute As JalneVan.Route

						pRoute = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, r.PublishedRouteID)

						If pRoute.Hidden = False Then
							oList.Add(pRoute.RouteID, "---" + pRoute.Name)
						End If
					Else
						If r.Published = False Then
							counter += 1
						End If
					End If
				Next r

				' A route is dropped when all its revisions are unpublished and have no published
				' route: two such revisions give counter 2 against Count 2. A route with no
				' revisions is dropped too, since 0 equals 0.
				If counter = route.Revisions.Count Then
					oList.Remove(route.RouteID)
				End If
			Next route

			cboRoutes.DisplayMember = "Value"
			cboRoutes.ValueMember = "Key"
			cboRoutes.DataSource = New BindingSource(oList, Nothing)

			If cboRoutes.Items.Count > 0 Then
				' Steps through the entries until SelectedValue matches the step's RouteID; with
				' no match, the last pass clears the selection to -1.
				For i As Integer = 0 To cboRoutes.Items.Count - 1
					Me.cboRoutes.SelectedIndex = i

					If cboRoutes.SelectedValue = .RouteID Then
						Exit For
					ElseIf i = cboRoutes.Items.Count - 1 Then
						Me.cboRoutes.SelectedIndex = -1
					End If
				Next
				cboRoutes.Width = 194
			Else
				Me.cboRoutes.SelectedIndex = -1
			End If

		End With
		End Sub

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        Try
            If StepName.Text.Trim.Length = 0 Then
                HandleError(StepName, My.Resources.Eform_Process_Step_String2)
                Return DialogResult.Cancel
            Else
                ErrorProvider1.SetError(StepName, String.Empty)
                StepName.Text = StepName.Text.Trim()

                Dim eProcess As JalneVan.EformProcess = CType(MyControl.FindParent(FBEnumerations.ObjectType.EformProcess), JalneVan.EformProcess)
                eProcess.Steps.Fill()

                If eProcess.Steps.TotalCount > 0 Then
                    For Each eStep As JalneVan.EformProcessStep In eProcess.Steps
                        ' The name is compared case-insensitively with sibling steps, skipping the
                        ' step itself by ID, so changing only the letter case of its own name
                        ' still passes.
                        If ((MyControl.EformProcessStepID = eStep.EformProcessStepID) = False) And _
                            (StepName.Text.ToUpper().Equals(eStep.Name.ToUpper())) Then
                            HandleError(StepName, My.Resources.Eform_Process_Step_Duplicate)
                            Return DialogResult.Cancel
                        End If
                    Next
                End If
            End If

            MyBase.FBObjectUpdate()

            With MyControl
                .DefaultPrinter = cboDefaultPrinter.Text

                If cboRoutes.Items.Count > 0 Then
                    ' With no selection, SelectedValue is Nothing and CLng gives 0, the same as
                    ' the blank entry.
                    .RouteID = CLng(cboRoutes.SelectedValue)
                Else
                    .RouteID = 0
                End If
            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Eform_Process_Step_String1)
            Return DialogResult.Cancel
        End Try

        ' A failed check or a caught exception returns Cancel.
        Return DialogResult.OK
    End Function

    Private Sub EForms_BeforeBind(ByVal items As System.Data.DataSet) Handles EForms.FBBeforeBind
        Try
            ' Puts a blank row with EformID 0 at the top of the bound e-form list so that none can
            ' be chosen.
            Dim row As DataRow = items.Tables(0).NewRow()
            row("Name") = String.Empty
            row("EformID") = 0
            items.Tables(0).Rows.InsertAt(row, 0)
        Catch ex As Exception
            FBFunctions.HandleError("Error in Form Before Bind", ex)
        End Try
    End Sub
End Class
End Namespace
