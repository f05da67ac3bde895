Namespace Actions
''' <summary>
''' FieldMapping object provides mapping between two fields. It inherits from UserControl.
''' </summary>
''' <remarks></remarks>
Public Class FieldMapping

    Public Event ControlSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

    Sub rl()

    End Sub

    ''' <summary>
    ''' ErrorMessage property provides meaningful error messages in case field mapping is not valid. It works in conjunction with Validate Mapping function
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _errorMessage
        End Get
    End Property
    Private _errorMessage As String

    ''' <summary>
    ''' ValidateMapping function is responsible to make sure that mapping between two fields is valid. it exmines the field types of both sides and makes sure that they match
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateMapping() As Boolean
        Dim isValidMapping As Boolean = True

        ' With either combo missing, the mapping counts as valid.
        If Not cmbSourceField Is Nothing AndAlso Not cmbDestinationField Is Nothing Then
            Dim f1 As Field = cmbSourceField.SelectedItem
            Dim f2 As Field = cmbDestinationField.SelectedItem

            If Not f1 Is Nothing AndAlso Not f2 Is Nothing Then
                If f2.Type = FBEnumerations.FieldType.Text Then      'Text can hold any type 
                    Return True
                End If

                If f1.Type = FBEnumerations.FieldType.AutoText Or f1.Type = FBEnumerations.FieldType.AutoCounter Then
                    'any field type is ok in this case
                    Return True
                End If

                If f2.Type = FBEnumerations.FieldType.AutoText Or f2.Type = FBEnumerations.FieldType.AutoCounter Then
                    _errorMessage = String.Format("Invalid Field Types: Destination field {0} ({1}) is auto generated and cannot be mapped.", f2.Name, f2.GetFieldTypeText(f1.Type))
                    isValidMapping = False
                End If

                If f1.Type <> f2.Type Then
                    _errorMessage = String.Format("Invalid Field Types: Field {0} ({1}) on the left does not match with {2} ({3}) on the right.", f1.Name, f1.GetFieldTypeText(f1.Type), f2.Name, f2.GetFieldTypeText(f2.Type))
                    isValidMapping = False
                End If
            End If

            If f1 Is Nothing AndAlso Not f2 Is Nothing Then
                If f2.Number = -1 Then  'None, any field is valid...
                Else
                    _errorMessage = String.Format("No field is mapped for destination field {0} ({1})", f2.Name, f2.Type)
                    isValidMapping = False
                End If
            End If
        End If

        Return isValidMapping
    End Function

End Class
End Namespace
