Namespace Actions
''' <summary>
''' Sets a variable from a term, with SetVariableUC. ContextIndex picks where it is kept, read back
''' the same way by GetVariableTerm: 0 the dictionary, then the extended properties of 1 the routed
''' item, 2 the document, 3 the file, 4 the project, 5 the route step, 6 the route, 7 the route path.
''' </summary>
Public Class SetVariable
    Inherits OEM_SetVariable

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ' ContextIndex 0 is handled by the base class's dictionary logic. Every other index writes
        ' an extended property on an owner object.
        If ContextIndex = 0 Then Return MyBase.Execute()
        ValidateContext(ShortDescription)
        ' A blank variable name throws before any owner or property is touched.
        If String.IsNullOrEmpty(VariableName) Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String52}")
        Dim owner As Base = Nothing
        ' An index outside 1 to 7 leaves owner as Nothing. That throws below, the same as when the
        ' chosen context object is missing.
        Select Case ContextIndex
            Case 1 : owner = Context.RoutedItem
            Case 2 : owner = Context.Document
            Case 3 : owner = Context.File
            Case 4 : owner = Context.Project
            Case 5 : owner = Context.RouteStep
            Case 6 : owner = Context.Route
            Case 7 : owner = Context.RoutePath
        End Select
        If owner Is Nothing Then Throw New System.Exception($"{My.Resources.Routing_Rules_String9}-{My.Resources.Routing_Rules_String40}: {My.Resources.Routing_Rules_String11}")
        ' The term is evaluated against the current context, and its result is stored as text.
        Term.Context = Context
        Dim propX As New ExtendedProperty
        propX.PropertyKey = VariableName
        propX.PropertyValue = Term.Evaluate(Nothing).ToString
        propX.ReferenceObjectType = ReferObjType
        propX.ReferenceObjectID = ReferObjID
        propX.KeyGroup1 = KeyGroup1
        propX.KeyGroup2 = KeyGroup2
        propX.KeyGroup3 = KeyGroup3
        propX.KeyGroup4 = KeyGroup4
        propX.KeyGroup5 = KeyGroup5
        ' Fill loads the owner's existing properties so that FindExtendedProperty can find an
        ' earlier value under the same key.
        owner.ExtendedProperties.Fill()
        Dim propOld As ExtendedProperty = owner.ExtendedProperties.FindExtendedProperty(VariableName)
        ' Any existing property with this key is marked Edit and synced on its own. The new
        ' property is added and synced afterwards, so the two changes go out in separate Sync
        ' calls.
        If propOld IsNot Nothing Then propOld.SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        owner.ExtendedProperties.Sync()
        owner.ExtendedProperties.Add(propX)
        owner.ExtendedProperties.Sync()
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
        Dim uc1 As SetVariableUC = CType(UC, SetVariableUC)
        VariableName = uc1.txtVarName.Text
        ' SelectedIndex is stored directly as ContextIndex. The combo's item order must therefore
        ' match the 0 to 7 mapping used in Execute.
        ContextIndex = uc1.cboVarObj.SelectedIndex
        Term = uc1.TermUC1.Term
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc1 As New SetVariableUC()
        uc1.txtVarName.Text = VariableName
        uc1.cboVarObj.SelectedIndex = ContextIndex
        ' The term gets the context before it is handed to TermUC1, which receives the same
        ' context.
        If Term IsNot Nothing Then Term.Context = Context
        uc1.TermUC1.Context = Context
        uc1.TermUC1.Term = Term
        Return uc1
    End Function
End Class
End Namespace
