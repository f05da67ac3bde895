' Runs a PowerShell or VBScript script through the business layer's scripting evaluator, using the
' routing context's dictionary, and can optionally store the text result. The result goes either
' into a dictionary variable or into a property of an object that is already in the dictionary;
' that object is then saved. Before the result is stored, the current loop item is looked up on
' the route path and placed in the dictionary as CURLOOP_OBJECT. This lets that item be chosen as
' the target object. ConfigScreen and ConfigSave move the settings to and from OEM_ScriptActionUC.
#Region " using "

Imports System.Reflection

#End Region

Namespace Actions

''' <summary>
''' Creating this object was cheaper than fighting the 1500 line module
''' that VBScriptAction was requiring all this junk to be downloaded and
'''compiled to run
''' </summary>
''' <remarks></remarks>
Public Class OEM_ScriptAction
    Inherits Action


#Region " properties "

    ''' <summary>
    ''' Chooses where Execute stores the script result when SaveResult is on.
    ''' </summary>
    Public Enum ScriptAction_SaveResultIn
        Variable
        ObjectProperty
    End Enum

    Private m_ScriptText As String
    ''' <summary>
    ''' Unknown stays until ConfigScreen first opens, which turns it into PowerShell.
    ''' </summary>
    Private m_ScriptType As FBEnumerations.RoutingRule_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown
    Private m_SaveResult As Boolean = False
    Private m_SaveIn As ScriptAction_SaveResultIn = ScriptAction_SaveResultIn.Variable

    Private m_VariableName As String
    Private m_ObjectName As String
    Private m_PropertyName As String

    Property ScriptText() As String
        Get
            Return m_ScriptText
        End Get
        Set(ByVal Value As String)
            m_ScriptText = Value
        End Set
    End Property

    Property SaveResult() As Boolean
        Get
            Return m_SaveResult
        End Get
        Set(ByVal Value As Boolean)
            m_SaveResult = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as an Integer, so any stored number is converted straight into the enum without a
    ''' range check.
    ''' </summary>
    Property SaveIn() As Integer
        Get
            Return m_SaveIn
        End Get
        Set(ByVal Value As Integer)
            m_SaveIn = Value
        End Set
    End Property
    Property VariableName() As String
        Get
            Return m_VariableName
        End Get
        Set(ByVal Value As String)
            m_VariableName = Value
        End Set
    End Property
    Property ObjectName() As String
        Get
            Return m_ObjectName
        End Get
        Set(ByVal Value As String)
            m_ObjectName = Value
        End Set
    End Property
    Property PropertyName() As String
        Get
            Return m_PropertyName
        End Get
        Set(ByVal Value As String)
            m_PropertyName = Value
        End Set
    End Property
