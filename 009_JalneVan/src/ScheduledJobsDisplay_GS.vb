''' <summary>
''' A settings panel that edits one scheduled job's configuration, kept as XML in the job's
''' JobInformation string. The root "module" element's attributes record the update type, a
''' last-updated date and one TRUE/FALSE flag per scope. Assigning ScheduledJob first writes the
''' current job's on-screen edits back and saves them, then loads the new job's attributes into the
''' radio buttons, date picker and scope list. Loading needs FBBusiness to be set beforehand,
''' because the active scopes it supplies decide which list items appear. Edits are also saved
''' whenever the control raises Validating.
''' </summary>
Public Class ScheduledJobsDisplay_GS
	Inherits ScheduledJobsDisplay_Standard
	''' <summary>
	''' Job being edited; while it is Nothing, SaveXMLProperties does nothing, so the first
	''' assignment skips the save.
	''' </summary>
	Private m_JobInformation As JalneVan.ScheduledJob = Nothing
	''' <summary>
	''' Source of the active scope list; SetXMLProperties reads it on every load, so it must be
	''' assigned before ScheduledJob.
	''' </summary>
	Private m_FBBiz As JalneVan.Business.Standard = Nothing
	Public Property ScheduledJob() As JalneVan.ScheduledJob
		Get
			Return m_JobInformation
		End Get
		Set(ByVal value As JalneVan.ScheduledJob)
			' Saving before the swap sends the edits on screen to the outgoing job; doing it after
			' would write them into the incoming one.
			SaveXMLProperties()
			m_JobInformation = value
			SetXMLProperties()
		End Set
	End Property
	Public Property FBBusiness() As JalneVan.Business.Standard
		Get
			Return m_FBBiz
		End Get
		Set(ByVal value As JalneVan.Business.Standard)
			m_FBBiz = value
		End Set
	End Property
	Protected Friend Sub SaveXMLProperties()
		Dim xmlOut As Xml.XmlDocument
		Dim rootElement As Xml.XmlElement
		' The group boxes are hidden when the last load failed, so XML that could not be read is
		' never overwritten with whatever the controls happen to hold.
		If Me.gbSettings.Visible AndAlso Me.gbUpdate.Visible AndAlso Not m_JobInformation Is Nothing Then
			Try
				xmlOut = New Xml.XmlDocument
				xmlOut.LoadXml(m_JobInformation.JobInformation)
				rootElement = xmlOut.FirstChild
				' A root with any other name aborts the save through the handler below, leaving
				' the job unchanged.
				If rootElement.Name <> "module" Then
					Throw New JalneVan.NonLoggableException("XML Node Name is not equal to 'module'")
				End If

				' "1" means full and "0" incremental, the same encoding SetXMLProperties reads
				' back.
				rootElement.SetAttribute("UpdateType", IIf(radFull.Checked, "1", "0"))
				rootElement.SetAttribute("LastUpdated", dtLastUpdated.Value)


				' Each item's Tag holds its attribute name, so a checked Project Name item becomes
				' ProjectName="TRUE". Attributes for scopes that are not listed keep their earlier
				' values.
				For Each I As ListViewItem In Me.lvScopes.Items
					rootElement.SetAttribute(I.Tag.ToString, I.Checked.ToString.ToUpper)
				Next

				'Save out the results
				m_JobInformation.JobInformation = rootElement.OuterXml
				' Persists at once, so every job switch or validation writes to storage.
				m_JobInformation.Save()
			Catch ex As Exception
				JalneVan.FBFunctions.HandleError("Error in New Route Before Bind", ex)
			End Try
		End If
	End Sub
	Protected Friend Sub SetXMLProperties()
		Try
			' Cleared first so loading a job again does not duplicate the items.
			Me.lvScopes.Items.Clear()
			Dim xmlIn As New Xml.XmlDocument
			xmlIn.LoadXml(m_JobInformation.JobInformation)

			Dim moduleElement As Xml.XmlElement = xmlIn.FirstChild
			If moduleElement.Name <> "module" Then
				' Unlike the save path, a wrong root name is only reported, and loading carries on
				' with that element.
				JalneVan.FBFunctions.HandleError("XML Node name is not equal to 'module'")
			End If
			lblScheduleInformation.Text = moduleElement.GetAttribute("ScheduleInformation")
			' Any value other than "1" selects incremental. A missing attribute reads as an empty
			' string, so it also selects incremental.
			radFull.Checked = (moduleElement.GetAttribute("UpdateType") = "1")
			radIncremental.Checked = Not radFull.Checked


			Dim strLastUpdated As String = moduleElement.GetAttribute("LastUpdated")
			' A missing or unparseable date falls back to 1/1/1990, so an incremental run with no
			' recorded date covers everything after that day.
			If (String.IsNullOrEmpty(strLastUpdated) OrElse Not IsDate(strLastUpdated)) Then
				dtLastUpdated.Value = CDate("1/1/1990")
			Else
				dtLastUpdated.Value = CDate(strLastUpdated)
			End If


			'These are the scopes that are available for this module
			m_FBBiz.Scopes.Filter.Active = 1
			' With the Active filter set to 1 before the fill, only active scopes can produce list
			' items below.
			m_FBBiz.Scopes.Fill()
			Dim lviNewItem As ListViewItem = Nothing

			'Project Name
			If m_FBBiz.Scopes.FindScope(1) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Project Name"
				lviNewItem.Checked = (moduleElement.GetAttribute("ProjectName").ToUpper = "TRUE")
				lviNewItem.Tag = "ProjectName"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'File Key Field
			If m_FBBiz.Scopes.FindScope(33) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "File Key Field"
				lviNewItem.Checked = (moduleElement.GetAttribute("FileKeyField").ToUpper = "TRUE")
				lviNewItem.Tag = "FileKeyField"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'File Indexes
			If m_FBBiz.Scopes.FindScope(3) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "File Indexes"
				lviNewItem.Checked = (moduleElement.GetAttribute("FileIndexes").ToUpper = "TRUE")
				lviNewItem.Tag = "FileIndexes"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'File Notes
			If m_FBBiz.Scopes.FindScope(2) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "File Notes"
				lviNewItem.Checked = (moduleElement.GetAttribute("FileNotes").ToUpper = "TRUE")
				lviNewItem.Tag = "FileNotes"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Document Notes
			If m_FBBiz.Scopes.FindScope(23) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Document Notes"
				lviNewItem.Checked = (moduleElement.GetAttribute("DocumentNotes").ToUpper = "TRUE")
				lviNewItem.Tag = "DocumentNotes"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Document Separator
			If m_FBBiz.Scopes.FindScope(24) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Separator Name"
				lviNewItem.Checked = (moduleElement.GetAttribute("DocumentSeparator").ToUpper = "TRUE")
				lviNewItem.Tag = "DocumentSeparator"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Document Divider
			If m_FBBiz.Scopes.FindScope(25) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Divider Name"
				lviNewItem.Checked = (moduleElement.GetAttribute("DocumentDivider").ToUpper = "TRUE")
				lviNewItem.Tag = "DocumentDivider"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Document Name
			If m_FBBiz.Scopes.FindScope(26) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Document Name"
				lviNewItem.Checked = (moduleElement.GetAttribute("DocumentName").ToUpper = "TRUE")
				lviNewItem.Tag = "DocumentName"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Document Full Text
			If m_FBBiz.Scopes.FindScope(27) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Document Full Text"
				lviNewItem.Checked = (moduleElement.GetAttribute("DocumentFulltext").ToUpper = "TRUE")
				lviNewItem.Tag = "DocumentFulltext"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Form Data
			If m_FBBiz.Scopes.FindScope(30) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Form Data"
				lviNewItem.Checked = (moduleElement.GetAttribute("EformDataFieldValue").ToUpper = "TRUE")
				lviNewItem.Tag = "EformDataFieldValue"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Form Details
			If m_FBBiz.Scopes.FindScope(31) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Form Details"
				lviNewItem.Checked = (moduleElement.GetAttribute("EformDetailFieldValue").ToUpper = "TRUE")
				lviNewItem.Tag = "EformDetailFieldValue"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			'Form Extra Data
			If m_FBBiz.Scopes.FindScope(32) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Form Extra Data"
				lviNewItem.Checked = (moduleElement.GetAttribute("ExtraDataValue").ToUpper = "TRUE")
				lviNewItem.Tag = "ExtraDataValue"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			' Routed Item Comments
			If m_FBBiz.Scopes.FindScope(28) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Routed Item Comments"
				lviNewItem.Checked = (moduleElement.GetAttribute("RoutedItemComment").ToUpper = "TRUE")
				lviNewItem.Tag = "RoutedItemComment"
				Me.lvScopes.Items.Add(lviNewItem)
			End If

			' Text Annotations
			If m_FBBiz.Scopes.FindScope(29) Is Nothing = False Then
				lviNewItem = New ListViewItem
				lviNewItem.Text = "Text Annotations"
				lviNewItem.Checked = (moduleElement.GetAttribute("AnnotationText").ToUpper = "TRUE")
				lviNewItem.Tag = "AnnotationText"
				Me.lvScopes.Items.Add(lviNewItem)
			End If


			' Showing the group boxes after a full load is what lets SaveXMLProperties write
			' again.
			gbSettings.Visible = True
			gbUpdate.Visible = True
			btnSettingsInformation.Visible = True
			btnUpdateInformation.Visible = True
		Catch ex As Exception
			' On any failure the panels and help buttons are hidden, which also blocks saving, and
			' the raw job text is shown in the label instead.
			gbSettings.Visible = False
			gbUpdate.Visible = False
			btnSettingsInformation.Visible = False
			btnUpdateInformation.Visible = False

			lblScheduleInformation.Text = m_JobInformation.JobInformation
			JalneVan.FBFunctions.HandleError("Error in Set XML Properties", ex)
		End Try

	End Sub
	Private Sub ScheduledJobsDisplay_GS_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
		' Saves when focus leaves the control, not only on a job switch.
		SaveXMLProperties()
	End Sub

	Private Sub btnSettingsInformation_Click(sender As Object, e As EventArgs) Handles btnSettingsInformation.Click
		' Parallel lists for ShowHelpTextBox: the text beginning "NOTE:" is shown bold.
		Dim StringStarts As New System.Collections.Generic.List(Of String)
		StringStarts.Add("NOTE:")
		Dim FontStarts As New System.Collections.Generic.List(Of System.Drawing.FontStyle)
		FontStarts.Add(System.Drawing.FontStyle.Bold)

		ShowHelpTextBox("JalneVan Object Indexing Information", _
				  String.Format("These are the scopes that have been selected to be available for Global Searching within the JalneVan " & _
				  "Central Administration on the JalneVan server.  Select the scopes that will be processed by this instance of the Global " & _
				  "Search Enterprise Service.{0}{0}" & _
				  "NOTE: If additional scopes need to be added to the list or there are no scopes listed, within the " & _
				  "JalneVan Central Administration area select the appropriate scopes on the Global Searching tab.", vbCrLf), _
				  StringStarts, FontStarts)
	End Sub
	Private Sub btnUpdateInformation_Click(sender As Object, e As EventArgs) Handles btnUpdateInformation.Click
		Dim StringStarts As New System.Collections.Generic.List(Of String)
		StringStarts.Add("NOTE:")
		Dim FontStarts As New System.Collections.Generic.List(Of System.Drawing.FontStyle)
		FontStarts.Add(System.Drawing.FontStyle.Bold)

		' {0} is a double quote around Full and Incremental, and {1} is a line break.
		ShowHelpTextBox("JalneVan Object Indexing Information", _
					  String.Format("Select the type of update that should be performed. A " & _
					  "{0}Full{0} update will update all selected scopes every time that the job is run " & _
					  "including any data based off of group changes. An {0}Incremental{0} update " & _
					  "will update only scopes that have been updated after the specified date and will not " & _
					  "update data based off of group right changes.{1}{1}" & _
					  "NOTE: Only 1000 items will be processed during a job when the Incremental type is selected.", Chr(34), vbCrLf), _
					  StringStarts, FontStarts)


	End Sub
	''' <summary>
	''' Pairs each search string with the font style at the same index. A string with no style at
	''' its index is located but keeps the normal font.
	''' </summary>
	Private Sub ShowHelpTextBox(ByVal TitleText As String, ByVal Description As String, Optional SelectionStarts As Generic.List(Of String) = Nothing, Optional SelectionFonts As System.Collections.Generic.List(Of System.Drawing.FontStyle) = Nothing)
		Dim frmDisplay As New frmBasicTextDisplay
		frmDisplay.Text = TitleText
		frmDisplay.txtDescription.Text = Description

		If SelectionStarts IsNot Nothing AndAlso SelectionStarts.Count > 0 Then
			For I As Integer = 0 To SelectionStarts.Count - 1
				' Find selects the first match and returns its start. Assigning that start keeps
				' the selection on the matched text, so the style covers it.
				frmDisplay.txtDescription.SelectionStart = frmDisplay.txtDescription.Find(SelectionStarts(I))
				If SelectionFonts IsNot Nothing AndAlso SelectionFonts.Count > I Then
					' Derives a styled copy of the box's current font for that selection.
					Dim fnt As System.Drawing.Font = New System.Drawing.Font(frmDisplay.txtDescription.Font, SelectionFonts(I))
					frmDisplay.txtDescription.SelectionFont = fnt
					' The font stays alive until the form is disposed, since the text box may
					' still draw with it while the dialog is open.
					AddHandler frmDisplay.Disposed, Sub(s, ev) fnt.Dispose()
				End If
			Next
		End If

		' Modal, so the form is disposed only after the user closes it, which also releases the
		' fonts created above.
		frmDisplay.ShowDialog()
		frmDisplay.Dispose()
	End Sub
	Private Sub radIncremental_CheckedChanged(sender As Object, e As EventArgs) Handles radIncremental.CheckedChanged
		' The date only matters for incremental updates, so it can be edited only then. Loading a
		' job also raises this event when the radio state changes.
		If radIncremental.Checked Then
			dtLastUpdated.Enabled = True
		Else
			dtLastUpdated.Enabled = False
		End If
	End Sub
End Class
