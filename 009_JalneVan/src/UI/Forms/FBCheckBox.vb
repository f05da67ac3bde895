Imports JalneVan.UI.Interface

Namespace UI.Forms
''' <summary>
''' Binds its checked state to one property of FBObject, named by FBProperty. Both must be set
''' before FBBind or FBUpdate is called.
''' </summary>
Public Class FBCheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements EditControlInterface
#Region " Declarations "
    Protected mm_FBBase As Object
    Protected mm_FBProperty As Object
#End Region

#Region " Interface Implementation "
    <ComponentModel.Description("JalneVan Base Object set at Runtime.")> _
    Public Property FBObject() As Object Implements UI.Forms.EditControlInterface.FBObject
        Get
            Return mm_FBBase
        End Get
        Set(ByVal value As Object)
            mm_FBBase = value
        End Set
    End Property

    <ComponentModel.Description("JalneVan Property or Collection to Bind and Update.")> _
    <ComponentModel.TypeConverterAttribute( _
    GetType(System.ComponentModel.StringConverter))> _
    Public Property FBProperty() As Object Implements UI.Forms.EditControlInterface.FBProperty
        Get
            Return mm_FBProperty
        End Get
        Set(ByVal value As Object)
            mm_FBProperty = value
        End Set
    End Property

    <ComponentModel.Description("Bind the Control with the JalneVan Property.")> _
    Public Sub FBBind() Implements UI.Forms.EditControlInterface.FBBind
        Dim oProperty() As System.Reflection.PropertyInfo _
        = mm_FBBase.GetType().GetProperties
        Dim blnLoaded As Boolean = False
        Dim key As Object = Nothing
        Dim lKeyValue As Integer = Nothing
        ' Keeps the full text, key included, so the Finally blocks can restore it and the next
        ' call parses the key again.
        Dim lTempProperty As String = mm_FBProperty

        ' A name like Flags("Active") gives property Flags and key Active, with the quotes
        ' removed. A numeric key such as Flags(3) goes to lKeyValue and is also used as key.
        If mm_FBProperty.ToString.Contains("(") Then
            ' We need to split the property into an array key.
            Dim sData() As String = mm_FBProperty.ToString.Split("(")
            mm_FBProperty = sData(0)
            ' Text after the first ")" is dropped. Without a ")", the whole rest of the text
            ' becomes the key.
            sData = sData(1).Split(")")

            ' Must be a numeric key. A property cannot accept more than one parameter.
            ' It stands to reason that more than a single parameter passed to a property
            ' does not constitue a key, but more the parameter used in code to retrieve 
            ' the property's data.
            If IsNumeric(sData(0)) Then
                lKeyValue = CLng(sData(0))
                key = lKeyValue
            ElseIf TypeOf sData(0) Is String Then
                key = sData(0).Replace("""", "")
            End If
        End If

        For Each property_loopVariable As System.Reflection.PropertyInfo In oProperty
            ' Names match without regard to case or surrounding spaces.
            If mm_FBProperty.ToUpper.Trim = property_loopVariable.Name.ToUpper.Trim Then
                ' The type name is upper-cased here, so the cases below must be upper case too.
                Dim lclType As String = property_loopVariable.PropertyType.ToString.ToUpper.Trim
                Select Case lclType
                    Case "SYSTEM.BOOLEAN", "BOOLEAN"
                        Me.Checked = property_loopVariable.GetValue(mm_FBBase, Nothing)
                        blnLoaded = True

                    Case "SYSTEM.STRING", "STRING"
                        Dim data As String = ""

                        If key Is Nothing Then
                            ' Upper-casing lets "true" and "True" match the tests below.
                            data = Convert.ToString(property_loopVariable.GetValue(mm_FBBase, Nothing)).ToUpper
                            blnLoaded = True
                        Else
                            ' If the keyed getter throws, data stays empty and Checked keeps its
                            ' current state.
                            Try
                                data = property_loopVariable.GetValue(mm_FBBase, New Object() {key}).ToString.ToUpper
                            Catch ex As Exception

                            Finally
                                ' Reset value so we don't update the property.
                                mm_FBProperty = lTempProperty
                            End Try

                            blnLoaded = True
                        End If

                        If blnLoaded Then
                            ' Only "0", "1", "TRUE" and "FALSE" change Checked. Any other text
                            ' leaves it as it was.
                            If data = "0" Or data = "FALSE" Then
                                Me.Checked = False
                            ElseIf data = "1" Or data = "TRUE" Then
                                Me.Checked = True
                            End If
                        End If

                End Select
            End If
        Next
        mm_FBProperty = lTempProperty
    End Sub

    ''' <summary>
    ''' Returns OK when the property was found, else DialogResult.None.
    ''' </summary>
    <ComponentModel.Description("Update JalneVan Property with the control value.")> _
    Function FBUpdate() As System.Windows.Forms.DialogResult _
        Implements UI.Forms.EditControlInterface.FBUpdate

        Dim oProperty() As System.Reflection.PropertyInfo = mm_FBBase.GetType().GetProperties
        Dim blnLoaded As Boolean = False
        Dim key As Object = Nothing
        Dim lKeyValue As Integer = Nothing
        Dim lTempProperty As String = mm_FBProperty

        If mm_FBProperty.ToString.Contains("(") Then
            ' We need to split the property into an array key.
            Dim sData() As String = mm_FBProperty.ToString.Split("(")
            mm_FBProperty = sData(0)
            sData = sData(1).Split(")")

            ' Must be a numeric key. A property cannot accept more than one parameter.
            ' It stands to reason that more than a single parameter passed to a property
            ' does not constitue a key, but more the parameter used in code to retrieve 
            ' the property's data.
            If IsNumeric(sData(0)) Then
                lKeyValue = CLng(sData(0))
                key = lKeyValue
            ElseIf TypeOf sData(0) Is String Then
                key = sData(0).Replace("""", "")
            End If
        End If

        For Each property_loopVariable As System.Reflection.PropertyInfo In oProperty
            If mm_FBProperty.ToUpper.Trim = property_loopVariable.Name.ToUpper.Trim Then
                ' Unlike FBBind, this type name is not upper-cased, so the cases match by exact
                ' case.
                Dim lclType As String = property_loopVariable.PropertyType.ToString
                Select Case lclType
                    Case "System.Boolean", "Boolean"
                        If Me.Checked Then
                            property_loopVariable.SetValue(mm_FBBase, True, Nothing)
                        Else
                            property_loopVariable.SetValue(mm_FBBase, False, Nothing)
                        End If

                    Case "System.Int64", "Int64"
                        ' These numeric cases read the control's caption, not Checked. The
                        ' property is written only when the caption is numeric.
                        If IsNumeric(Me.Text) Then _
                            property_loopVariable.SetValue(mm_FBBase, CLng(Me.Text), Nothing)

                    Case "System.Int16", "Int16"
                        If IsNumeric(Me.Text) Then _
                            property_loopVariable.SetValue(mm_FBBase, CShort(Me.Text), Nothing)

                    Case "System.String", "String"
                        If key Is Nothing Then
                            If Me.Checked = True Then
                                ' Writes "1"/"0", which FBBind reads back as the same state.
                                property_loopVariable.SetValue(mm_FBBase, "1", Nothing)
                            Else
                                property_loopVariable.SetValue(mm_FBBase, "0", Nothing)
                            End If

                        Else
                            Try
                                ' We pass an array key to set the value of the property.
                                Dim arKey() As Object = {key}

                                If Me.Checked = True Then
                                    property_loopVariable.SetValue(mm_FBBase, "1", arKey)
                                Else
                                    property_loopVariable.SetValue(mm_FBBase, "0", arKey)
                                End If
                            Catch ex As Exception

                            Finally
                                ' Reset value so we don't update the property.
                                mm_FBProperty = lTempProperty
                            End Try
                        End If
                End Select

                blnLoaded = True
                ' Only the first property whose name matches is written.
                Exit For
            End If
        Next
        mm_FBProperty = lTempProperty
        If blnLoaded Then Return DialogResult.OK
        Return DialogResult.None

    End Function
#End Region

End Class
End Namespace
