' Configures and runs a routing action that synchronises with Active Directory, either across all
' business groups or for admins only. ConfigScreen fills an ADSynchUC from saved values or, when
' none are saved, from business settings, and ConfigSave copies the control's fields back into the
' class fields. Execute reads those fields and calls the matching business sync method. It then
' publishes the count returned by that call as the FB_ItemsProcessed context variable on the route
' path.
Imports JalneVan.FBEnumerations
Imports DiagramDesigner.Resources
Imports System.Guid

Namespace Actions
Public Class ADSynchAction
    Inherits Action
    Implements IARR_ExportImport

    Private m_adPath As String = String.Empty
    Private m_Domains As String = String.Empty
    ''' <summary>
    ''' Sync mode: 0 syncs groups (the all-users radio button) and 1 syncs admins. Execute runs no
    ''' sync for any other value and reports 0 items. It defaults to 0.
    ''' </summary>
    Private m_SynchOption As Integer

    Public Property ADPath() As String
        Get
            Return m_adPath
        End Get
        Set(ByVal value As String)
            m_adPath = value
        End Set
    End Property

    Public Property Domains() As String
        Get
            Return m_Domains
        End Get
        Set(ByVal value As String)
            m_Domains = value
        End Set
    End Property

    Public Property SynchOption() As Integer
        Get
            Return m_SynchOption
        End Get
        Set(ByVal value As Integer)
            m_SynchOption = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Me.ValidateContext(Me.ShortDescription)
        Dim adsyncUC As ADSynchUC = UC
        Me.ADPath = adsyncUC.tbADPath.Text
        Me.Domains = adsyncUC.tbDomains.Text
        ' Any state other than radSynchAll being checked is stored as admins-only (1), including
        ' when neither button is checked.
        If adsyncUC.radSynchAll.Checked = True Then
            Me.SynchOption = 0
        Else
            Me.SynchOption = 1
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Me.ValidateContext(Me.ShortDescription)
        Dim uc As New ADSynchUC
        ' Settings are used only when both path and domains are blank, so a saved path with blank
        ' domains keeps the blank domains.
        If String.IsNullOrWhiteSpace(Me.m_adPath) And String.IsNullOrWhiteSpace(Me.m_Domains) Then
            ' IIf evaluates both arguments, so the setting is read twice. A whitespace-only
            ' setting shows as an empty box.
            uc.tbADPath.Text = IIf(String.IsNullOrWhiteSpace(Me.Context.Business.Settings.GetPropertyValue("ADPath")), String.Empty, Me.Context.Business.Settings.GetPropertyValue("ADPath"))
            uc.tbDomains.Text = IIf(String.IsNullOrWhiteSpace(Me.Context.Business.Settings.GetPropertyValue("UserDomain")), String.Empty, Me.Context.Business.Settings.GetPropertyValue("UserDomain"))
        Else
            uc.tbADPath.Text = Me.ADPath
            uc.tbDomains.Text = Me.Domains
        End If

        ' A new action has SynchOption 0, so the all-users button starts checked.
        If Me.SynchOption = 0 Then
            uc.radSynchAll.Checked = True
        Else
            uc.radSynchAdmins.Checked = True
        End If

        Return uc
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Me.ValidateContext(Me.ShortDescription)

        Dim itemsProcessed As Integer = 0
        If Me.m_SynchOption = 1 Then
            Try
                itemsProcessed = Me.Context.Business.ADSyncAdmins(Me.m_adPath)
            Catch ex As Exception
                Throw New Exception("Failed syncing Admins : " & ex.Message)
            End Try
        ElseIf Me.m_SynchOption = 0 Then
            Try
                ' Groups are filled once here so that ADSyncGroups receives a populated
                ' collection. A collection that is already filled is reused as it is.
                If Not Me.Context.Business.Groups.Filled Then
                    Me.Context.Business.Groups.Fill()
                End If
                itemsProcessed = Me.Context.Business.ADSyncGroups(Me.Context.Business.Groups, Me.m_adPath)
            Catch ex As Exception
                Throw New Exception("Failed syncing Users : " & ex.Message)
            End Try
        End If

        ' This is set even when neither branch ran, in which case the value is "0".
        FBFunctions.SetContextVariable("FB_ItemsProcessed", itemsProcessed.ToString(), FBEnumerations.ObjectType.RoutePath, Me.Context)

        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ADSynch_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return My.Resources.Automation_ActiveDirSync_LngDesc
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String96
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
    End Sub

    Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
    End Sub

    Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
    End Sub
End Class
End Namespace
