' A workflow action that evaluates a configured term and stores the result as a named string value
' in one of three places chosen by ContextIndex: the context dictionary, the current file's
' extended properties, or the route path's extended properties. ConfigScreen loads the name,
' target index and term into its editing control, and ConfigSave reads them back. The
' reference-object and key-group fields are copied onto each stored extended property. Export and
' import requests are passed on to the term when it supports them, after giving it this action's
' context.
Imports JalneVan.Conditions
Imports System.Xml.Serialization
Imports Core.Models.Enums
Imports Core.Models.Generics
Imports DiagramDesigner.Resources
Imports System.Drawing

Namespace Actions
Public Class OEM_SetVariable
    Inherits Action
    Implements IARR_ExportImport

#Region "Properties"

    ''' <summary>
    ''' Key under which the evaluated value is stored; Execute throws when it is null or empty.
    ''' </summary>
    Private m_VariableName As String
    ''' <summary>
    ''' Target selector taken from the combo box's SelectedIndex: Execute uses 0 for the dictionary,
    ''' 1 for the file and 2 for the route path. Any other value, including -1 when nothing is
    ''' selected, stores nothing.
    ''' </summary>
    Private m_ContextIndex As Integer
    ''' <summary>
    ''' The reference type, ID and five key groups are stamped onto the ExtendedProperty built in
    ''' Execute; they are not used for the dictionary target.
    ''' </summary>
    Private m_ReferObjType As FBEnumerations.ObjectType
    Private m_ReferObjID As Long
    Private m_KeyGroup1 As String
    Private m_KeyGroup2 As String
    Private m_KeyGroup3 As String
    Private m_KeyGroup4 As String
    Private m_KeyGroup5 As String
    ''' <summary>
    ''' Expression whose evaluated value becomes the variable's value; its Context is reassigned
    ''' before each evaluation and each export or import call.
    ''' </summary>
    Private m_Term As JalneVan.Conditions.Term

    Public Property VariableName() As String
        Get
            Return m_VariableName
        End Get
        Set(ByVal sVariableName As String)
            m_VariableName = sVariableName
        End Set
    End Property

    Public Property ContextIndex() As Integer
        Get
            Return m_ContextIndex
        End Get
        Set(ByVal iContext As Integer)
            m_ContextIndex = iContext
        End Set
    End Property

    Public Property ReferObjType() As FBEnumerations.ObjectType
        Get
            Return m_ReferObjType
        End Get
        Set(ByVal reObjType As FBEnumerations.ObjectType)
            m_ReferObjType = reObjType
        End Set
    End Property

    Public Property ReferObjID() As Long
        Get
            Return m_ReferObjID
        End Get
        Set(ByVal reObjID As Long)
            m_ReferObjID = reObjID
        End Set
    End Property

    Public Property KeyGroup1() As String
        Get
            Return m_KeyGroup1
        End Get
        Set(ByVal KeyGroup As String)
            m_KeyGroup1 = KeyGroup
        End Set
    End Property

    Public Property KeyGroup2() As String
        Get
            Return m_KeyGroup2
        End Get
        Set(ByVal KeyGroup As String)
            m_KeyGroup2 = KeyGroup
        End Set
    End Property

    Public Property KeyGroup3() As String
        Get
            Return m_KeyGroup3
        End Get
        Set(ByVal KeyGroup As String)
            m_KeyGroup3 = KeyGroup
        End Set
    End Property

    Public Property KeyGroup4() As String
        Get
            Return m_KeyGroup4
        End Get
        Set(ByVal KeyGroup As String)
            m_KeyGroup4 = KeyGroup
        End Set
    End Property

    Public Property KeyGroup5() As String
        Get
            Return m_KeyGroup5
        End Get
        Set(ByVal KeyGroup As String)
            m_KeyGroup5 = KeyGroup
        End Set
    End Property

    <XmlElement(GetType(JalneVan.TermSerializer))>
    Public Property Term() As JalneVan.Conditions.Term
        Get
            Return m_Term
        End Get
        Set(ByVal lValue As JalneVan.Conditions.Term)
            m_Term = lValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Checks that the context can hold the result, evaluates the term against the current context
    ''' and writes the string to the selected target. It returns Normal whenever no exception is
    ''' thrown. Term must be set, because its Context is assigned before anything checks it for
    ''' null.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        ' The dictionary is required for every target, not only index 0, while the file is
        ' required only when index 1 is chosen.
        If Me.Context.Dictionary Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String16}")
        If m_ContextIndex = 1 AndAlso Me.Context.File Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String15}")

        If String.IsNullOrEmpty(m_VariableName) Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String52}")
        Dim val As String = ""
        m_Term.Context = Context
        ' The evaluated object is converted with ToString, so a numeric result of 5 is stored as
        ' "5".
        val = m_Term.Evaluate(Nothing).ToString
        Dim propX As New ExtendedProperty
        ' propOld is replaced by the lookup result below; the instance created here is only a
        ' default.
        Dim propOld As New ExtendedProperty
        propX.PropertyKey = m_VariableName
        propX.PropertyValue = val
        propX.ReferenceObjectType = m_ReferObjType
        propX.ReferenceObjectID = m_ReferObjID
        propX.KeyGroup1 = m_KeyGroup1
        propX.KeyGroup2 = m_KeyGroup2
        propX.KeyGroup3 = m_KeyGroup3
        propX.KeyGroup4 = m_KeyGroup4
        propX.KeyGroup5 = m_KeyGroup5
        Select Case m_ContextIndex
            Case Is = 0 'Context Variable
                Context.Dictionary.Item(m_VariableName) = val
            Case Is = 1 'File
                ' Fill loads the existing properties so FindExtendedProperty can see an earlier
                ' value with the same key. That entry is flagged Edit and synced first; propX is
                ' then added and synced in a second pass.
                Context.File.ExtendedProperties.Fill()
                propOld = Context.File.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If propOld IsNot Nothing Then
                    propOld.SyncFlag = ObjectSyncFlag.Edit
                End If
                Context.File.ExtendedProperties.Sync()
                Context.File.ExtendedProperties.Add(propX)
                Context.File.ExtendedProperties.Sync()
            Case Is = 2 'Route Path
                ' The same load, flag, sync, add and sync sequence as the file target, applied to
                ' the route path's properties.
                Context.RoutePath.ExtendedProperties.Fill()
                propOld = Context.RoutePath.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If propOld IsNot Nothing Then
                    propOld.SyncFlag = ObjectSyncFlag.Edit
                End If
                Context.RoutePath.ExtendedProperties.Sync()
                Context.RoutePath.ExtendedProperties.Add(propX)
                Context.RoutePath.ExtendedProperties.Sync()
        End Select
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Diagnostic variant that checks a different set of context members by index: 6 for route, 5
    ''' for route step, 3 for file, 2 for document and 1 for routed item. It always writes to the
    ''' route path's extended properties, whatever ContextIndex holds.
    ''' </summary>
    Public Function ExecuteDiagnostics() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        If Me.Context.Dictionary Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String16}")
        If m_ContextIndex = 6 AndAlso Me.Context.Route Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String14}")
        If m_ContextIndex = 5 AndAlso Me.Context.RouteStep Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String18}")
        If m_ContextIndex = 3 AndAlso Me.Context.File Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String15}")
        If m_ContextIndex = 2 AndAlso Me.Context.Document Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String17}")
        If m_ContextIndex = 1 AndAlso Me.Context.RoutedItem Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String19}")

        If String.IsNullOrEmpty(m_VariableName) Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String52}")
        Dim val As String = ""
        m_Term.Context = Context
        val = m_Term.Evaluate(Nothing).ToString
        Dim propX As New ExtendedProperty
        Dim propOld As New ExtendedProperty
        propX.PropertyKey = m_VariableName
        propX.PropertyValue = val
        propX.ReferenceObjectType = m_ReferObjType
        propX.ReferenceObjectID = m_ReferObjID
        propX.KeyGroup1 = m_KeyGroup1
        propX.KeyGroup2 = m_KeyGroup2
        propX.KeyGroup3 = m_KeyGroup3
        propX.KeyGroup4 = m_KeyGroup4
        propX.KeyGroup5 = m_KeyGroup5

        Context.RoutePath.ExtendedProperties.Fill()
        propOld = Context.RoutePath.ExtendedProperties.FindExtendedProperty(m_VariableName)
        Context.RoutePath.ExtendedProperties.Sync()
        Context.RoutePath.ExtendedProperties.Add(propX)
        Context.RoutePath.ExtendedProperties.Sync()

        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Copies the name, target index and term back from the editing control; CType throws if UC is
    ''' not an OEM_SetVariableUC. The reference and key-group fields are not set here and keep their
    ''' current values.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
        ValidateContext(ShortDescription)

        Dim uc1 As OEM_SetVariableUC = CType(UC, OEM_SetVariableUC)
        m_VariableName = uc1.txtVarName.Text
        m_ContextIndex = uc1.cboVarObj.SelectedIndex
        m_Term = uc1.TermUC1.Term

        Return True
    End Function

    ''' <summary>
    ''' Builds a new editing control from the stored settings. The term and the control's term
    ''' editor both get this action's context before the term is assigned, so the editor works
    ''' against the same context.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)

        Dim uc1 As New OEM_SetVariableUC()
        uc1.txtVarName.Text = m_VariableName
        uc1.cboVarObj.SelectedIndex = m_ContextIndex
        If m_Term IsNot Nothing Then m_Term.Context = Context
        uc1.TermUC1.Context = Context
        uc1.TermUC1.Term = m_Term

        Return uc1
    End Function

    ''' <summary>
    ''' Always reports valid; the required values are checked only when Execute runs.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_SetVariable
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Set Variables in the Workflow context to store custom information for later use."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String40
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Shows the term's type, not its value: with the name Total and no term, the text ends in
        ' "Total = Empty". CObj gives both branches of If the Object type.
        Return String.Format("{0}:  {1} = {2}", ShortDescription, m_VariableName, If(m_Term Is Nothing, CObj("Empty"), m_Term.GetType()))
    End Function

#Region "IAction_ExportImport"
    ''' <summary>
    ''' Forwarded only when the term implements IARR_ExportImport, and the term receives this
    ''' action's context first; the two import methods below follow the same pattern.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        If m_Term IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType()) Then
            m_Term.Context = Me.Context
            CType(m_Term, IARR_ExportImport).ExportRequest()
        End If
    End Sub
    Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If m_Term IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType()) Then
            m_Term.Context = Me.Context
            CType(m_Term, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
        End If
    End Sub
    Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If m_Term IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType()) Then
            m_Term.Context = Me.Context
            CType(m_Term, IARR_ExportImport).ImportResolveRequest(lineItem)
        End If
    End Sub
#End Region

End Class
End Namespace
