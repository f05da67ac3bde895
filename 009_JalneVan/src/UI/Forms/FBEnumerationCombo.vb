' A combo box that lists the entries of an enumeration and keeps its selection in step with one
' property of a business object, which it finds by reflection. FBBind turns FBEnumeration into a
' DataSet through FBFunctions.DatasetFromEnumeration, binds that DataSet's first table and then
' selects the value read from the property named by FBProperty. FBUpdate writes the selection back
' into that property, converted to the property's type. FBObject, FBProperty and FBEnumeration
' must be set before either call. Both methods accept an indexed name such as Amount(3), strip the
' index from m_FBProperty while they work, and restore the name before returning.
Namespace UI.Forms
Public Class FBEnumerationCombo
    Inherits System.Windows.Forms.ComboBox
    Implements JalneVan.UI.Forms.EditControlInterface

#Region "Events"
    ''' <summary>
    ''' Raised with the DataSet before it becomes the DataSource, so handlers can add, drop or edit
    ''' rows.
    ''' </summary>
    Public Event FBBeforeBind As FBBeforeBindEventHandler

    Delegate Sub FBBeforeBindEventHandler(ByVal items As DataSet)

    Public Event FBAfterBind As FBAfterBindEventHandler

    Delegate Sub FBAfterBindEventHandler(ByRef items As ComboBox.ObjectCollection)

    Public Event FBAfterGetValue As FBAfterGetValueEventHandler

    Delegate Sub FBAfterGetValueEventHandler(ByRef Ctrl As JalneVan.UI.Forms.FBEnumerationCombo)

    Public Event FindParent As FindParentEventHandler

    Delegate Sub FindParentEventHandler()
