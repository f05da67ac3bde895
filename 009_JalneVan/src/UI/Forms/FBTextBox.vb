' Binds a Windows Forms text box to one public property of a runtime object through reflection.
' FBBind copies the property's value into Text, and FBUpdate converts Text back and writes it to
' the property. Both take the object from FBObject and the target from FBProperty, so both must be
' set before either call. FBProperty holds a property name, optionally followed by a numeric index
' or a quoted name in parentheses. During a call each method replaces the stored expression with
' the bare name and restores it before returning.
Imports System.Windows.Forms
Imports System.Reflection
Imports System.ComponentModel

Namespace UI.Forms
Public Class FBTextBox
    Inherits System.Windows.Forms.TextBox
    Implements EditControlInterface

    ''' <summary>
    ''' Binding expression as given through FBProperty, for example Tags(2) or Item("Code"); it is
    ''' swapped for the bare name while a call runs.
    ''' </summary>
    Protected m_FBProperty As Object
    ''' <summary>
    ''' Object whose properties are read and written; its runtime type supplies the property list
    ''' that is searched by name.
    ''' </summary>
    Protected m_FBBase As Object

    ''' <summary>
    ''' Raised at the end of FBBind only when a matching property of a handled type was found.
    ''' </summary>
    Public Event FBAfterGetValue(ByRef Ctrl As FBTextBox) 
    ''' <summary>
    ''' Raised by FBUpdate just before it calls SetValue on the bound property.
    ''' </summary>
    Public Event FBBeforeSetValue(ByRef Ctrl as FBTextBox)
    ''' <summary>
    ''' Raised only after a string array element has been written back.
    ''' </summary>
    Public Event FBAfterSetValue(ByRef Ctrl as FBTextBox)

#Region "JalneVan Methods"
    <Description("Bind the Control with the JalneVan Property.")> _
    Public Sub FBBind() Implements EditControlInterface.FBBind
        ' Only public properties are searched, and m_FBBase must not be Nothing here.
        Dim aProps() as PropertyInfo = m_FBBase.GetType().GetProperties()
        dim bFound as Boolean = False
        ' Array position for the String[] case; it stays 0 when no numeric index is given.
        Dim oIndex as Integer = 0
        ' Single indexer argument for an indexed String property; it stays Nothing when no name is
        ' given.
        Dim oName as object = Nothing
        ' Parsing overwrites m_FBProperty with the bare name. The saved expression is put back
        ' after the search.
        Dim origProperty As String = m_FBProperty
        'See if we have an index on the array property
        If m_FBProperty.ToString().Contains("(") Then
            ' Example: Tags(2) splits into Tags and 2), and the second split yields 2, so
            ' m_FBProperty becomes Tags and oIndex becomes 2.
            Dim aArray As String() = m_FBProperty.ToString().Split("(")
            m_FBProperty = aArray(0)
            aArray = aArray(1).Split(")")
            ' Any non-numeric text in the parentheses becomes a name, because the ElseIf test
            ' holds for every string.
            If IsNumeric(aArray(0)) Then
                oIndex = CLng(aArray(0))
            ElseIf TypeOf (aArray(0)) Is String Then
                ' drop the quotes
                oName = aArray(0).Replace("""", "")
            End If         
        End If
        For Each oProperty As PropertyInfo In aProps            
            ' Names are compared ignoring case and surrounding spaces.
            If m_FBProperty.ToUpper().Trim() = oProperty.Name.ToUpper().Trim() Then
                ' Types are matched by the text of the type name. A property of any other type is
                ' skipped with bFound left False, so no event is raised.
                Select Case oProperty.PropertyType.ToString()
                    Case "System.String", "String"
                        if oName is nothing then
                            Me.Text = oProperty.GetValue(m_FBBase, Nothing)
                        Else
                            ' A failing indexed read is swallowed and Text keeps its old value,
                            ' yet the property still counts as found.
                            Try
                                Dim oParams(0) as object 
                                oParams(0) = oName
                                Me.Text = oProperty.GetValue(m_FBBase, oParams)
                            Catch ex As Exception

                            Finally
                                m_FBProperty = origProperty
                            End Try
                        End If
                        bFound = true

                    Case "System.Int32", "Int32"
                        If IsNumeric(CInt(oProperty.GetValue(m_FBBase, Nothing))) Then
                            Dim oValue As Integer = oProperty.GetValue(m_FBBase, Nothing)
                            Me.Text = oValue.ToString()
                        End If
                        bFound = true
                    Case "System.Int64", "Int64"
                        If IsNumeric(CLng(oProperty.GetValue(m_FBBase, Nothing))) Then
                            Dim oValue As Long = oProperty.GetValue(m_FBBase, Nothing)
                            Me.Text = oValue.ToString()
                        End If
                        bFound = True
                    Case "System.Single", "Single"
                        If IsNumeric(CSng(oProperty.GetValue(m_FBBase, Nothing))) Then
                            Dim oValue As Single = oProperty.GetValue(m_FBBase, Nothing)
                            Me.Text = oValue.ToString()
                        End If
                        bFound = True

                    Case "System.DateTime", "DateTime"
                        Try
                            ' A read or conversion failure is swallowed and Text keeps its
                            ' previous value, but bFound is still set.
                            Me.Text = CDate(oProperty.GetValue(m_FBBase, Nothing)).ToString()
                            ' A date whose text form starts with 1/1/1990 is shown as an empty
                            ' box.
                            If Me.Text.StartsWith("1/1/1990") Then
                                Me.Text = ""
                            End If
                        Catch ex As Exception

                        End Try
                        bFound = true

                    Case "System.String[]", "String[]"
                        Try
                            Dim aStr As String() = oProperty.GetValue(m_FBBase, Nothing)
                            ' An index past the end of the array, or a Nothing array, throws here;
                            ' the exception is swallowed and Text stays unchanged.
                            Me.Text = aStr(oIndex)
                        Catch ex As Exception
                        
                        Finally
                            m_FBProperty = origProperty
                        End Try
                        bFound = true
                    Case "System.Collections.ArrayList", "ArrayList"

                        'if it's a comboBox with field options then get the selected value
                        If (m_FBProperty.ToUpper().Trim() = "FIELDOPTIONS") Then
                            Dim aStr As ArrayList = CType(oProperty.GetValue(m_FBBase, Nothing), ArrayList)
                            Dim sValue as string = ""
                            ' An empty list leaves Text unchanged but still counts as found.
                            if aStr.Count > 0 then
                                if (aStr(0).Contains("P|")) Then
                                    ' Show Prompt in list
                                    Me.Text = ""
                                Else
                                ' Every entry gets a trailing comma, and then the comma of one
                                ' trailing empty entry and the last comma are removed. For
                                ' example, {"A","B",""} and {"A","B"} both give "A,B".
                                For Each sStr As String In aStr
                                    sValue += sStr + ","
                                Next
                                If sValue.EndsWith(",,") Then sValue = sValue.Substring(0, sValue.Length - 1)
                                Me.Text = sValue.Substring(0, sValue.Length - 1)
                                End If
                            End If
                            bFound = true
                        End If

                End Select
                ' Only the first matching property is used.
                Exit For
            End If
        Next
        ' The full expression is put back here as well as in the Finally blocks, so the next call
        ' parses it again, including when no property matched.
        m_FBProperty = origProperty
        If bFound = True Then
            RaiseEvent FBAfterGetValue(Me)
        End If
    End Sub

    <Description("Update JalneVan Property with the control value.")> _
    Public Function FBUpdate() As DialogResult Implements EditControlInterface.FBUpdate
        Dim aProps() as PropertyInfo = m_FBBase.GetType().GetProperties()
        Dim bFound as Boolean = False
        Dim oIndex as Integer = 0
        Dim oName as object = Nothing
        Dim OrigProperty As String = m_FBProperty
        'See if we have an index on the array property
        If m_FBProperty.ToString().Contains("(") Then
            Dim aArray As String() = m_FBProperty.ToString().Split("(")
            m_FBProperty = aArray(0)
            aArray = aArray(1).Split(")")
            If IsNumeric(aArray(0)) Then
                oIndex = CLng(aArray(0))
            ElseIf TypeOf (aArray(0)) Is String Then
                ' drop the quotes
                oName = aArray(0).Replace("""", "")
            End If         
        End If
        For Each oProperty As PropertyInfo In aProps
            If m_FBProperty.ToUpper().Trim() = oProperty.Name.ToUpper().Trim() Then
                Select Case oProperty.PropertyType.ToString()
                    Case "System.Boolean", "Boolean"
                        ' Only 1 or TRUE, in any case and ignoring spaces, give True; any other
                        ' text, including empty text, writes False.
                        If (Me.Text.Trim() = "1" Or Me.Text.Trim().ToUpper() = "TRUE") Then
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, True, Nothing)
                            bFound = True
                        Else        
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, False, Nothing)
                            bFound = True
                        End If
                    Case "System.Int64", "Int64"
                        ' Non-numeric text skips both the event and the write, and the function
                        ' then returns None. Numeric text is rounded by CLng, so 2.5 becomes 2.
                        ' Text outside the target range throws from the conversion, which is not
                        ' caught here.
                        If IsNumeric(Me.Text) Then
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, CLng(Me.Text), Nothing)
                            bFound = True
                        End If
                    Case "System.Int32", "Int32"
                        If IsNumeric(Me.Text) Then
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, CInt(Me.Text), Nothing)
                            bFound = True
                        End If
                    Case "System.Int16", "Int16"
                        If IsNumeric(Me.Text) Then
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, CShort(Me.Text), Nothing)
                            bFound = True
                        End If
                    Case "System.Single", "Single"
                        If IsNumeric(Me.Text) Then
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, CSng(Me.Text), Nothing)
                            bFound = True
                        End If
                    Case "System.String", "String"
                        ' The event fires before the write, even when an indexed write later fails
                        ' and is swallowed.
                        RaiseEvent FBBeforeSetValue(Me)
                        If oName is nothing then
                            oProperty.SetValue(m_FBBase, Me.Text, Nothing)
                        Else
                            Try
                                Dim oParams(0) As Object
                                oParams(0) = oName
                                oProperty.SetValue(m_FBBase, Me.Text, oParams)
                            Catch ex As Exception

                            Finally
                                m_FBProperty = OrigProperty
                            End Try                           
                        End If
                        bFound = True
                    Case "System.String[]", "String[]"
                        Try
                            ' The array is read, changed in place at oIndex, and assigned back
                            ' through the setter. An index out of range throws before either event
                            ' is raised, and the function still returns OK.
                            Dim aStr As String() = oProperty.GetValue(m_FBBase, Nothing)
                            aStr(oIndex) = Me.Text
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, aStr, Nothing)
                            RaiseEvent FBAfterSetValue(Me)
                        Catch ex As Exception

                        Finally
                            m_FBProperty = OrigProperty
                        End Try
                        bFound = True
                    Case "System.DateTime", "DateTime"
                        ' Text that CDate cannot parse, including empty text, fails after
                        ' FBBeforeSetValue has fired. The failure is swallowed and the function
                        ' still returns OK.
                        Try
                            RaiseEvent FBBeforeSetValue(Me)
                            oProperty.SetValue(m_FBBase, CDate(Me.Text), Nothing)
                        Catch ex As Exception

                        End Try
                        bFound = True
                    Case "System.Collections.ArrayList", "ArrayList"
                        'if it's a comboBox with field options then set the selected value
                        If (m_FBProperty.ToUpper().Trim() = "FIELDOPTIONS") Then
                            Dim objList As New ArrayList
                            ' Example: A, B becomes {A, B, ""}. FBBind drops the appended empty
                            ' entry again, so the list reads back as A,B, and empty text
                            ' round-trips to an empty box.
                            Dim indexStr() As String = Me.Text.Split(",")
                            Dim fullVal As String = ""
                            For Each oStr In indexStr
                                objList.Add(oStr.Trim())
                            Next
                            objList.Add("")
                            If objList.Count > 1 Then
                                RaiseEvent FBBeforeSetValue(Me)
                                oProperty.SetValue(m_FBBase, objList, Nothing)
                            End If
                            bFound = True
                        End If
                End Select
                Exit For
            End If
        Next
        m_FBProperty = OrigProperty
        If bFound Then Return DialogResult.OK
        Return DialogResult.None
    End Function

    ''' <summary>
    ''' JalneVan Property to Bind and Update.
    ''' </summary>


    <Description("JalneVan Property to Bind and Update."), _
    TypeConverter(GetType(StringConverter))> _
    Public Property FBProperty() As Object Implements EditControlInterface.FBProperty
        Get
            Return m_FBProperty
        End Get
        Set
            ' Stores the expression as given; it is parsed again on each FBBind or FBUpdate call.
            m_FBProperty = Value
        End Set
    End Property

    ''' <summary>
    ''' JalneVan Base Object set at Runtime.
    ''' </summary>
    <Description("JalneVan Base Object set at Runtime.")> _
    Public Property FBObject() As Object Implements EditControlInterface.FBObject
        Get
            Return m_FBBase
        End Get
        Set
            ' Must be set before FBBind or FBUpdate, which call GetType on it.
            m_FBBase = Value
        End Set
    End Property

#End Region

End Class
End Namespace
