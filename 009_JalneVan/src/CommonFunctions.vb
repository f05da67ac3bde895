' Shared helpers find the files linked to a given file through a DocumentConnection, and store
' such connections as extended properties on a project. findRelatedFC picks one of three lookup
' routes: a stored report, a two-step lookup through a linker project, or a direct field filter on
' the target project. createRelationEP and editRelationEP serialize the connection and split the
' text into a main property plus "SECONDARY" chunks of at most MAX_EP_LENGTH characters. All
' pieces share PropertyKey, KeyGroup1 and KeyGroup2, so they can be found and rebuilt together.
' The remaining helpers copy property collections, fill combo boxes and locate a project's Status
' field.
Imports JalneVan.FBEnumerations

Public Class CommonFunctions

    ''' <summary>
    ''' Chunk size for the serialized connection text: 2500 characters are stored as a main property
    ''' of 1000 plus secondary chunks of 1000 and 500.
    ''' </summary>
    Private Const MAX_EP_LENGTH As Integer = 1000

    ''' <summary>
    ''' Direction 2 goes through the linker project named in dc, and any other direction filters
    ''' tempProj directly. The list al is indexed by field number, and the Type of each entry
    ''' decides between an exact From/To match and a "~"-suffixed match. The result is a
    ''' FileCollection wired to Biz, and it stays empty when no field pair has a value to filter on.
    ''' </summary>
    Public Shared Function findRelatedFC(ByRef Biz As Business.Standard, ByVal tempFil As File, ByRef tempProj As Project, ByVal dc As DocumentConnection, ByVal al As ArrayList) As FileCollection
        If dc.Direction = 2 Then

            Dim tempProjRel As Project = Nothing
            ' Looks up the linker project by name and takes the first match.
            Biz.Projects.Filter.Name = dc.LinkerProject
            Biz.Projects.Fill()
            tempProjRel = Biz.Projects(0)

            If dc.FastRelatedQuery Then

                ' Tries an all-level report first, then a custom-level one with the same name, and
                ' throws only if neither exists.
                Biz.Reports.Filter.Name = "Find Related Files"
                Biz.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelAll
                Biz.Reports.Fill()

                If Biz.Reports.Count = 0 Then
                    Biz.Reports.Filter.Name = "Find Related Files"
                    Biz.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelCustom
                    Biz.Reports.Fill()
                    If Biz.Reports.Count = 0 Then
                        Throw New Exception(My.Resources.RelatedDocs_Error_FastRelatedSearchReportNotFound)
                    End If
                End If

                Dim rpp As ReportParm = Nothing
                Dim rep As Report = Biz.Reports(0)
                rep.ReportParms.Fill()

                'SecondProject --> Could be a Project.Name or Project Number. (Concatenation of both not possible, so the report has to do it)
                rpp = rep.ReportParms.Item("SecondProject")
                rpp.Type = ReportParmType.Text
                rpp.Value = tempProj.Name

                'Linker project --> Allways a project Name
                rpp = Nothing
                rpp = rep.ReportParms.Item("LinkerProject")
                rpp.Type = ReportParmType.Text
                rpp.Value = tempProjRel.name

                'FirstProjectFields --> Could be a String or a Concatenated string (in both cases, its a String value)
                rpp = Nothing
                rpp = rep.ReportParms.Item("FirstProjectField1")
                rpp.Type = ReportParmType.Text
                ' A field number of 0 or less sends the "~~~NULL_VALUE~~~" marker text instead of
                ' a value from tempFil.
                rpp.Value = IIf(dc.ThisMainField1 > 0, tempFil.Field(dc.ThisMainField1), "~~~NULL_VALUE~~~")

                rpp = Nothing
                rpp = rep.ReportParms.Item("FirstProjectField2")
                rpp.Type = ReportParmType.Text
                rpp.Value = IIf(dc.ThisMainField2 > 0, tempFil.Field(dc.ThisMainField2), "~~~NULL_VALUE~~~")

                rpp = Nothing
                rpp = rep.ReportParms.Item("FirstProjectField3")
                rpp.Type = ReportParmType.Text
                rpp.Value = IIf(dc.ThisMainField3 > 0, tempFil.Field(dc.ThisMainField3), "~~~NULL_VALUE~~~")

                'SecondProjectFields  --> These could be fields or values, but as they could be numbers or strings, the filter will be passed as numbers to the report, and a few validations will be done in the report.
                '   If the number is 0, the value is empty/null, so this value will be treated as "~~~NULL_VALUE~~~"
                rpp = Nothing
                rpp = rep.ReportParms.Item("SecondProjectField1")
                rpp.Type = ReportParmType.Number
                rpp.Value = dc.RelMainField1

                rpp = Nothing
                rpp = rep.ReportParms.Item("SecondProjectField2")
                rpp.Type = ReportParmType.Number
                rpp.Value = dc.RelMainField2

                rpp = Nothing
                rpp = rep.ReportParms.Item("SecondProjectField3")
                rpp.Type = ReportParmType.Number
                rpp.Value = dc.RelMainField3

                rpp = Nothing
                rpp = rep.ReportParms.Item("SecondLinkerReference")
                rpp.Type = ReportParmType.Number
                rpp.Value = dc.SecondProject

                'As this could be empty (or not), it can not be done in any other way, so we will setup an empty string
                rpp = Nothing
                rpp = rep.ReportParms.Item("Separator")
                rpp.Type = ReportParmType.Text
                If Not String.IsNullOrWhiteSpace(dc.Separator) Then
                    ' A non-blank separator is sent with a trailing "~", so "-" becomes "-~",
                    ' while a blank one sends an empty string. Divider below follows the same
                    ' rule.
                    rpp.Value = dc.Separator & "~"
                Else
                    rpp.Value = String.Empty
                End If


                rpp = Nothing
                rpp = rep.ReportParms.Item("Divider")
                rpp.Type = ReportParmType.Text
                If Not String.IsNullOrWhiteSpace(dc.Divider) Then
                    rpp.Value = dc.Divider & "~"
                Else
                    rpp.Value = String.Empty
                End If

                rpp = Nothing
                ' The report's DataSet is loaded into a new FileCollection wired to Biz, so no
                ' per-file filtering happens in this route.
                rep.Run()
                Dim fc As New FileCollection
                Biz.WireCollection(fc)
                fc.Populate(rep.DataSet)
                Return fc
            Else
                'First, we fill the second project based on the linkages...
                Dim secFill As Boolean = False

                ' Mapping picks which linker-project fields hold this side's values. With
                ' SecondProject set, this side uses fields 2, 4 and 6, and otherwise 1, 3 and 5,
                ' each pair being Mapping, Mapping+2 and Mapping+4.
                Dim Mapping As Integer = 0
                If dc.SecondProject <> 0 Then
                    Mapping = 2
                Else
                    Mapping = 1
                End If

                ' A pair only adds a filter when both field numbers are positive and tempFil has a
                ' value. secFill lets Fill run only if at least one filter was set.
                If dc.RelMainField1 > 0 AndAlso dc.ThisMainField1 > 0 Then
                    If Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField1)) Then
                        secFill = True
                        tempProjRel.Files.Filter.Field(Mapping) = tempFil.Field(dc.ThisMainField1) & "~"
                    End If
                End If
                If dc.RelMainField2 > 0 AndAlso dc.ThisMainField2 > 0 Then
                    If Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField2)) Then
                        secFill = True
                        tempProjRel.Files.Filter.Field(Mapping + 2) = tempFil.Field(dc.ThisMainField2) & "~"
                    End If
                End If
                If dc.RelMainField3 > 0 AndAlso dc.ThisMainField3 > 0 Then
                    If Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField3)) Then
                        secFill = True
                        tempProjRel.Files.Filter.Field(Mapping + 4) = tempFil.Field(dc.ThisMainField3) & "~"
                    End If
                End If
                If secFill Then
                    tempProjRel.Files.Fill()
                End If

                ' Swaps to the other side's linker fields for reading. For example, with
                ' SecondProject 0 the filter used 1/3/5, and the values are now read from 2/4/6.
                If Mapping = 1 Then Mapping = 2 Else Mapping = 1

                'Now, we will filter the first project with the actual secondProject filters
                Dim fillTemp As Boolean = False

                'We will add the items to the filtered collection, to create their position
                Dim fc As New FileCollection
                Biz.WireCollection(fc)

                ' Each linker file drives a separate query on tempProj. Matches from different
                ' linker files are all appended, so one file may appear in fc more than once, each
                ' copy tagged with the value that found it.
                For Each tempFile As File In tempProjRel.Files
                    Dim fieldValue As String = ""
                    fillTemp = False
                    ' Clears the three target fields so filter values from the previous linker
                    ' file do not carry into this query.
                    For Each relField As Integer In New Integer() {dc.RelMainField1, dc.RelMainField2, dc.RelMainField3}
                        If relField > 0 Then
                            tempProj.Files.Filter.Field(relField) = String.Empty
                            tempProj.Files.Filter.FieldTo(relField) = String.Empty
                        End If
                    Next

                    ' Number and DateField targets get the same value in Field and FieldTo as an
                    ' exact range, and other types get the value with a "~" suffix.
                    If dc.RelMainField1 > 0 AndAlso dc.ThisMainField1 > 0 AndAlso Not String.IsNullOrEmpty(tempFile.Field(Mapping)) Then
                        'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                        If al(dc.RelMainField1).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField1).Type = FBEnumerations.FieldType.DateField Then
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField1) = tempFile.Field(Mapping)
                            tempProj.Files.Filter.FieldTo(dc.RelMainField1) = tempFile.Field(Mapping)
                        Else
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField1) = tempFile.Field(Mapping) & "~"
                        End If
                        ' fieldValue ends up holding the last non-empty value, so field 3 wins
                        ' over 2, and 2 wins over 1. That value becomes the Tag of each match.
                        fieldValue = tempFile.Field(Mapping)
                    End If

                    If dc.RelMainField2 > 0 AndAlso dc.ThisMainField2 > 0 AndAlso Not String.IsNullOrEmpty(tempFile.Field(Mapping + 2)) Then
                        'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                        If al(dc.RelMainField2).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField2).Type = FBEnumerations.FieldType.DateField Then
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField2) = tempFile.Field(Mapping + 2)
                            tempProj.Files.Filter.FieldTo(dc.RelMainField2) = tempFile.Field(Mapping + 2)
                        Else
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField2) = tempFile.Field(Mapping + 2) & "~"
                        End If
                        fieldValue = tempFile.Field(Mapping + 2)
                    End If
                    If dc.RelMainField3 > 0 AndAlso dc.ThisMainField3 > 0 AndAlso Not String.IsNullOrEmpty(tempFile.Field(Mapping + 4)) Then
                        'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                        If al(dc.RelMainField3).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField3).Type = FBEnumerations.FieldType.DateField Then
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField3) = tempFile.Field(Mapping + 4)
                            tempProj.Files.Filter.FieldTo(dc.RelMainField3) = tempFile.Field(Mapping + 4)
                        Else
                            fillTemp = True
                            tempProj.Files.Filter.Field(dc.RelMainField3) = tempFile.Field(Mapping + 4) & "~"
                        End If
                        fieldValue = tempFile.Field(Mapping + 4)
                    End If

                    ' Separator and Divider are only set when non-blank and are never cleared
                    ' here, so an earlier value on tempProj's filter stays in place.
                    If Not String.IsNullOrWhiteSpace(dc.Separator) Then tempProj.Files.Filter.Separator = dc.Separator & "~"
                    If Not String.IsNullOrWhiteSpace(dc.Divider) Then tempProj.Files.Filter.Divider = dc.Divider & "~"

                    If fillTemp Then
                        tempProj.Files.Fill()
                    End If

                    ' Checking fillTemp keeps files left in tempProj.Files from an earlier query
                    ' from being added when this linker file set no filter.
                    If fillTemp AndAlso tempProj.Files.Count > 0 Then
                        For Each obj As File In tempProj.Files
                            obj.Tag = fieldValue
                            fc.Add(obj)
                        Next
                    End If
                Next
                Return fc
            End If
        Else
            ' Direct route: filters the files of tempProj's project by each related field against
            ' the value of the matching field in tempFil.
            Dim fc As New FileCollection
            Biz.WireCollection(fc)

            fc.Filter.ProjectID = tempProj.ProjectID
            If Not String.IsNullOrWhiteSpace(dc.Separator) Then fc.Filter.Separator = dc.Separator & "~"
            If Not String.IsNullOrWhiteSpace(dc.Divider) Then fc.Filter.Divider = dc.Divider & "~"

            Dim fil As Boolean = False
            If dc.RelMainField1 > 0 Then
                If dc.ThisMainField1 > 0 AndAlso Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField1)) Then
                    'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                    If al(dc.RelMainField1).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField1).Type = FBEnumerations.FieldType.DateField Then
                        fc.Filter.Field(dc.RelMainField1) = tempFil.Field(dc.ThisMainField1)
                        fc.Filter.FieldTo(dc.RelMainField1) = tempFil.Field(dc.ThisMainField1)
                        fil = True
                    Else
                        fil = True
                        fc.Filter.Field(dc.RelMainField1) = tempFil.Field(dc.ThisMainField1) & "~"
                    End If
                End If
            End If
            If dc.RelMainField2 > 0 Then
                If dc.ThisMainField2 > 0 AndAlso Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField2)) Then
                    'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                    If al(dc.RelMainField2).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField2).Type = FBEnumerations.FieldType.DateField Then
                        fil = True
                        fc.Filter.Field(dc.RelMainField2) = tempFil.Field(dc.ThisMainField2)
                        fc.Filter.FieldTo(dc.RelMainField2) = tempFil.Field(dc.ThisMainField2)
                    Else
                        fil = True
                        fc.Filter.Field(dc.RelMainField2) = tempFil.Field(dc.ThisMainField2) & "~"
                    End If
                End If
            End If
            If dc.RelMainField3 > 0 Then
                If dc.ThisMainField3 > 0 AndAlso Not String.IsNullOrEmpty(tempFil.Field(dc.ThisMainField3)) Then
                    'As the SQLServer version is very slow, we will do exact condition when the value is a number and like condition when is a string
                    If al(dc.RelMainField3).Type = FBEnumerations.FieldType.Number Or al(dc.RelMainField3).Type = FBEnumerations.FieldType.DateField Then
                        fc.Filter.Field(dc.RelMainField3) = tempFil.Field(dc.ThisMainField3)
                        fc.Filter.FieldTo(dc.RelMainField3) = tempFil.Field(dc.ThisMainField3)
                        fil = True
                    Else
                        fil = True
                        fc.Filter.Field(dc.RelMainField3) = tempFil.Field(dc.ThisMainField3) & "~"
                    End If
                End If
            End If

            ' With no usable field pair, fc is returned without Fill instead of loading every file
            ' of the project.
            If fil Then
                fc.Fill()
            End If
            Return fc
        End If
    End Function

    ''' <summary>
    ''' Returns the number of the first field named "Status", or 0 when the project has no such
    ''' field.
    ''' </summary>
    Public Shared Function determineHold(ByRef proj As Project) As Integer
        proj.Fields.Filter.Name = "Status"
        proj.Fields.Fill()

        Dim hld As Integer = 0
        If proj.Fields.Count > 0 Then
            hld = proj.Fields(0).Number
        End If

        Return hld
    End Function

    ''' <summary>
    ''' ByRef lets the caller's variable point to the new collection of clones. The method adds
    ''' nothing to oldEps and removes nothing from it.
    ''' </summary>
    Public Shared Sub cloneEPs(ByRef epColl As ExtendedPropertyCollection, ByVal oldEps As ExtendedPropertyCollection)
        epColl = New ExtendedPropertyCollection

        For Each ep As ExtendedProperty In oldEps
            epColl.Add(ep.Clone)
        Next

    End Sub

    ''' <summary>
    ''' A new connection gets the next free KeyGroup2 for this key and description. With stored
    ''' values 1 and 2 it receives 3, and with none it receives 1.
    ''' </summary>
    Public Shared Sub createRelationEP(ByRef dc As DocumentConnection, ByRef ep As ExtendedProperty, ByRef proj As Project, ByVal desc As String)
        Dim epText As String = FBFunctions.SerializeToString(dc)

        ep.PropertyKey = "FBDOCRELATION"
        ep.KeyGroup1 = desc

        proj.ExtendedProperties.Filter.PropertyKey = ep.PropertyKey
        proj.ExtendedProperties.Filter.KeyGroup1 = ep.KeyGroup1
        proj.ExtendedProperties.Fill()

        If proj.ExtendedProperties.Count > 0 Then
            ' Sorting descending puts the highest KeyGroup2 at index 0. Secondary chunks share
            ' their main entry's KeyGroup2, so they do not change the maximum.
            proj.ExtendedProperties.Sort("KeyGroup2 Desc")
            ep.KeyGroup2 = proj.ExtendedProperties(0).KeyGroup2 + 1
        Else
            ep.KeyGroup2 = 1
        End If

        ' The first MAX_EP_LENGTH characters go into ep itself, and the rest go into secondary
        ' chunks.
        If epText.Length > MAX_EP_LENGTH Then
            ep.PropertyValue = epText.Substring(0, MAX_EP_LENGTH)
        Else
            ep.PropertyValue = epText
        End If

        proj.ExtendedProperties.Add(ep)

        Dim iter As Integer = MAX_EP_LENGTH

        ' For 2500 characters, iter 1000 takes 1000 characters, iter 2000 takes the last 500, and
        ' iter 3000 ends the loop.
        While iter < epText.Length
            Dim newEP As New ExtendedProperty
            newEP.PropertyKey = ep.PropertyKey
            newEP.KeyGroup1 = ep.KeyGroup1
            newEP.KeyGroup2 = ep.KeyGroup2
            newEP.KeyGroup3 = "SECONDARY"
            If epText.Length - iter > MAX_EP_LENGTH Then
                newEP.PropertyValue = epText.Substring(iter, MAX_EP_LENGTH)
            Else
                newEP.PropertyValue = epText.Substring(iter)
            End If
            iter += MAX_EP_LENGTH
            proj.ExtendedProperties.Add(newEP)
        End While

        ' UpdateOwners runs before Sync so that every added entry is attached to proj when it is
        ' saved.
        proj.ExtendedProperties.UpdateOwners()
        proj.ExtendedProperties.Sync()
    End Sub

    ''' <summary>
    ''' Rewrites an existing connection in place and keeps its KeyGroup2. Old secondary chunks are
    ''' deleted, then ep and new chunks are stored from the fresh serialization.
    ''' </summary>
    Public Shared Sub editRelationEP(ByRef dc As DocumentConnection, ByRef ep As ExtendedProperty, ByRef proj As Project, ByVal desc As String)
        Dim epText As String = FBFunctions.SerializeToString(dc)

        proj.ExtendedProperties.Filter.PropertyKey = ep.PropertyKey
        proj.ExtendedProperties.Filter.KeyGroup1 = ep.KeyGroup1
        proj.ExtendedProperties.Filter.KeyGroup3 = "SECONDARY"
        proj.ExtendedProperties.Fill()

        ' Walks backwards so that deleting an item does not shift the indexes still to be visited.
        For i As Integer = proj.ExtendedProperties.Count - 1 To 0 Step -1
            ' Only chunks with this entry's KeyGroup2 are removed, so other connections under the
            ' same description keep their chunks.
            If ep.KeyGroup2 = proj.ExtendedProperties(i).KeyGroup2 Then
                proj.ExtendedProperties(i).Delete()
            End If
        Next

        ' KeyGroup1 is set after the old chunks are removed, so the search above uses the stored desc.
        ep.KeyGroup1 = desc

        If epText.Length > MAX_EP_LENGTH Then
            ep.PropertyValue = epText.Substring(0, MAX_EP_LENGTH)
        Else
            ep.PropertyValue = epText
        End If

        proj.ExtendedProperties.Add(ep)

        Dim iter As Integer = MAX_EP_LENGTH

        While iter < epText.Length
            Dim newEP As New ExtendedProperty
            newEP.PropertyKey = ep.PropertyKey
            newEP.KeyGroup1 = ep.KeyGroup1
            newEP.KeyGroup2 = ep.KeyGroup2
            newEP.KeyGroup3 = "SECONDARY"
            If epText.Length - iter > MAX_EP_LENGTH Then
                newEP.PropertyValue = epText.Substring(iter, MAX_EP_LENGTH)
            Else
                newEP.PropertyValue = epText.Substring(iter)
            End If
            iter += MAX_EP_LENGTH
            proj.ExtendedProperties.Add(newEP)
            ' Each chunk is saved as soon as it is added, and the calls after the loop save ep
            ' even when no chunk is needed.
            proj.ExtendedProperties.UpdateOwners()
            proj.ExtendedProperties.Sync()
        End While

        proj.ExtendedProperties.UpdateOwners()
        proj.ExtendedProperties.Sync()
    End Sub

    ''' <summary>
    ''' The leading blank entry lets the user choose nothing, so collection item i appears at combo
    ''' index i + 1.
    ''' </summary>
    Public Shared Sub fillCombo(ByRef cb As ComboBox, ByVal bc As BaseCollection)
        cb.Items.Clear()
        cb.Items.Add("")

        For Each obj In bc.Items
            cb.Items.Add(obj)
        Next

    End Sub

End Class
