' Defines a routing action that reads the routed item's parent and stores that item's user ID in
' the context dictionary under a configured variable name. The name is edited through
' OEM_PreviousStepUserUC: ConfigScreen fills the control from the stored name, and ConfigSave
' copies the control's text back. Each entry point first calls ValidateContext with the short
' description.
Imports JalneVan.Core.Models
Imports JalneVan.Core.DAL

Namespace Actions
Public Class OEM_PreviousStepUser
    Inherits Action

    Private m_VariableName As String
    Public Property VariableName() As String
        Get
            Return m_VariableName
        End Get
        Set(ByVal value As String)
            m_VariableName = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)

        Dim tempUC As OEM_PreviousStepUserUC
        ' CType throws if some other control is passed, so ConfigSave must receive the control
        ' that ConfigScreen built.
        tempUC = CType(UC, OEM_PreviousStepUserUC)

        Me.m_VariableName = tempUC.tb_VariableName.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)

        Dim UC As New OEM_PreviousStepUserUC()
        UC.dscptLabel.Text = String.Format("{0} {1}", UC.dscptLabel.Text, LongDescription)

        ' An empty stored name leaves whatever text the control starts with.
        If m_VariableName <> "" Then
            UC.tb_VariableName.Text = m_VariableName
        End If

        Return UC

    End Function


    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        ' Execute needs a dictionary to write into. Without one it fails with a message built from
        ' resource strings.
        If Context.Dictionary Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 + "-" + My.Resources.Routing_Rules_String34 + ": " + My.Resources.Routing_Rules_String16)
        End If

        ' The previous step is the item whose ID is the current routed item's ParentRoutedItemID.
        Dim previousItem As RoutedItem = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, Context.RoutedItem.ParentRoutedItemID), RoutedItem)
        Context.Dictionary.Add(m_VariableName, previousItem.UserID)

    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_PreviousStepUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will return the previous steps user and insert it into the dictionary for this step under the variable name that is specified."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String34
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return String.Format("{0}", Me.ShortDescription)
    End Function

End Class
End Namespace
