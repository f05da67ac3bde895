' A settings panel where a route or route step can switch on a custom workflow email and pick
' which fields and fixed items it includes. FillListView builds the checklist from the project's
' named fields plus fixed entries, then restores state from a "Custom_Email" extended property and
' its nested "Custom_Email_Includes" comma list. SaveSettings writes the checkbox and the ticked
' item texts back into that same property tree on the object. The subject and body term controls
' receive Context during Load, so Context has to be assigned before the control loads.
Imports Core.DAL

Public Class CustomEmail

    Private _context As RoutingRuleContext = Nothing
    Public Property Context As RoutingRuleContext
        Get
            Return _context
        End Get
        Set(value As RoutingRuleContext)
            _context = value
        End Set
    End Property

    ''' <summary>
    ''' The item list and both term controls are editable only while the checkbox is ticked.
    ''' </summary>
    Private Sub EnableCustomWFEmail_CheckedChanged(sender As Object, e As EventArgs) Handles EnableCustomWFEmail.CheckedChanged
        If EnableCustomWFEmail.Checked = True Then
            lstIncludedItems.Enabled = True
            TermUCSubject.Enabled = True
            TermUCBody.Enabled = True
        Else
            lstIncludedItems.Enabled = False
            TermUCSubject.Enabled = False
            TermUCBody.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' When the checkbox is already ticked, focus goes to the subject term control instead of
    ''' anything being disabled.
    ''' </summary>
    Private Sub CustomEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TermUCSubject.Context = _context
        TermUCBody.Context = _context

        If EnableCustomWFEmail.Checked = False Then
            TermUCSubject.Enabled = False
            TermUCBody.Enabled = False
            lstIncludedItems.Enabled = False
        Else
            ActiveControl = TermUCSubject
        End If
    End Sub

    ''' <summary>
    ''' Matches Text exactly and case-sensitively, returning the first hit or Nothing, so saved
    ''' names map back to items only when spelled identically.
    ''' </summary>
    Function findListItem(s As String) As ListViewItem
        For Each lvItem As ListViewItem In lstIncludedItems.Items
            If lvItem.Text = s Then
                Return lvItem
            End If
        Next
        Return Nothing
    End Function

    Public Sub FillListView(TempProject As Project, TempObject As Object)


        Dim bSave As Boolean
        ' Any other object type leaves the list and checkbox untouched.
        If TypeOf (TempObject) IsNot JalneVan.Route AndAlso TypeOf (TempObject) IsNot JalneVan.RouteStep Then Exit Sub


        TempProject.Fields.Sort("Number")
        TempProject.Fields.Fill()


        lstIncludedItems.Items.Clear()
        For Each FI As Field In TempProject.Fields
            ' Unnamed fields are skipped because items are stored and restored by their text
            ' alone.
            If String.IsNullOrEmpty(FI.Name) Then Continue For
            Dim item As New ListViewItem
            item.Text = FI.Name
            item.Tag = FI
            lstIncludedItems.Items.Add(item)
        Next


        If TypeOf (TempObject) Is JalneVan.RouteStep Then
            Dim rs As RouteStep = TempObject
            If rs.StepType = FBEnumerations.RouteStepType.Anonymous Then
                ' This one starts ticked; loading below unticks it when a saved list leaves it
                ' out.
                lstIncludedItems.Items.Add(New ListViewItem With {.Checked = True, .Text = "URL Link to Anonymous Form", .Name = "URL Link to Anonymous Form"})
            End If
        End If

        ' These fixed entries come after the fields, and their text is the value saved in the
        ' comma list.
        lstIncludedItems.Items.Add("Routed Date")
        lstIncludedItems.Items.Add("Routed By")
        lstIncludedItems.Items.Add("URL Link to File")
        lstIncludedItems.Items.Add("URL Link to Document")
        lstIncludedItems.Items.Add("Document Divider")
        lstIncludedItems.Items.Add("Document Separator")
        lstIncludedItems.Items.Add("Routed Item Due Date")
        lstIncludedItems.Items.Add("Routed Document as Attachment")
        lstIncludedItems.Items.Add("Workflow Comment")

        ' An ID of 0 skips both Fill calls, so only extended properties already held on the object
        ' are read.
        bSave = True
        If TypeOf TempObject Is Route Then
            If CType(TempObject, Route).RouteID = 0 Then bSave = False
        Else
            If CType(TempObject, RouteStep).RouteStepID = 0 Then
                bSave = False
            End If
        End If

        If bSave = True Then
            TempObject.ExtendedProperties.Filter.PropertyKey = "Custom_Email"
            TempObject.ExtendedProperties.Fill()

        End If

        If TempObject.ExtendedProperties.Count > 0 Then
            Dim exsetting As ExtendedProperty = TempObject.ExtendedProperties.findExtendedProperty("Custom_Email")
            If exsetting IsNot Nothing Then
                ' Only an exact "TRUE" ticks the box; any other value leaves the checkbox as it
                ' was rather than clearing it.
                If exsetting.PropertyValue = "TRUE" Then EnableCustomWFEmail.Checked = True


                If bSave = True Then exsetting.ExtendedProperties.Fill()

                For Each ESE As ExtendedProperty In exsetting.ExtendedProperties
                    If ESE.PropertyKey.ToUpper.Equals("CUSTOM_EMAIL_INCLUDES") Then
                        ' For example, "Routed By,Workflow Comment," splits into three parts; the
                        ' trailing empty one is skipped and names matching no item are ignored.
                        Dim strValues() As String = Split(ESE.PropertyValue, ",")
                        Dim anonItem As ListViewItem = findListItem("URL Link to Anonymous Form")
                        If anonItem IsNot Nothing Then anonItem.Checked = False
                        For Each s As String In strValues
                            If String.IsNullOrEmpty(s) Then Continue For
                            Dim li As ListViewItem = findListItem(s)
                            If li IsNot Nothing Then li.Checked = True
                        Next

                    End If


                Next
            End If

        End If

    End Sub

    Public Sub SaveSettings(TempObject As Object)

        ' With And both type tests always run, which gives the same result here as AndAlso.
        If TypeOf (TempObject) IsNot JalneVan.Route And TypeOf (TempObject) IsNot JalneVan.RouteStep Then Exit Sub

        Dim exEmail As ExtendedProperty = TempObject.ExtendedProperties.findExtendedProperty("Custom_Email")

        If exEmail Is Nothing Then
            ' Boolean.ToString.ToUpper yields "TRUE" or "FALSE", the form FillListView checks for.
            exEmail = New ExtendedProperty("Custom_Email", EnableCustomWFEmail.Checked.ToString.ToUpper)
            TempObject.ExtendedProperties.Add(exEmail)
        Else
            exEmail.PropertyValue = EnableCustomWFEmail.Checked.ToString.ToUpper
        End If

        Dim strvalue As String = String.Empty
        For Each lvItem As ListViewItem In lstIncludedItems.Items
            If lvItem.Checked Then
                ' Each ticked text is followed by a comma, giving for example "Routed
                ' Date,Workflow Comment," or an empty string when nothing is ticked.
                strvalue = strvalue & lvItem.Text & ","
            End If
        Next

        ' The includes list lives under the Custom_Email property and is overwritten in full on
        ' each save.
        Dim exsettings As ExtendedProperty = exEmail.ExtendedProperties.FindExtendedProperty("Custom_Email_Includes")
        If exsettings Is Nothing Then
            exsettings = New ExtendedProperty("Custom_Email_Includes", strvalue)
            exEmail.ExtendedProperties.Add(exsettings)
        Else
            exsettings.PropertyValue = strvalue
        End If

    End Sub
End Class
