' Declares the designer half of a partial user control derived from BaseControl. Its fields hold a
' checkbox, an access-code list view with five columns and add and delete buttons, and an
' integrations tab with a two-column list and add, edit and remove buttons. Private state holds a
' JalneVan.Project, a route, a DataSet and two constants.
Imports Core.Models
Imports JalneVan.Business

Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Project
    Inherits BaseControl

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, methods with a Handles clause for them are
    ''' attached to whatever control is assigned to the field.
    ''' </summary>
    Friend WithEvents chkTIF As CheckBox
    Friend WithEvents btnDeleteSearchPortalAccessCodes As Button
    Friend WithEvents btnAddSearchPortalAccessCode As Button
    Friend WithEvents lvSearchPortalAccessCodeList As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents TabIntegrations As TabPage
    Friend WithEvents btnRemoveIntegration As Button
    Friend WithEvents btnEditIntegration As Button
    Friend WithEvents btnAddIntegration As Button
    Friend WithEvents ListView2 As ListView
    Friend WithEvents IntegrationName As ColumnHeader
    Friend WithEvents IntegrationType As ColumnHeader

    ''' <summary>
    ''' The type is qualified as JalneVan.Project because an unqualified Project inside this
    ''' namespace resolves to this form class itself.
    ''' </summary>
    Private MyControl As JalneVan.Project
    Private _FBRoute As JalneVan.Route
    Private _DocRoutingDataSet As DataSet
    Private Const FIELD_SEARCH_SCREEN_EPKEY As String = "FBWeb_V6AdvancedSearch"
    Private Const MAX_SORT_ORDER As Integer = 50

End Class
End Namespace
