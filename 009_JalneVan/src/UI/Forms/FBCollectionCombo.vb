' Binds a combo box to one property of an object supplied at run time, found by reflection. The
' list is filled from a business collection, and the chosen value is written back to that
' property. FBBind gets the business context and a parent object. It fills or builds the
' collection and binds the first table of its DataSet, using FBDisplay and FBValue as the display
' and value columns. It then selects the entry that matches the property's current value. FBUpdate
' does the reverse: it converts SelectedValue or Text to the property's type, or stores the text
' in ExtendedProperties when nothing is written. Set FBObject, FBProperty and FBCollection before
' FBBind, and call FBUpdate only after binding.
Imports System.ComponentModel

Imports JalneVan.Business

Namespace UI.Forms
''' <summary>
''' The control keeps its binding settings in fields so that FBBind and FBUpdate can be called
''' repeatedly on the same instance. The events let a form change the data at each stage of binding
''' and writing back.
''' </summary>
Public Class FBCollectionCombo
    Inherits ComboBox
    Implements EditControlInterface

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Base Control Properties"

    ''' <summary>
    ''' Name of the DataSet column shown in the list; FBBind assigns it to DisplayMember after
    ''' setting DataSource.
    ''' </summary>
    Protected m_FBDisplay As String
    ''' <summary>
    ''' Name of the bound property, optionally with a numeric index suffix such as "Values(2)" for
    ''' string-array properties. FBBind and FBUpdate overwrite this field with the bare name while
    ''' they run and restore it afterwards.
    ''' </summary>
    Protected mm_FBProperty As Object
    ''' <summary>
    ''' Either a BaseCollection used as is, or a collection name that is resolved through the
    ''' business object. A dotted name such as "Parent.Items" also decides which parent object
    ''' FBFindParent returns.
    ''' </summary>
    Protected m_FBCollection As Object
    ''' <summary>
    ''' Name of the DataSet column used as ValueMember, so SelectedValue returns this column's
    ''' value.
    ''' </summary>
    Protected m_FBValue As String

    Protected m_FBObject As Object

    ''' <summary>
    ''' Filled by FBBind, either from FBObject itself or from its business parent; FBFindParent and
    ''' collection creation depend on it.
    ''' </summary>
    Protected m_FBBusiness As BaseBusiness

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with the collection's DataSet just before its first table becomes the DataSource, so
    ''' handlers can still change rows.
    ''' </summary>
    Public Event FBBeforeBind(items As DataSet)
    Public Event FBAfterBind(ByRef items As ComboBox.ObjectCollection)
    Public Event FBAfterGetValue(ByRef Ctrl As FBCollectionCombo)
    Public Event FBAfterFill(ByRef FBBaseCol As BaseCollection)
    Public Event FBBeforeSetValue(ByRef Ctrl As FBCollectionCombo)
    Public Event FBAfterSetValue(ByRef Ctrl As FBCollectionCombo)
    Public Event FindParent()

#End Region

#Region "EditControlInterface Implementation"

    ''' <summary>
    ''' Late-bound calls on FBObject (FindParent, ExtendedProperties and so on) mean that a missing
    ''' member fails only at run time. FBObject must be set, or reading its type throws.
    ''' </summary>
    <System.ComponentModel.Description("Bind the Control with the JalneVan Property.")>
    Public Sub FBBind() Implements EditControlInterface.FBBind
        Dim m_PropertyInfoArray() As Reflection.PropertyInfo

        m_PropertyInfoArray = m_FBObject.GetType.GetProperties

        Dim m_FBBaseObject As Object = Nothing

        ' A business object acts as both the context and the parent. Otherwise both are looked up,
        ' and an exception in either lookup is ignored. The parent object then stays Nothing, so a
        ' collection given by name is not built below.
        If TypeOf (m_FBObject) Is BaseBusiness Then
            m_FBBusiness = m_FBObject
            m_FBBaseObject = m_FBObject
        Else
            Try
                m_FBBusiness = m_FBObject.FindParent(FBEnumerations.ObjectType.Business)
                m_FBBaseObject = FBFindParent(m_FBObject)
            Catch contextEx As Exception
                Debug.Print("")
            End Try
        End If

        Dim m_PropertyFound As Boolean = False

        Dim m_Idx As Integer = 0
        ' The full property text is kept so it can be restored. For "Values(2)", mm_FBProperty
        ' becomes "Values" and m_Idx becomes 2; a non-numeric index such as "Values(x)" leaves
        ' m_Idx at 0.
        Dim m_TempProp As String = mm_FBProperty
        Dim m_Parts() As String
        If mm_FBProperty.ToString.Contains("(") Then
            m_Parts = mm_FBProperty.ToString.Split("(")
            mm_FBProperty = m_Parts(0)
            m_Parts = m_Parts(1).Split(")")
            If IsNumeric(m_Parts(0)) Then
                m_Idx = CLng(m_Parts(0))
            End If
        End If

        For Each m_PropInfo As Reflection.PropertyInfo In m_PropertyInfoArray
            ' Matching ignores case and surrounding spaces, so " value" finds a property named
            ' Value.
            If mm_FBProperty.ToUpper.Trim = m_PropInfo.Name.ToUpper.Trim Then

                Dim m_Obj As Object = Nothing
                Dim m_DS As DataSet = Nothing
                Dim m_BaseCol As BaseCollection = Nothing

                ' The collection is taken directly when FBCollection already is a BaseCollection.
                ' A non-blank name is built through MakeObjectItem. Any other value leaves
                ' m_BaseCol Nothing, and the branch without a collection below is used.
                If TypeOf (m_FBCollection) Is BaseCollection Then
                    m_BaseCol = TryCast(m_FBCollection, BaseCollection)
                ElseIf TypeOf (m_FBCollection) Is String _
                        AndAlso m_FBCollection.trim <> "" Then
                    If Not m_FBBaseObject Is Nothing Then
                        ' For a dotted name only the part after the dot reaches MakeObjectItem.
                        m_Obj = m_FBBusiness.MakeObjectItem(If(CStr(FBCollection).Contains("."), CStr(FBCollection).Split(".")(1), CStr(FBCollection)), m_FBBaseObject)
                        m_BaseCol = TryCast(m_Obj, BaseCollection)
                    End If
                End If

                If Not m_BaseCol Is Nothing Then
                    With m_BaseCol
                        ' A collection that is already filled is not loaded again. EformCollection
                        ' filters are set only before the first Fill, because after that they have
                        ' no effect on the loaded items.
                        If Not .Filled Then
                            If TypeOf m_BaseCol Is EformCollection Then
                                If TypeOf Me.m_FBObject Is EformProcessStep Then
                                    CType(m_BaseCol, EformCollection).Filter.UsageType = FBEnumerations.EformUsageType.ViewEdit
                                ElseIf TypeOf Me.m_FBObject Is EformGroup Then
                                    CType(m_BaseCol, EformCollection).Filter.Type = FBEnumerations.EformType.Structured
                                    CType(m_BaseCol, EformCollection).Filter.UsageType = FBEnumerations.EformUsageType.ViewEdit
                                Else
                                    If mm_FBProperty.ToString = "DetailEFormName" Then
                                        CType(m_BaseCol, EformCollection).Filter.Type = FBEnumerations.EformType.Structured
                                    End If
                                End If
                            End If

                            .Fill()
                        End If

                        ' Gives each item the bound object's viewer context. If FBObject is not a
                        ' Base, reading the context throws and the exception ends the loop without
                        ' any effect on binding.
                        Try
                            For Each tBase As Base In m_BaseCol
                                tBase.ViewerContext = TryCast(m_FBObject, Base).ViewerContext
                            Next
                        Catch ex As Exception

                        End Try

                        ' Handlers of FBAfterFill can change the collection before its Dataset is
                        ' read for binding.
                        RaiseEvent FBAfterFill(m_BaseCol)
                        m_DS = .Dataset
                    End With

                    RaiseEvent FBBeforeBind(items:=m_DS)
                    ' Only the first table is bound, so the Dataset must contain at least one
                    ' table.
                    DataSource = m_DS.Tables(0)

                    DisplayMember = FBDisplay
                    ValueMember = FBValue

                    RaiseEvent FBAfterBind(items:=Items)

                    ' Numeric and Boolean values are matched against the ValueMember column
                    ' through SelectedValue. Strings and array elements are matched against the
                    ' displayed text with FindStringExact. A property of any other type, or an
                    ' ArrayList that is not FIELDOPTIONS, selects nothing and leaves
                    ' m_PropertyFound False.
                    Select Case m_PropInfo.PropertyType.ToString
                        Case "System.Int64", "Int64"
                            SelectedValue = CLng(m_PropInfo.GetValue(m_FBObject, Nothing))
                            m_PropertyFound = True
                        Case "System.Int32", "Int32"
                            SelectedValue = CInt(m_PropInfo.GetValue(m_FBObject, Nothing))
                            m_PropertyFound = True
                        Case "System.String", "String"
                            SelectedIndex = FindStringExact(CStr(m_PropInfo.GetValue(m_FBObject, Nothing)))
                            m_PropertyFound = True
                        Case "System.Boolean", "Boolean"
                            If CBool(m_PropInfo.GetValue(m_FBObject, Nothing)) Then
                                SelectedValue = CBool(m_PropInfo.GetValue(m_FBObject, Nothing))
                                m_PropertyFound = True
                            Else
                                SelectedValue = CBool(m_PropInfo.GetValue(m_FBObject, Nothing))
                                m_PropertyFound = True
                            End If
                        Case "System.String[]", "String[]"
                            Try
                                Dim m_Val() As String
                                m_Val = CType(m_PropInfo.GetValue(m_FBObject, Nothing), String())
                                ' Picks element m_Idx of the array, so "Values(2)" selects the
                                ' entry whose text equals the third element. An out-of-range index
                                ' throws, which is ignored, and the Finally block restores the
                                ' property name either way.
                                SelectedIndex = FindStringExact(m_Val(m_Idx))

                                If SelectedValue = Nothing Then
                                    SelectedIndex = -1
                                End If
                            Catch ex As Exception

                            Finally
                                mm_FBProperty = m_TempProp
                            End Try

                            m_PropertyFound = True
                        Case "System.Collections.ArrayList", "ArrayList"
                            If mm_FBProperty.ToUpper.Trim = "FIELDOPTIONS" Then
                                Dim m_Options As ArrayList
                                m_Options = CType(m_PropInfo.GetValue(m_FBObject, Nothing), ArrayList)

                                If m_Options.Count > 0 Then
                                    ' Only the first option is checked. For "P|015", Substring(2)
                                    ' gives "015", CLng turns it into 15, and the entry with the
                                    ' exact text "15" is selected.
                                    If m_Options(0).Contains("P|") Then
                                        SelectedIndex = FindStringExact(CLng(m_Options(0).ToString.Substring(2)))
                                    End If

                                End If
                                m_PropertyFound = True
                            End If

                    End Select


                    ' The first matching property ends the search even when its type selected
                    ' nothing.
                    Exit For

                Else
                    ' Without a collection, the items already in the list are searched by their
                    ' display text. Types other than a string array are looked up only when the
                    ' list has items, and they do not set m_PropertyFound.
                    Select Case m_PropInfo.PropertyType.ToString
                        Case "System.String[]", "String[]"
                            Try
                                Dim m_Val() As String
                                m_Val = CType(m_PropInfo.GetValue(m_FBObject, Nothing), String())
                                SelectedIndex = FindStringExact(m_Val(m_Idx))
                            Catch ex As Exception

                            Finally
                                mm_FBProperty = m_TempProp
                            End Try
                            m_PropertyFound = True
                        Case Else
                            If Me.Items.Count > 0 Then
                                SelectedIndex = FindStringExact(CStr(m_PropInfo.GetValue(m_FBObject, Nothing)))
                            End If
                    End Select
                End If

            End If

            ' m_PropertyFound marks that the property was found and applied; it ends the search.
            If m_PropertyFound = True Then Exit For
        Next
        ' Restores the full text, including any "(n)" suffix, so that later calls parse the index
        ' again.
        mm_FBProperty = m_TempProp


        If m_PropertyFound = False Then
        End If

        If m_PropertyFound Then
            ' FBAfterGetValue is raised only when a branch actually applied the property value.
            RaiseEvent FBAfterGetValue(Me)
        End If
    End Sub


    <Category("JalneVan Settings"),
     [ReadOnly](False),
     System.ComponentModel.Description("Display set as string")>
    Public Property FBDisplay() As String

        Get
            Return Me.m_FBDisplay
        End Get
        Set(ByVal Value As String)
            Me.m_FBDisplay = Value
        End Set

    End Property

    ''' <summary>
    ''' The StringConverter lets the designer edit this Object property as plain text.
    ''' </summary>
    <Category("JalneVan Settings"),
     [ReadOnly](False),
     System.ComponentModel.Description("Set the property as String or Object"),
     TypeConverter(GetType(StringConverter))>
    Public Property FBProperty() As Object Implements EditControlInterface.FBProperty

        Get
            Return Me.mm_FBProperty
        End Get
        Set(ByVal Value As Object)
            Me.mm_FBProperty = Value
        End Set

    End Property

    ''' <summary>
    ''' At design time this is a collection name typed as text; code can assign a BaseCollection
    ''' object instead.
    ''' </summary>
    <Category("JalneVan Settings"),
     [ReadOnly](False),
     System.ComponentModel.Description("JalneVan Collection as Object"),
     TypeConverter(GetType(StringConverter))>
    Public Property FBCollection() As Object
        Get
            Return Me.m_FBCollection
        End Get
        Set(ByVal Value As Object)
            Me.m_FBCollection = Value
        End Set

    End Property

    <System.ComponentModel.Description("Update JalneVan Property with the control value.")>
    Public Function FBUpdate() As DialogResult Implements EditControlInterface.FBUpdate

        Dim m_PropertyInfoArray() As Reflection.PropertyInfo

        m_PropertyInfoArray = m_FBObject.GetType.GetProperties

        Dim m_PropertyFound As Boolean = False
        Dim m_Idx As Integer = 0
        ' Same suffix parsing as in FBBind: "Values(2)" writes element 2 of the array property
        ' "Values".
        Dim m_TempProp As String = mm_FBProperty
        Dim m_Parts() As String
        If mm_FBProperty.ToString.Contains("(") Then
            m_Parts = mm_FBProperty.ToString.Split("(")
            mm_FBProperty = m_Parts(0)
            m_Parts = m_Parts(1).Split(")")
            If IsNumeric(m_Parts(0)) Then
                m_Idx = CLng(m_Parts(0))
            End If
        End If

        For Each m_PropInfo As Reflection.PropertyInfo In m_PropertyInfoArray
            If mm_FBProperty.ToUpper.Trim = m_PropInfo.Name.ToUpper.Trim Then
                ' With a collection, the value comes from SelectedValue, which is the ValueMember
                ' column. Without a collection, it comes from the trimmed Text.
                If m_FBCollection IsNot Nothing Then
                    Select Case m_PropInfo.PropertyType.ToString
                        Case "System.Boolean", "Boolean"
                            ' Only "1" or "true" in any letter case gives True; anything else,
                            ' including no selection, writes False.
                            If Convert.ToString(Me.SelectedValue) = "1" OrElse Convert.ToString(Me.SelectedValue).ToUpper = "TRUE" Then
                                m_PropInfo.SetValue(m_FBObject, True, Nothing)
                                m_PropertyFound = True
                            Else
                                m_PropInfo.SetValue(m_FBObject, False, Nothing)
                                m_PropertyFound = True
                            End If
                        Case "System.Int64", "Int64"
                            ' An empty selection is treated as 0 for the numeric check. A value
                            ' that is not numeric writes nothing, leaves m_PropertyFound False,
                            ' and so falls through to ExtendedProperties below.
                            Dim tVal = Me.SelectedValue
                            If String.IsNullOrEmpty(CStr(tVal)) Then
                                tVal = 0
                            End If
                            If IsNumeric(tVal) Then
                                RaiseEvent FBBeforeSetValue(Me)
                                m_PropInfo.SetValue(m_FBObject, CLng(Me.SelectedValue), Nothing)
                                m_PropertyFound = True
                            End If
                        Case "System.Int32", "Int32"
                            Dim tVal = Me.SelectedValue
                            If String.IsNullOrEmpty(CStr(tVal)) Then
                                tVal = 0
                            End If
                            If IsNumeric(tVal) Then
                                RaiseEvent FBBeforeSetValue(Me)
                                m_PropInfo.SetValue(m_FBObject, CInt(Me.SelectedValue), Nothing)
                                m_PropertyFound = True
                            End If
                        Case "System.Int16", "Int16"
                            Dim tVal = Me.SelectedValue
                            If String.IsNullOrEmpty(CStr(tVal)) Then
                                tVal = 0
                            End If
                            If IsNumeric(tVal) Then
                                RaiseEvent FBBeforeSetValue(Me)
                                m_PropInfo.SetValue(m_FBObject, CShort(Me.SelectedValue), Nothing)
                                m_PropertyFound = True
                            End If
                        Case "System.String", "String"
                            RaiseEvent FBBeforeSetValue(Me)
                            If TypeOf (SelectedValue) Is String Then
                                ' The entry "Current Date" is stored as the token "$$DATE$$"
                                ' instead of as literal text.
                                If SelectedValue = "Current Date" Then
                                    m_PropInfo.SetValue(m_FBObject, "$$DATE$$", Nothing)
                                    m_PropertyFound = True
                                Else
                                    m_PropInfo.SetValue(m_FBObject, CType(Me.SelectedValue, String), Nothing)
                                    m_PropertyFound = True
                                End If
                            Else
                                ' A selection that is not a string is converted with CStr. If the
                                ' result is Nothing, Text is used, then an empty string, so the
                                ' property is never set to Nothing.
                                Dim m_Str As String = CStr(Me.SelectedValue)
                                If m_Str Is Nothing Then
                                    m_Str = Text
                                End If
                                If m_Str Is Nothing Then
                                    m_Str = ""
                                End If
                                m_PropInfo.SetValue(m_FBObject, m_Str, Nothing)
                                m_PropertyFound = True
                            End If
                        Case "System.String[]", "String[]"
                            Try
                                RaiseEvent FBBeforeSetValue(Me)
                                If Not Me.SelectedValue Is Nothing OrElse Me.SelectedValue = -1 Then
                                    Dim m_Val() As String
                                    ' The existing array is changed at element m_Idx and then
                                    ' assigned back. FBAfterSetValue is raised in Finally even
                                    ' when the write throws.
                                    m_Val = CType(m_PropInfo.GetValue(m_FBObject, Nothing), String())
                                    m_Val(m_Idx) = CStr(Me.SelectedValue)
                                    m_PropInfo.SetValue(m_FBObject, m_Val, Nothing)
                                End If
                            Catch ex As Exception

                            Finally
                                mm_FBProperty = m_TempProp
                                RaiseEvent FBAfterSetValue(Me)
                            End Try

                            m_PropertyFound = True
                        ' The enum type is matched by its runtime name, with the nested type shown
                        ' after "+". The list position is passed as the value, so the list order
                        ' must follow the enum's values.
                        Case "JalneVan.FBEnumerations+EformSecurityMode"
                            Try
                                RaiseEvent FBBeforeSetValue(Me)
                                m_PropInfo.SetValue(m_FBObject, Me.SelectedIndex, Nothing)
                                m_PropertyFound = True
                            Catch ex As Exception

                            Finally
                                mm_FBProperty = m_TempProp
                                RaiseEvent FBAfterSetValue(Me)
                            End Try

                            m_PropertyFound = True
                    End Select

                    ' The loop stops at the first property whose name matches, whether or not a
                    ' value was written.
                    Exit For
                Else
                    ' Without a collection, nothing is written unless the list has items; the
                    ' trimmed Text is converted to the property's type.
                    If Items.Count > 0 Then
                        Select Case m_PropInfo.PropertyType.ToString
                            Case "System.Boolean", "Boolean"
                                If Text.Trim = "1" OrElse Text.Trim.ToUpper = "TRUE" Then
                                    RaiseEvent FBBeforeSetValue(Me)
                                    m_PropInfo.SetValue(m_FBObject, True, Nothing)
                                    m_PropertyFound = True
                                Else
                                    RaiseEvent FBBeforeSetValue(Me)
                                    m_PropInfo.SetValue(m_FBObject, False, Nothing)
                                    m_PropertyFound = True
                                End If
                            Case "System.Int64", "Int64"
                                If IsNumeric(Text.Trim) Then
                                    RaiseEvent FBBeforeSetValue(Me)
                                    m_PropInfo.SetValue(m_FBObject, CLng(Text.Trim), Nothing)
                                    m_PropertyFound = True
                                End If
                            Case "System.Int32", "Int32"
                                If IsNumeric(Text.Trim) Then
                                    RaiseEvent FBBeforeSetValue(Me)
                                    m_PropInfo.SetValue(m_FBObject, CInt(Text.Trim), Nothing)
                                    m_PropertyFound = True
                                End If
                            Case "System.Int16", "Int16"
                                If IsNumeric(Text.Trim) Then
                                    RaiseEvent FBBeforeSetValue(Me)
                                    m_PropInfo.SetValue(m_FBObject, CShort(Text.Trim), Nothing)
                                    m_PropertyFound = True
                                End If
                            Case "System.String", "String"
                                RaiseEvent FBBeforeSetValue(Me)
                                m_PropInfo.SetValue(m_FBObject, Text.Trim, Nothing)
                                m_PropertyFound = True
                            Case "System.String[]", "String[]"
                                Try
                                    RaiseEvent FBBeforeSetValue(Me)
                                    If Not Me.SelectedValue Is Nothing Then
                                        Dim m_Val() As String
                                        m_Val = CType(m_PropInfo.GetValue(m_FBObject, Nothing), String())
                                        m_Val(m_Idx) = CStr(Me.SelectedValue)
                                        m_PropInfo.SetValue(m_FBObject, m_Val, Nothing)
                                    End If
                                Catch ex As Exception

                                Finally
                                    mm_FBProperty = m_TempProp
                                    RaiseEvent FBAfterSetValue(Me)
                                End Try

                                m_PropertyFound = True
                        End Select
                    End If
                End If
            End If
        Next

        ' The text is stored in ExtendedProperties under the bare name when no property matched or
        ' when the conversion wrote nothing. For example, an Int32 property with the text "abc"
        ' ends up there as "abc".
        If m_PropertyFound = False Then
            With m_FBObject
                RaiseEvent FBBeforeSetValue(Me)
                .ExtendedProperties.SetPropertyValue(mm_FBProperty, Text.Trim)
            End With
        End If
        mm_FBProperty = m_TempProp

    End Function

    ''' <summary>
    ''' The column used as ValueMember; FBUpdate reads typed values through SelectedValue from this
    ''' column.
    ''' </summary>
    <Description("Value as String")>
    Public Property FBValue() As String

        Get
            Return m_FBValue
        End Get
        Set(value As String)
            m_FBValue = value
        End Set
    End Property

    ''' <summary>
    ''' The object whose property is shown and updated; it must be set before FBBind or FBUpdate is
    ''' called.
    ''' </summary>
    <System.ComponentModel.Description("JalneVan Base Object set at Runtime.")>
    Public Property FBObject() As Object Implements EditControlInterface.FBObject
        Get
            Return m_FBObject
        End Get
        Set(ByVal Value As Object)
            m_FBObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the object that MakeObjectItem receives when FBCollection is a name. A
    ''' BaseCollection or a name without a dot returns the given object, and a collection of Nothing
    ''' returns Nothing. For a dotted name, the object is returned when its type name contains both
    ''' parts. Otherwise the code moves up through parents until the second dot-separated segment of
    ''' the type's full name equals the prefix. The parameter hides the field with the same name.
    ''' </summary>
    Private Function FBFindParent(m_FBObject As Object) As Object

        Dim sFBArray() As String
        Dim s As String
        Dim s2 As String

        Dim m_Obj As Object = Nothing


        If TypeOf m_FBCollection Is BaseCollection Then
            m_Obj = m_FBObject
        Else
            If Not m_FBCollection Is Nothing Then
                s2 = CStr(m_FBCollection)
                If s2.Contains(".") Then
                    sFBArray = m_FBCollection.Split(".")
                    s = sFBArray(0)
                    ' The FBCollection field keeps its full text, so a later call still sees the
                    ' prefix.
                    ' For "Parent.Items", s is "Parent" and the name is "Items"; any further
                    ' segments are dropped.
                    Dim sName As String = sFBArray(1)


                    ' This is a substring test on the full type name: with the name "Order.Lines",
                    ' a type whose name contains "Order" but not "Lines" moves on to the parent
                    ' search.
                    If m_FBObject.GetType.ToString.Contains(s) AndAlso m_FBObject.GetType.ToString.Contains(sName) Then
                        m_Obj = m_FBObject
                    Else
                        Dim t As Object
                        Try
                            ' A clone of the object is passed first; the object itself is passed
                            ' only when cloning throws.
                            t = m_FBBusiness.MakeBaseObjectParent(m_FBObject.Clone)
                        Catch ex As Exception
                            t = m_FBBusiness.MakeBaseObjectParent(m_FBObject)
                        End Try

                        ' When the object's own parent or grandparent has the same type as the
                        ' parent that was made, that existing instance is used instead of the new
                        ' one.
                        If Not m_FBObject.parent Is Nothing AndAlso Not t Is Nothing AndAlso
                                m_FBObject.parent.GetType Is t.GetType Then
                            m_Obj = m_FBObject.parent
                        ElseIf Not m_FBObject.parent Is Nothing AndAlso Not m_FBObject.parent.parent Is Nothing AndAlso Not t Is Nothing AndAlso
                                m_FBObject.parent.parent.GetType Is t.GetType Then
                            m_Obj = m_FBObject.parent.parent
                        Else
                            m_Obj = t
                        End If


                        ' When no parent could be made, the grandparent is used first and then the
                        ' parent, if they exist.
                        If m_Obj Is Nothing AndAlso Not m_FBObject.parent Is Nothing AndAlso
                                    Not m_FBObject.parent.parent Is Nothing Then
                            m_Obj = m_FBObject.parent.parent
                        ElseIf m_Obj Is Nothing AndAlso Not m_FBObject.parent Is Nothing Then
                            m_Obj = m_FBObject.parent
                        End If


                        If Not m_Obj Is Nothing Then
                            Dim tObjName() As String = m_Obj.GetType.ToString.Split(".")

                            ' The loop has no other exit. It ends only when a parent is reached
                            ' whose type name has the prefix as its second dot-separated segment,
                            ' so the chain of parents must reach such a type.
                            While Not tObjName(1) = s
                                Dim tobj As Object
                                Try
                                    tobj = m_FBBusiness.MakeBaseObjectParent(m_Obj.Clone)
                                Catch ex As Exception
                                    tobj = m_FBBusiness.MakeBaseObjectParent(m_Obj)
                                End Try

                                ' At each step the original object's parent or grandparent is
                                ' again preferred over a newly made object when their types are
                                ' the same.
                                If Not m_FBObject.parent Is Nothing AndAlso m_FBObject.parent.GetType Is tobj.GetType Then
                                    m_Obj = m_FBObject.parent
                                ElseIf Not m_FBObject.parent Is Nothing AndAlso Not m_FBObject.parent.parent Is Nothing AndAlso
                                        m_FBObject.parent.parent.GetType Is tobj.GetType Then
                                    m_Obj = m_FBObject.parent.parent
                                Else
                                    m_Obj = tobj
                                End If
                                tObjName = m_Obj.GetType.ToString.Split(".")
                            End While
                        End If
                    End If
                Else
                    m_Obj = m_FBObject
                End If
            End If
        End If
        Return m_Obj

    End Function


    ''' <summary>
    ''' FBUpdate reads the value from here when there is no collection, and the string branch of
    ''' FBUpdate uses it as a fallback.
    ''' </summary>
    Public Overrides Property Text() As String
        Get

            ' When the display column is not resolved, the base Text shows the row type name. In
            ' that case the "Name" column of the selected row is returned, or "" when there is no
            ' selection or the column is missing.
            If MyBase.Text = "System.Data.DataRowView" Then
                Try
                    Return Items(MyBase.SelectedIndex)("Name")
                Catch ex As Exception
                    Return ""
                End Try
            Else
                Return MyBase.Text
            End If

        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

#End Region
End Class
End Namespace