#End Region
#Region "Variables"
    ''' <summary>
    ''' Holds the property name text, possibly with an index suffix; FBBind and FBUpdate overwrite
    ''' it briefly and then put the saved text back.
    ''' </summary>
    Protected m_FBProperty As Object
    ''' <summary>
    ''' Either an enum value or a string; FBFindParent replaces a "Type.Name" string with just
    ''' "Name".
    ''' </summary>
    Protected m_FBEnumeration As Object
    Protected m_FBObject As Object
    ''' <summary>
    ''' Assigned in FBBind and used by FBFindParent to get parent objects.
    ''' </summary>
    Protected m_FBBusiness As JalneVan.Business.BaseBusiness
#End Region

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Interface Functions"

    <System.ComponentModel.Description("Bind the Control with the JalneVan Property.")>
    Public Sub FBBind() Implements EditControlInterface.FBBind
        Dim EnumObjects As System.Reflection.PropertyInfo() = m_FBObject.GetType.GetProperties()
        ' A Standard object acts as its own business object; any other object asks for its
        ' Business ancestor and then walks its parent chain.
        If TypeOf m_FBObject Is JalneVan.Business.Standard Then
            m_FBBusiness = m_FBObject
        Else
            m_FBBusiness = m_FBObject.FindParent(FBEnumerations.ObjectType.Business)
            FBFindParent(m_FBObject)
        End If
        Dim Found As Boolean = False

        'This section handles special Properties that is Business(x).PropertyName
        Dim index As Integer = 0
        Dim PropertyFld As Object = Nothing
        ' Keeps the full text so that every exit path can restore m_FBProperty.
        Dim PropertyToControl As String = m_FBProperty
        ' Example: "Amount(3)" splits at "(" into "Amount" and "3)", then at ")" into "3", which
        ' is numeric, so PropertyFld becomes 3; Amount("Key") yields the string Key with its
        ' quotes removed.
        If m_FBProperty.ToString.Contains("(") Then
            Dim str As String() = m_FBProperty.ToString.Split(New Char() {"("})
            m_FBProperty = str(0)
            str = str(1).Split(New Char() {")"})
            If IsNumeric(str(0)) Then
                index = str(0)
                PropertyFld = index
            ElseIf TypeOf str(0) Is String Then
                PropertyFld = str(0).Replace("""", "")
            End If
        End If
        For Each EnumObject As System.Reflection.PropertyInfo In EnumObjects

            ' The match ignores case and surrounding spaces; the first matching property is bound
            ' and the method then exits.
            If m_FBProperty.ToUpper.Trim = EnumObject.Name.ToUpper.Trim Then
                Dim EnumDS As DataSet = Nothing
                ' Only enum values and strings are turned into a DataSet here.
                If TypeOf m_FBEnumeration Is System.Enum Then
                    EnumDS = FBFunctions.DatasetFromEnumeration(FBEnumeration)
                ElseIf TypeOf m_FBEnumeration Is String Then
                    EnumDS = FBFunctions.DatasetFromEnumeration(CStr(FBEnumeration))
                End If
                RaiseEvent FBBeforeBind(EnumDS)
                ' The first table must carry the Display and Value columns named below.
                Me.DataSource = EnumDS.Tables(0)

                Me.DisplayMember = "Display"
                Me.ValueMember = "Value"
                RaiseEvent FBAfterBind(Me.Items)
                Select Case EnumObject.PropertyType.ToString
                    Case "System.Int64", "Int64"
                        ' The property value is cast to the property's integer width so that it
                        ' can equal an entry of the Value column.
                        Me.SelectedValue = CLng(EnumObject.GetValue(m_FBObject, Nothing))
                        Found = True
                    Case "System.Int32", "Int32"
                        Me.SelectedValue = CInt(EnumObject.GetValue(m_FBObject, Nothing))
                        Found = True
                    Case "System.Int16", "Int16"
                        Me.SelectedValue = CShort(EnumObject.GetValue(m_FBObject, Nothing))
                        Found = True
                    Case "System.String", "String"
                        If PropertyFld Is Nothing Then
                            Me.SelectedValue = EnumObject.GetValue(m_FBObject, Nothing)
                        Else
                            Try
                                ' A one-element index array passes PropertyFld to an indexed
                                ' property, for example Amount(3) reads Amount with index 3.
                                Dim indexer As Object() = New Object(0) {}
                                indexer(0) = PropertyFld
                                Me.SelectedValue = EnumObject.GetValue(m_FBObject, indexer)
                            Catch ex As Exception

                            Finally
                                m_FBProperty = PropertyToControl
                            End Try
                        End If
                        Found = True
                    Case Else
                        ' An enum-typed property is recognised by "Enum" in its type name; its
                        ' value is read as Long, and FBAfterGetValue then lets handlers adjust the
                        ' control.
                        If EnumObject.PropertyType.ToString.Contains("Enum") = True Then
                            Me.SelectedValue = CLng(EnumObject.GetValue(m_FBObject, Nothing))
                            RaiseEvent FBAfterGetValue(Me)
                            Found = True
                        End If
                End Select
                m_FBProperty = PropertyToControl
                Exit Sub
            End If

        Next
        ' Reached only when no property name matched.
        m_FBProperty = PropertyToControl

    End Sub

    <System.ComponentModel.Description("JalneVan Property to Bind and Update."),
    System.ComponentModel.TypeConverter(GetType(System.ComponentModel.StringConverter))>
    Public Property FBProperty() As Object Implements EditControlInterface.FBProperty
        Get

            Return m_FBProperty
        End Get
        Set(ByVal value As Object)

            m_FBProperty = value
        End Set
    End Property

    <System.ComponentModel.Description("JalneVan Enumeration Source as String or Object"),
    System.ComponentModel.TypeConverter(GetType(System.ComponentModel.StringConverter))>
    Public Property FBEnumeration As Object
        Get
            Return m_FBEnumeration
        End Get
        Set(value As Object)
            m_FBEnumeration = value
        End Set
    End Property

    <System.ComponentModel.Description("Update JalneVan Property with the control value.")>
    Public Function FBUpdate() As DialogResult Implements EditControlInterface.FBUpdate
        ' Mirrors FBBind in reverse: it finds the same property and writes the current selection
        ' into it.
        Dim EnumObjects As System.Reflection.PropertyInfo() = m_FBObject.GetType.GetProperties()
        Dim Found As Boolean = False

        'This section handles special Properties that is Business(x).PropertyName

        Dim index As Integer = 0
        Dim PropertyFld As Object = Nothing
        Dim PropertyToControl As String = m_FBProperty
        If m_FBProperty.ToString.Contains("(") Then
            Dim str As String() = m_FBProperty.ToString.Split(New Char() {"("})
            m_FBProperty = str(0)
            str = str(1).Split(New Char() {")"})
            If IsNumeric(str(0)) Then
                index = str(0)
                PropertyFld = index
            ElseIf TypeOf str(0) Is String Then
                PropertyFld = str(0).Replace("""", "")
            End If
        End If
        For Each EnumObject As System.Reflection.PropertyInfo In EnumObjects

            If m_FBProperty.ToUpper.Trim = EnumObject.Name.ToUpper.Trim Then
                Select Case EnumObject.PropertyType.ToString
                    Case "System.Boolean", "Boolean"
                        ' This compares the selected value.
                        If Me.SelectedValue = 1 Or Me.SelectedValue = True Then
                            EnumObject.SetValue(m_FBObject, True, Nothing)
                        Else
                            EnumObject.SetValue(m_FBObject, False, Nothing)
                        End If
                    Case "System.Int64", "Int64"
                        ' A non-numeric selection, such as no selection at all, leaves the
                        ' property unchanged.
                        If IsNumeric(Me.SelectedValue) Then EnumObject.SetValue(m_FBObject, CLng(Me.SelectedValue), Nothing)
                    Case "System.Int32", "Int32"
                        If IsNumeric(Me.SelectedValue) Then EnumObject.SetValue(m_FBObject, CInt(Me.SelectedValue), Nothing)
                    Case "System.Int16", "Int16"
                        If IsNumeric(Me.SelectedValue) Then EnumObject.SetValue(m_FBObject, CShort(Me.SelectedValue), Nothing)
                    Case "System.String", "String"
                        If PropertyFld Is Nothing Then
                            EnumObject.SetValue(m_FBObject, Me.SelectedValue, Nothing)
                        Else
                            Try
                                Dim indexer As Object() = New Object(0) {}
                                indexer(0) = PropertyFld
                                EnumObject.SetValue(m_FBObject, Me.SelectedValue, indexer)
                            Catch ex As Exception
                                ' Reported, not thrown, so the form's other controls are still written.
                                FBFunctions.HandleError(ex, ex.Message)

                            Finally
                                m_FBProperty = PropertyToControl
                            End Try
                        End If
                    Case Else
                        If EnumObject.PropertyType.ToString.Contains("Enum") = True Then
                            ' Enum.ToObject turns the Long into the property's own enum type, so a
                            ' selected 2 becomes that enum's member with value 2.
                            If IsNumeric(Me.SelectedValue) Then EnumObject.SetValue(m_FBObject, System.[Enum].ToObject(EnumObject.PropertyType, CType(Me.SelectedValue, Long)), Nothing)
                        End If
                End Select
                ' Found is set for any matched name, even when the type had no case or no value
                ' was written.
                Found = True
                Exit For
            End If

        Next
        m_FBProperty = PropertyToControl
        ' OK means a property with that name exists; None means none matched.
        If Found Then Return DialogResult.OK
        Return DialogResult.None

    End Function

    <System.ComponentModel.Description("JalneVan Base Object set at Runtime.")>
    Public Property FBObject As Object _
        Implements EditControlInterface.FBObject
        Get
            Return m_FBObject
        End Get
        Set(ByVal value As Object)
            m_FBObject = value
        End Set
    End Property
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' The parameter hides the field of the same name, and nothing assigns to it, so the recursion
    ''' walks a chain of local objects and leaves the field as it was.
    ''' </summary>
    Private Sub FBFindParent(ByRef m_FBObject As Object)
        Dim SplitFB() As String = Nothing
        Dim ObjType As String = Nothing
        ' Without an enumeration source there is nothing to compare against, so no walk happens.
        If m_FBEnumeration Is Nothing Then Exit Sub
        ' Example: "Customer.Status" sets ObjType to Customer and leaves m_FBEnumeration as
        ' "Status".
        If TypeOf m_FBEnumeration Is String AndAlso m_FBEnumeration.Contains(".") Then
            SplitFB = m_FBEnumeration.Split(".")
            ObjType = SplitFB(0)
            m_FBEnumeration = SplitFB(1)
        Else
            ObjType = m_FBObject.GetType.Name
        End If
        Dim tmpBaseObject As Object = Nothing
        ' Asks the business object for the parent it builds for the current object.
        tmpBaseObject = m_FBBusiness.MakeBaseObjectParent(m_FBObject)
        ' The walk stops once the built parent has the same type as the object's existing parent.
        If m_FBObject.parent.GetType.ToString = tmpBaseObject.GetType.ToString Then
            Exit Sub
        Else
            ' Otherwise the walk recurses one level up, unless the built parent's full type name
            ' already equals the enumeration text.
            If tmpBaseObject.GetType.ToString <> m_FBEnumeration.ToString Then
                FBFindParent(tmpBaseObject)
            End If
        End If
    End Sub

#End Region
End Class
End Namespace
