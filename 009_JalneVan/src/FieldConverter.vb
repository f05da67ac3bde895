' Converts field data between slots 1 through 20 of a file's Field strings and the file's list of
' typed field values. It also maps field definitions and field filters between the JalneVan
' objects and the Core models. ConvertFieldArrayToFileFieldValueList reads each non-empty slot and
' finds the definition with that field number. It parses the text into a date, integer, decimal or
' string value, reusing a value already in the list for the same FieldID or appending a new one
' marked for add, and then computes decimal calculated fields through
' JalneVan.FieldCalculator.CalculateField. ConvertFileFieldValueListToFieldArray goes the other
' way, writing each typed value back as text into the slot for its field number, and the remaining
' methods are property-by-property copies.
Imports Core.Extensions.Models

Public Class FieldConverter

    ''' <summary>
    ''' Mutates and returns the same File instance it receives. The method throws partway through
    ''' the loop with no rollback, so values converted before a failing slot stay changed or added.
    ''' Slots that are empty, or that no definition claims, are skipped, and an existing value for a
    ''' slot that is now empty is left as it was.
    ''' </summary>
    Public Shared Function ConvertFieldArrayToFileFieldValueList(ByVal File As Core.Models.File, ByVal FieldList As List(Of Core.Models.Field), ByVal LineItemFiles As List(Of Core.Models.File), ByVal SumFieldNumber As Integer) As Core.Models.File
        If File Is Nothing Then Throw New ArgumentNullException("File", "Cannot be null")
        If FieldList Is Nothing Then Throw New ArgumentNullException("FieldList", "Cannot be null")
        If FieldList.Count = 0 Then Throw New ArgumentException("Cannot have 0 elements", "FieldList")
        ' A missing list is replaced with an empty one so the lookups and Add calls below can run.
        If File.FileFieldValues Is Nothing Then File.FileFieldValues = New List(Of Core.Models.FileFieldValueBase)


        Dim currentField As Core.Models.Field
        Dim fieldValue As Core.Models.FileFieldValueBase
        Dim newRecord As Boolean
        Dim _dateValue As Date
        Dim _integerValue As Integer
        Dim _decimalValue As Decimal
        ' Only field numbers 1 to 20 are read, so a definition with any other FieldNumber never
        ' gets a value from this loop.
        For fieldNumberNdx = 1 To 20
            If File.Field(fieldNumberNdx) <> String.Empty Then
                ' If several definitions share this number, the first one in FieldList wins.
                currentField = (From f In FieldList Where f.FieldNumber = fieldNumberNdx Select f).FirstOrDefault
                If currentField IsNot Nothing Then
                    newRecord = False
                    ' An existing value is matched by FieldID rather than by slot number, so it is
                    ' updated in place instead of duplicated.
                    fieldValue = (From x In File.FileFieldValues Where x.FieldID = currentField.FieldID).FirstOrDefault
                    ' New values get the subclass that matches the definition's type; any type
                    ' other than Date, Integer or Decimal becomes a string value.
                    If fieldValue Is Nothing Then
                        If currentField.Type = Core.Models.Enums.FieldType.Date Then
                            fieldValue = New Core.Models.FileFieldDate

                        ElseIf currentField.Type = Core.Models.Enums.FieldType.Integer Then
                            fieldValue = New Core.Models.FileFieldInteger

                        ElseIf currentField.Type = Core.Models.Enums.FieldType.Decimal Then
                            fieldValue = New Core.Models.FileFieldDecimal

                        Else
                            fieldValue = New Core.Models.FileFieldString
                        End If
                        ' newRecord defers the Add until the conversion below succeeds, so a new
                        ' value whose text fails to parse is never appended.
                        newRecord = True
                        fieldValue.FileID = File.FileID
                        fieldValue.FieldID = currentField.FieldID
                        fieldValue.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
                    End If
                    ' FieldNumber is refreshed on reused values too, so it follows the current
                    ' definition.
                    fieldValue.FieldNumber = currentField.FieldNumber

                    If currentField.Type = Core.Models.Enums.FieldType.Date Then
                        If fieldValue Is Nothing Then fieldValue = New Core.Models.FileFieldDate
                        ' A reused value of a different subclass than the definition's type is
                        ' rejected rather than converted.
                        If TypeOf fieldValue Is Core.Models.FileFieldDate Then
                            ' Date.TryParse uses the current culture, so the accepted day and
                            ' month order depends on the culture of the running thread.
                            If Date.TryParse(File.Field(fieldNumberNdx), _dateValue) Then
                                CType(fieldValue, Core.Models.FileFieldDate).DateValue = _dateValue
                            Else
                                Throw New Exception(String.Format("Field '{0}' in Project {1} is a Date but value '{2}' cannot be converted", currentField.Name, currentField.ProjectID, File.Field(fieldNumberNdx)))
                            End If
                        Else
                            Throw New Exception("Field is a Date type but the FileFieldValue is of type " & fieldValue.GetType.ToString)
                        End If

                    ElseIf currentField.Type = Core.Models.Enums.FieldType.Integer Then
                        If TypeOf fieldValue Is Core.Models.FileFieldInteger Then
                            ' Integer.TryParse with default styles rejects text such as "12.5" or
                            ' "1,000", which leads to the exception below.
                            If Integer.TryParse(File.Field(fieldNumberNdx), _integerValue) Then
                                CType(fieldValue, Core.Models.FileFieldInteger).IntegerValue = _integerValue
                            Else
                                Throw New Exception(String.Format("Field '{0}' in Project {1} is a Integer but value '{2}' cannot be converted", currentField.Name, currentField.ProjectID, File.Field(fieldNumberNdx)))
                            End If
                        Else
                            Throw New Exception("Field is an Integer type but the FileFieldValue is of type " & fieldValue.GetType.ToString)
                        End If

                    ElseIf currentField.Type = Core.Models.Enums.FieldType.Decimal Then
                        If fieldValue Is Nothing Then fieldValue = New Core.Models.FileFieldDecimal
                        If TypeOf fieldValue Is Core.Models.FileFieldDecimal Then
                            ' Decimal.TryParse uses the current culture's separators; for example
                            ' "12.5" parses to 12.5 under a culture that uses a period as the
                            ' decimal point.
                            If Decimal.TryParse(File.Field(fieldNumberNdx), _decimalValue) Then
                                ' After parsing, the number must also pass the definition's
                                ' ValidValueEntered check; the message reports MinimumValue and
                                ' MaximumValue as the bounds.
                                If Not currentField.ValidValueEntered(_decimalValue) Then Throw New Exception(String.Format("Field '{0}' value of '{1}' is outside the bounds of {2} and {3}.", currentField.Name, _decimalValue, currentField.MinimumValue, currentField.MaximumValue))
                                CType(fieldValue, Core.Models.FileFieldDecimal).DecimalValue = _decimalValue
                            Else
                                Throw New Exception(String.Format("Field '{0}' in Project {1} is a Decimal but value '{2}' cannot be converted", currentField.Name, currentField.ProjectID, File.Field(fieldNumberNdx)))
                            End If
                        Else
                            Throw New Exception("Field is a Decimal type but the FileFieldValue is of type " & fieldValue.GetType.ToString)
                        End If

                    Else
                        If fieldValue Is Nothing Then fieldValue = New Core.Models.FileFieldString
                        If TypeOf fieldValue Is Core.Models.FileFieldString Then
                            ' String fields store the slot text unchanged, with no length or mask
                            ' checks here.
                            CType(fieldValue, Core.Models.FileFieldString).StringValue = File.Field(fieldNumberNdx)
                        Else
                            Throw New Exception("Field is a String type but the FileFieldValue is of type " & fieldValue.GetType.ToString)
                        End If
                    End If

                    ' Only freshly created values are appended, because reused ones are already in
                    ' the list.
                    If newRecord Then File.FileFieldValues.Add(fieldValue)
                End If
            End If
        Next


        Dim cField As Core.Models.Field
        ' Now do the Calculated fields
        Dim cFieldList As List(Of Core.Models.Field) = (From f In FieldList Where f.IsCalculation = True And f.Type = Core.Models.Enums.FieldType.Decimal Order By f.Order).ToList
        If cFieldList.Count > 0 Then
            For Each cField In cFieldList

                ' Calculate the value

                newRecord = False
                ' Reuses the value for this FieldID if present; the cast below then requires it to
                ' be a FileFieldDecimal, otherwise CType throws InvalidCastException.
                fieldValue = (From x In File.FileFieldValues Where x.FieldID = cField.FieldID).FirstOrDefault
                If fieldValue Is Nothing Then
                    fieldValue = New Core.Models.FileFieldDecimal
                    newRecord = True
                    fieldValue.FileID = File.FileID
                    fieldValue.FieldID = cField.FieldID
                    fieldValue.FieldNumber = cField.FieldNumber
                    fieldValue.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
                End If
                If fieldValue Is Nothing Then fieldValue = New Core.Models.FileFieldDecimal
                ' The result of CalculateField overwrites any earlier value on every call; the
                ' line item files and SumFieldNumber are passed through from the caller unchanged.
                CType(fieldValue, Core.Models.FileFieldDecimal).DecimalValue = JalneVan.FieldCalculator.CalculateField(cField, File, LineItemFiles, SumFieldNumber)

                If newRecord Then File.FileFieldValues.Add(fieldValue)
            Next

        End If

        Return File

    End Function

    ''' <summary>
    ''' Writes each typed value back as text into File.Field at its definition's FieldNumber and
    ''' returns the same File. Every value's FieldID must match a definition in FieldList, or First
    ''' throws InvalidOperationException. If two values map to the same number, the later one in the
    ''' list wins.
    ''' </summary>
    Public Shared Function ConvertFileFieldValueListToFieldArray(ByVal File As Core.Models.File, ByVal FieldList As List(Of Core.Models.Field), ByVal FileFieldValueList As List(Of Core.Models.FileFieldValueBase)) As Core.Models.File
        If File Is Nothing Then Throw New ArgumentNullException("File", "Cannot be null")
        If FileFieldValueList Is Nothing Then Throw New ArgumentNullException("FileFieldValueList", "Cannot be null")
        If FieldList Is Nothing Then Throw New ArgumentNullException("FieldList", "Cannot be null")
        If FieldList.Count = 0 Then Throw New ArgumentException("Cannot have 0 elements", "FieldList")

        Dim currentField As Core.Models.Field

        For Each currentFileFieldValue As Core.Models.FileFieldValueBase In FileFieldValueList
            currentField = (From f In FieldList Where f.FieldID = currentFileFieldValue.FieldID Select f).First
            ' Values of any subclass other than the four checked here leave their slot untouched.
            If TypeOf currentFileFieldValue Is Core.Models.FileFieldString Then
                File.Field(currentField.FieldNumber) = CType(currentFileFieldValue, Core.Models.FileFieldString).StringValue
            ElseIf TypeOf currentFileFieldValue Is Core.Models.FileFieldInteger Then
                File.Field(currentField.FieldNumber) = CType(currentFileFieldValue, Core.Models.FileFieldInteger).IntegerValue.ToString
            ElseIf TypeOf currentFileFieldValue Is Core.Models.FileFieldDecimal Then
                ' ToString uses the current culture, so 12.5 may be written as "12,5"; reading it
                ' back through the parser above then depends on the same culture.
                File.Field(currentField.FieldNumber) = CType(currentFileFieldValue, Core.Models.FileFieldDecimal).DecimalValue.ToString
            ElseIf TypeOf currentFileFieldValue Is Core.Models.FileFieldDate Then
                ' Date.ToString without a format includes the time portion, such as midnight for a
                ' date-only value.
                File.Field(currentField.FieldNumber) = CType(currentFileFieldValue, Core.Models.FileFieldDate).DateValue.ToString
            End If
        Next

        Return File

    End Function

    ''' <summary>
    ''' Copies each property from the JalneVan field to a new model. The renamed pairs are
    ''' FBDriveSortOrder to DriveSortOrder and Number to FieldNumber, plus the link object built
    ''' below.
    ''' </summary>
    Public Shared Function ConvertFBOMToFieldModel(ByVal field As JalneVan.Field) As Core.Models.Field
        Dim model As New Core.Models.Field
        model.CascadeLevel = field.CascadeLevel
        model.CascadeParentField = field.CascadeParentField
        model.CascadeOptProjectID = field.CascadeOptProjectId
        model.CustomSort = field.CustomSort
        model.DecimalDigits = field.DecimalDigits
        model.DecimalRounding = field.DecimalRounding
        model.DecimalSeparator = field.DecimalSeparator
        model.DefaultValue = field.DefaultValue
        model.Display = field.Display
        model.DisplayLeadingZero = field.DisplayLeadingZero
        model.DoubleEnter = field.DoubleEnter
        model.DriveSortOrder = field.FBDriveSortOrder
        model.EnableFBDrive = field.EnableFBDrive
        model.FieldID = field.FieldID
        model.FieldNumber = field.Number
        model.FieldOptions = field.FieldOptions
        model.KeyField = field.KeyField
        model.KeyVisualField = field.KeyVisualField
        model.KeyVisualMask = field.KeyVisualMask
        model.LabelCharacter = field.LabelCharacter
        model.Mask = field.Mask
        model.MaximumValue = field.MaximumValue
        model.MaxLen = field.MaxLen
        model.MinimumValue = field.MinimumValue
        model.MinLen = field.MinLen
        model.CreatedByID = field.CreatedByID
        model.CreatedDate = field.CreatedDate
        model.ModifiedByID = field.ModifiedByID
        model.ModifiedDate = field.ModifiedDate
        model.Name = field.Name
        model.Order = field.Order
        model.ProjectID = field.ProjectID
        ' A ProjectLink is always created, even when ProjectLinkID is zero, so every converted
        ' model carries a link object.
        model.ProjectLink = New Core.Models.FieldProjectLink() With {.FieldID = field.FieldID, .ProjectLinkID = field.ProjectLinkID}
        model.RelatedKeyField = field.RelatedKeyField
        model.RelatedKeyVisualField = field.RelatedKeyVisualField
        model.RelatedProject = field.RelatedProject
        model.RemoteID = field.RemoteID
        model.Required = field.Required
        model.SepRelation = field.SepRelation
        model.ShowOnHomePage = field.ShowOnHomePage
        model.SortField = field.SortField
        model.StorePLinkDataset = field.StorePLinkDataset
        model.ThousandthsSeparator = field.ThousandthsSeparator
        model.TrailingLabelCharacter = field.TrailingLabelCharacter
        model.Type = field.Type
        model.Unique = field.Unique
        model.CalculationFormula = field.CalculationFormula
        model.LineItemSumField = field.LineItemSumField

        Return model

    End Function

    ''' <summary>
    ''' Reverse of ConvertFBOMToFieldModel, except that ProjectLinkID and, for Related fields,
    ''' FieldOptions are taken from the model's ProjectLink.
    ''' </summary>
    Public Shared Function ConvertFieldModelToFBOM(ByVal field As Core.Models.Field) As JalneVan.Field
        Dim fbField As New JalneVan.Field
        fbField.CascadeLevel = field.CascadeLevel
        fbField.CascadeParentField = field.CascadeParentField
        fbField.CascadeOptProjectId = field.CascadeOptProjectID
        fbField.CustomSort = field.CustomSort
        fbField.DecimalDigits = field.DecimalDigits
        fbField.DecimalRounding = field.DecimalRounding
        fbField.DecimalSeparator = field.DecimalSeparator
        fbField.DefaultValue = field.DefaultValue
        fbField.Display = field.Display
        fbField.DisplayLeadingZero = field.DisplayLeadingZero
        fbField.DoubleEnter = field.DoubleEnter
        fbField.FBDriveSortOrder = field.DriveSortOrder
        fbField.EnableFBDrive = field.EnableFBDrive
        fbField.FieldID = field.FieldID
        fbField.Number = field.FieldNumber
        fbField.FieldOptions = field.FieldOptions
        fbField.KeyField = field.KeyField
        fbField.KeyVisualField = field.KeyVisualField
        fbField.KeyVisualMask = field.KeyVisualMask
        fbField.LabelCharacter = field.LabelCharacter
        fbField.Mask = field.Mask
        fbField.MaximumValue = field.MaximumValue
        fbField.MaxLen = field.MaxLen
        fbField.MinimumValue = field.MinimumValue
        fbField.MinLen = field.MinLen
        fbField.CreatedByID = field.CreatedByID
        fbField.CreatedDate = field.CreatedDate
        fbField.ModifiedByID = field.ModifiedByID
        fbField.ModifiedDate = field.ModifiedDate
        fbField.Name = field.Name
        fbField.Order = field.Order
        fbField.ProjectID = field.ProjectID
        ' For a Related field with a link, the FieldOptions copied above is replaced by a single
        ' entry "P|" plus the link ID, for example "P|42" for ProjectLinkID 42. All other fields
        ' get ProjectLinkID 0.
        If field.ProjectLink IsNot Nothing And field.Type = Core.Models.Enums.FieldType.Related Then
            fbField.FieldOptions = New ArrayList
            fbField.FieldOptions.Add("P|" & field.ProjectLink.ProjectLinkID)
            fbField.ProjectLinkID = field.ProjectLink.ProjectLinkID
        Else
            fbField.ProjectLinkID = 0
        End If
        fbField.RelatedKeyField = field.RelatedKeyField
        fbField.RelatedKeyVisualField = field.RelatedKeyVisualField
        fbField.RelatedProject = field.RelatedProject
        fbField.RemoteID = field.RemoteID
        fbField.Required = field.Required
        fbField.SepRelation = field.SepRelation
        fbField.ShowOnHomePage = field.ShowOnHomePage
        fbField.SortField = field.SortField
        fbField.StorePLinkDataset = field.StorePLinkDataset
        fbField.ThousandthsSeparator = field.ThousandthsSeparator
        fbField.TrailingLabelCharacter = field.TrailingLabelCharacter
        fbField.Type = field.Type
        fbField.Unique = field.Unique
        fbField.CalculationFormula = field.CalculationFormula
        fbField.LineItemSumField = field.LineItemSumField

        Return fbField

    End Function

    ''' <summary>
    ''' Copies the filter's values one to one, except that UserID fills both LoggedInUser and
    ''' UserID.
    ''' </summary>
    Public Shared Function Convert_FBOMFilter_To_ModelsFilter(ByVal fbomFilter As JalneVan.Filter.FieldFilter) As Core.Models.Filters.FieldFilter
        Dim filter As New Core.Models.Filters.FieldFilter
        filter.FieldID = fbomFilter.FieldID
        filter.LoggedInUser = fbomFilter.UserID
        filter.UserID = fbomFilter.UserID
        filter.Name = fbomFilter.Name
        filter.ProjectID = fbomFilter.ProjectID
        filter.RangeBegin = fbomFilter.RangeBegin
        filter.RangeLength = fbomFilter.RangeLength
        filter.Sort = fbomFilter.Sort

        ' Cast(Of Integer) unboxes each element and does not parse it, so every entry in MultiIDs
        ' must already be an Integer or the ToList call throws InvalidCastException.
        filter.MultiIDs = fbomFilter.MultiIDs.Cast(Of Integer).ToList

        Return filter
    End Function


End Class