#End Region

    Property ScriptType As FBEnumerations.RoutingRule_ScriptType
        Get
            Return m_ScriptType
        End Get
        Set(value As FBEnumerations.RoutingRule_ScriptType)
            m_ScriptType = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        'Unwrap the Config screen into the action properties.

        If TypeOf UC Is OEM_ScriptActionUC Then
            Dim ctlAction As OEM_ScriptActionUC
            ctlAction = UC

            m_ScriptText = ctlAction.txtScript.Text
            ' The combo box index is used directly as the enum value, so the order of the combo
            ' items must match the numeric values of RoutingRule_ScriptType.
            m_ScriptType = ctlAction.cmbScriptType.SelectedIndex
            m_SaveResult = ctlAction.chkSaveResults.Checked
            m_SaveIn = ctlAction.SaveIn
            m_VariableName = ctlAction.txtDictionaryVariable.Text
            m_PropertyName = ctlAction.txtProperty.Text
            m_ObjectName = ctlAction.txtObjectName.Text
            Return True
        Else
            'More usercontrols, other than default, could have been defined a long time ago
        End If

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        'Wrap the config screen with all the properties that make
        'it pretty

        If m_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown Then
            ' A new action shows PowerShell as its default instead of an unset selection.
            m_ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell
        End If

        Dim ctlAction As New OEM_ScriptActionUC
        ctlAction.cmbScriptType.SelectedIndex = m_ScriptType
        ctlAction.txtScript.Text = m_ScriptText
        ctlAction.chkSaveResults.Checked = m_SaveResult
        ctlAction.SaveIn = m_SaveIn
        ctlAction.txtDictionaryVariable.Text = m_VariableName
        ctlAction.txtObjectName.Text = m_ObjectName
        ctlAction.txtProperty.Text = m_PropertyName

        Return ctlAction

    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ' Checks the context before the script runs; ShortDescription names the action in whatever
        ' ValidateContext reports.
        ValidateContext(ShortDescription)
        ' The script sees the context dictionary and the context itself; its result comes back as
        ' text and is used only when m_SaveResult is set.
        Dim vbResult As String = Context.Business.Scripting_Evaluate(m_ScriptText, Context.Dictionary, Me.ScriptType, Context)
        'Save Result
        If m_SaveResult Then

            ''If there is a Loop on the Rule then we know CURLOOP_OBJECT is already on the
            ''dictionary from the looprule.vb.  Sometimes Scripts and other VBScripts running
            ''within the loop want to have the context of Working (the CURLOOP_OBJECT)
            'Context.RoutePath is not going to have "FBLOOP_CURITEM" with the Executer.  It
            'will have it with a scheduled routing rule.  As of Oct 8, 2018 JalneVan is not
            'assigning the CURLOOP_OBJECT with the Executer for As of JIT runs.  Bad form, yes.
            'But this fix helps
            If Context.RoutePath IsNot Nothing Then
                ' Holds the FBLOOP_CURITEM property that records which item the enclosing loop is
                ' on.
                Dim ep As ExtendedProperty = Nothing

                'This checks if the ExtendedProperties are already filled or not
                If Context.RoutePath.ExtendedProperties.Count > 0 Then
                    ' Searches the properties already loaded first, which avoids a reload when the
                    ' loop has filled them.
                    ep = (From xp As ExtendedProperty In Context.RoutePath.ExtendedProperties.OfType(Of ExtendedProperty)() Where xp.PropertyKey = "FBLOOP_CURITEM").FirstOrDefault
                End If
                If ep Is Nothing Then
                    ' Filters the route path's extended properties by key and reloads them; the
                    ' first one returned is taken as the loop item.
                    Context.RoutePath.ExtendedProperties.Filter.PropertyKey = "FBLOOP_CURITEM"
                    Context.RoutePath.ExtendedProperties.Fill()
                    If Context.RoutePath.ExtendedProperties.Count > 0 Then
                        ep = Context.RoutePath.ExtendedProperties(0)
                    End If
                End If

                If ep IsNot Nothing Then
                    ' The reference type decides whether the stored value goes in as it is or is
                    ' treated as an ID and loaded as a full object.
                    Select Case ep.ReferenceObjectType
                        ' For these two reference types, the raw property value itself becomes
                        ' CURLOOP_OBJECT.
                        Case -101, -100
                            Context.Dictionary.Add("CURLOOP_OBJECT", ep.PropertyValue)
                        Case FBEnumerations.ObjectType.File
                            ' PropertyValue is converted to a Long ID; for example, a value of 42
                            ' loads File 42 through GetObjectItem.
                            Dim fx As File = Context.Business.GetObjectItem(FBEnumerations.ObjectType.File, CType(ep.PropertyValue, Long))
                            Context.Dictionary.Add("CURLOOP_OBJECT", fx)
                        Case FBEnumerations.ObjectType.Document
                            Dim fd As Document = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, CType(ep.PropertyValue, Long))
                            Context.Dictionary.Add("CURLOOP_OBJECT", fd)
                        Case FBEnumerations.ObjectType.User
                            Dim fu As User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, CType(ep.PropertyValue, Long))
                            Context.Dictionary.Add("CURLOOP_OBJECT", fu)
                        Case FBEnumerations.ObjectType.Project
                            Dim fp As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, CType(ep.PropertyValue, Long))
                            Context.Dictionary.Add("CURLOOP_OBJECT", fp)
                        Case FBEnumerations.ObjectType.Group
                            Dim fg As Group = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, CType(ep.PropertyValue, Long))
                            Context.Dictionary.Add("CURLOOP_OBJECT", fg)
                    End Select
                End If
            End If


            ' Both save targets read or write the dictionary, so storing fails with an exception
            ' when there is none.
            If Context.Dictionary Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String92 & ": " & My.Resources.Routing_Rules_String16)
            Else
                Select Case m_SaveIn
                    Case ScriptAction_SaveResultIn.Variable
                        ' An empty variable name is rejected, so the result is never stored under
                        ' an empty key.
                        If String.IsNullOrEmpty(m_VariableName) Then
                            Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String92 & ": " & My.Resources.Routing_Rules_String52)
                        End If
                        ' Assigning through Item sets the key whether or not it already exists, so
                        ' an earlier value is replaced.
                        Context.Dictionary.Item(m_VariableName) = vbResult
                        Exit Select
                    Case ScriptAction_SaveResultIn.ObjectProperty
                        Dim fbObject As Object
                        'we can set any property on any object...maybe even items not on the FB UI!?!
                        Try 'to get the object.  It has to be on the Dictionary...     
                            ' Any failure to read the named entry is reported as a missing object
                            ' that carries the configured name.
                            fbObject = Context.Dictionary.Item(m_ObjectName)
                        Catch ex As Exception
                            Throw New Exception(String.Format("Scripting: Could not find '{0}' on the Dictionary", m_ObjectName))
                        End Try

                        ' The property name is uppercased, and the FIELD( prefix and closing
                        ' parenthesis are stripped to get an index; for example, Field(3) becomes
                        ' 3, which is parsed as a Long and then narrowed to Integer. The object is
                        ' late-bound through its Field member.
                        If (m_PropertyName.ToUpper.IndexOf("FIELD") >= 0) AndAlso (IsNumeric(PropertyName.ToUpper.Replace("FIELD", ""))) Then
                            Dim fldIndx As String = PropertyName.ToUpper.Replace("FIELD(", "")
                            fldIndx = CType(fldIndx.ToUpper.Replace(")", ""), Long).ToString
                            Dim IntFldIndx As Integer = CType(fldIndx, Long)
                            fbObject.Field(IntFldIndx) = vbResult
                            Context.Business.SaveObjectItem(fbObject)
                        Else
                            ' Handles the plural FIELDS(n) form with the same index parsing and
                            ' save as above.
                            If (PropertyName.ToUpper.IndexOf("FIELDS") >= 0) AndAlso (IsNumeric(PropertyName.ToUpper.Replace("FIELDS", ""))) Then
                                Dim fldIndx As String = PropertyName.ToUpper.Replace("FIELDS(", "")
                                fldIndx = CType(fldIndx.ToUpper.Replace(")", ""), Long).ToString
                                Dim IntFldIndx As Integer = CType(fldIndx, Long)
                                fbObject.Field(IntFldIndx) = vbResult
                                Context.Business.SaveObjectItem(fbObject)
                            Else
                                ' Otherwise the property is found by reflection, matching its name
                                ' case-insensitively against every public property of the object.
                                Dim objDataTP As PropertyInfo()
                                objDataTP = fbObject.GetType().GetProperties()

                                For Each oProp As PropertyInfo In objDataTP
                                    If oProp.Name.ToUpper = PropertyName.ToUpper Then
                                        ' Conversion is chosen by the end of the type's full name,
                                        ' for example System.DateTime; values that do not parse
                                        ' become a fixed fallback date.
                                        If (oProp.PropertyType.ToString.ToUpper.EndsWith("DATE") Or oProp.PropertyType.ToString.ToUpper.EndsWith("DATETIME")) Then
                                            Dim dtConv As DateTime
                                            If DateTime.TryParse(vbResult, dtConv) Then
                                                oProp.SetValue(fbObject, dtConv)
                                            Else
                                                oProp.SetValue(fbObject, DateTime.Parse("1990/1/1"))
                                            End If
                                        Else
                                            If (oProp.PropertyType.ToString.ToUpper.EndsWith("INT64") Or oProp.PropertyType.ToString.ToUpper.EndsWith("LONG")) Then
                                                Dim lnConv As Long
                                                If Int64.TryParse(vbResult, lnConv) Then
                                                    oProp.SetValue(fbObject, lnConv)
                                                Else
                                                    ' Text that does not parse as Int64 is stored as 0.
                                                    oProp.SetValue(fbObject, CType(0, Long))
                                                End If
                                            Else
                                                ' Int16 properties are also parsed as Int32 here.
                                                If (oProp.PropertyType.ToString.ToUpper.EndsWith("INTEGER") Or oProp.PropertyType.ToString.ToUpper.EndsWith("INT32") Or oProp.PropertyType.ToString.ToUpper.EndsWith("INT16")) Then
                                                    Dim iConv As Integer
                                                    If Int32.TryParse(vbResult, iConv) Then
                                                        oProp.SetValue(fbObject, iConv)
                                                    Else
                                                        oProp.SetValue(fbObject, 0)
                                                    End If
                                                Else
                                                    ' Properties of any other type receive the raw
                                                    ' result string.
                                                    oProp.SetValue(fbObject, vbResult)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' The object is saved after the loop even when no property name
                                ' matched.
                                Context.Business.SaveObjectItem(fbObject)

                            End If
                        End If
                        Exit Select
                End Select
            End If
        End If
        ' Every path that does not throw reports a normal result, whether or not anything was
        ' saved.
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_Script_Term
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is evaluated by scripting in either Powershell or VBScript.  Global Functions of the process and the same script type may be used also."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String101
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Only the script text is required; the save settings are not checked until Execute runs.
        If String.IsNullOrEmpty(m_ScriptText) Then
            message = "No script set"
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Long scripts are cut to their first 15 characters so that rule lists stay short.
        If m_ScriptText.Length > 16 Then
            Return String.Format("{0}: '{1}'", ShortDescription, m_ScriptText.Substring(0, 15))
        Else
            Return String.Format("{0}: '{1}'", ShortDescription, m_ScriptText)
        End If
    End Function

End Class

End Namespace
