' Dialog for choosing which kind of automated process to create. On load it builds the list of
' choices from the license flags and SQL instance of the business object the caller supplies, then
' sorts them by name. Highlighting an entry stores its route type and shows a matching
' description. The Create button and a double-click both go through OKSave_Execute, which closes
' the dialog with OK only when the choice passes its prerequisite check. FBBusiness must be set
' before the form loads because the Load handler dereferences it, and IndexingTemplatesFound and
' ADSyncEnabled should be set beforehand because the confirm step reads their fields.
Imports JalneVan.Business.ClientSetup
Imports System.ComponentModel
Imports JalneVan.Business

Namespace UI.Forms
Partial Public Class frmAutomationProcessSelector
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Automation Process Selector"
    End Sub

    ''' <summary>
    ''' Written only by the selection handler. It holds the enum's default value until an item is
    ''' highlighted, and it keeps the last highlighted type even when the dialog does not close with
    ''' OK.
    ''' </summary>
    Public Property SelectedType As FBEnumerations.RouteType
        Get
            Return m_SelectedType
        End Get
        Set(ByVal value As FBEnumerations.RouteType)
            m_SelectedType = value
        End Set
    End Property
    Private m_SelectedType As FBEnumerations.RouteType

    ''' <summary>
    ''' Read only at confirm time. When it is False, confirming Auto-Index shows a warning and keeps
    ''' the dialog open.
    ''' </summary>
    Public Property IndexingTemplatesFound As Boolean
        Get
            Return m_IndexingTemplatesFound
        End Get
        Set(ByVal value As Boolean)
            m_IndexingTemplatesFound = value
        End Set
    End Property
    Private m_IndexingTemplatesFound As Boolean

    ''' <summary>
    ''' Read only at confirm time. When it is False, confirming Active Directory Sync shows a
    ''' warning and keeps the dialog open.
    ''' </summary>
    Public Property ADSyncEnabled As Boolean
        Get
            Return m_ADSyncEnabled
        End Get
        Set(ByVal value As Boolean)
            m_ADSyncEnabled = value
        End Set
    End Property
    Private m_ADSyncEnabled As Boolean

    Public Property BetaFlag As String
        Get
            Return m_BetaFlag
        End Get
        Set(ByVal value As String)
            m_BetaFlag = value
        End Set
    End Property
    Private m_BetaFlag As String = String.Empty

    ''' <summary>
    ''' Supplies the automation and records-management license flags, the SQL instance name and the
    ''' system name used in the Active Directory description.
    ''' </summary>
    Public Property FBBusiness As JalneVan.Business.BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(value As JalneVan.Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property
    Private m_FBBusiness As JalneVan.Business.BaseBusiness


    ''' <summary>
    ''' Each entry's Tag carries its RouteType, so later steps never depend on the display text or
    ''' position. For example, with neither license and an instance ending in \FBEXPRESS, only
    ''' Renditions and Active Directory Sync appear.
    ''' </summary>
    Private Sub frmAutomationProcessSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim _listViewItms As New List(Of ListViewItem)
        If Me.m_FBBusiness.LicenseAutomation Then
            _listViewItms.Add(New ListViewItem() With {.Text = "Auto-Index", .ImageIndex = 2, .Tag = FBEnumerations.RouteType.AutoIndex})
            _listViewItms.Add(New ListViewItem() With {.Text = "Auto-OCR", .ImageIndex = 7, .Tag = FBEnumerations.RouteType.AutoOCR})
            _listViewItms.Add(New ListViewItem() With {.Text = "E-mail Import", .ImageIndex = 3, .Tag = FBEnumerations.RouteType.ExchangeImport})
            _listViewItms.Add(New ListViewItem() With {.Text = "Folder Import", .ImageIndex = 4, .Tag = FBEnumerations.RouteType.FolderImport})
            _listViewItms.Add(New ListViewItem() With {.Text = "Site-OCR", .ImageIndex = 2, .Tag = FBEnumerations.RouteType.SiteOCR})
            _listViewItms.Add(New ListViewItem() With {.Text = "Recycle Bin Cleaner", .ImageIndex = 8, .Tag = FBEnumerations.RouteType.RecycleBinCleaner})
            _listViewItms.Add(New ListViewItem() With {.Text = "Scheduled Report", .ImageIndex = 9, .Tag = FBEnumerations.RouteType.AutoReport})
            _listViewItms.Add(New ListViewItem() With {.Text = "Scheduled Workflow", .ImageIndex = 10, .Tag = FBEnumerations.RouteType.ScheduledWorkflow})
        End If
        Dim _db As String = String.Empty
        Dim _instance As String = String.Empty
        m_FBBusiness.SQLDatabaseAndInstance(_db, _instance)
        ' ToUpper makes the suffix test case-insensitive, so an instance named like srv\fbexpress
        ' also hides Global Search.
        If Not _instance.ToUpper.EndsWith("\FBEXPRESS") Then
            _listViewItms.Add(New ListViewItem() With {.Text = "Global Search", .ImageIndex = 0, .Tag = FBEnumerations.RouteType.GlobalSearch})
        End If
        ' Renditions and Active Directory Sync are added whatever the license or instance.
        _listViewItms.Add(New ListViewItem() With {.Text = "Renditions", .ImageIndex = 1, .Tag = FBEnumerations.RouteType.Renditions})
        _listViewItms.Add(New ListViewItem() With {.Text = "Active Directory Sync", .ImageIndex = 5, .Tag = FBEnumerations.RouteType.ActiveDirectory})
        If Me.m_FBBusiness.LicenseAutomation Then
            _listViewItms.Add(New ListViewItem() With {.Text = "Social Media Import", .ImageIndex = 6, .Tag = FBEnumerations.RouteType.SocialMedia})
        End If
        If Me.FBBusiness.LicenseRecordsManagement Then
            _listViewItms.Add(New ListViewItem() With {.Text = "Records Declaration", .ImageIndex = 1, .Tag = FBEnumerations.RouteType.RecordsDeclaration})
            _listViewItms.Add(New ListViewItem() With {.Text = "Records Destruction", .ImageIndex = 11, .Tag = FBEnumerations.RouteType.RecordsDestruction})
        End If
        ' Items are sorted by display text before insertion, so the order of the Add calls above
        ' has no effect on what the user sees.
        ListView1.Items.AddRange(_listViewItms.OrderBy(Function(p) p.Text).ToArray())
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles btnCreateProcess.Click
        Me.OKSave_Execute()
    End Sub

    ''' <summary>
    ''' This event also fires when the selection is cleared. In that case only the button is
    ''' disabled, and m_SelectedType and the description keep their previous values.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            m_SelectedType = CType(ListView1.SelectedItems(0).Tag, FBEnumerations.RouteType)
            Me.btnCreateProcess.Enabled = True
            Select Case m_SelectedType
                Case FBEnumerations.RouteType.AutoIndex : Me.tbDescription.Text = My.Resources.Resources.BPA_AutoIndex_Description
                Case FBEnumerations.RouteType.AutoOCR : Me.tbDescription.Text = My.Resources.Resources.BPA_AutoOCR_Description
                Case FBEnumerations.RouteType.GlobalSearch : Me.tbDescription.Text = My.Resources.Resources.BPA_GlobalSearch_Description
                Case FBEnumerations.RouteType.Renditions : Me.tbDescription.Text = My.Resources.Resources.BPA_Renditions_Description
                Case FBEnumerations.RouteType.ExchangeImport : Me.tbDescription.Text = My.Resources.Resources.BPA_ExchangeImport_Description
                Case FBEnumerations.RouteType.SocialMedia : Me.tbDescription.Text = My.Resources.Resources.BPA_SocialMedia_Description
                ' The resource is a format string, and the system name fills its placeholder.
                Case FBEnumerations.RouteType.ActiveDirectory : Me.tbDescription.Text = String.Format(My.Resources.Resources.BPA_ActiveDirectory_Decription, m_FBBusiness.SystemName)
                Case FBEnumerations.RouteType.FolderImport : Me.tbDescription.Text = My.Resources.Resources.BPA_FolderImport_Description
                Case FBEnumerations.RouteType.SiteOCR : Me.tbDescription.Text = My.Resources.Resources.BPA_SiteOCR_Description
                Case FBEnumerations.RouteType.RecycleBinCleaner : Me.tbDescription.Text = My.Resources.Resources.BPA_RecycleBinCleaner_Description
                Case FBEnumerations.RouteType.AutoReport : Me.tbDescription.Text = My.Resources.Resources.BPA_AutoReport_Description
                Case FBEnumerations.RouteType.ScheduledWorkflow : Me.tbDescription.Text = My.Resources.Resources.BPA_ScheduledWorkflow_Description
                Case FBEnumerations.RouteType.RecordsDeclaration : Me.tbDescription.Text = My.Resources.Resources.BPA_RecordsDeclaration_Description
                Case FBEnumerations.RouteType.RecordsDestruction : Me.tbDescription.Text = My.Resources.Resources.BPA_RecordsDestruction_Description
                ' Reached for any route type without its own description resource.
                Case Else : Me.tbDescription.Text = My.Resources.Resources.BPA_NoProcessSelected_Description
            End Select
        Else
            Me.btnCreateProcess.Enabled = False
        End If
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Me.OKSave_Execute()
    End Sub

    ''' <summary>
    ''' Setting DialogResult to OK closes the modal dialog, while None keeps it open. If nothing is
    ''' selected, for example after a double-click on empty space, nothing happens.
    ''' </summary>
    Private Sub OKSave_Execute()
        If ListView1.SelectedItems.Count > 0 Then
            ' Auto-Index without indexing templates shows a warning. Whether the user picks OK or
            ' Cancel, the dialog stays open, and Cancel only resets the cursor.
            If DirectCast(ListView1.SelectedItems(0).Tag, FBEnumerations.RouteType) = FBEnumerations.RouteType.AutoIndex AndAlso Not m_IndexingTemplatesFound Then
                If MessageBox.Show(My.Resources.Resources.Admin_Viewer_String343, My.Resources.Resources.Admin_Viewer_String344, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    Me.Cursor = Cursors.Default
                End If
                ' Keeps the dialog open so the user can pick another process or close it.
                Me.DialogResult = Windows.Forms.DialogResult.None

            'Active Directory Sync Requires the AD config option.  Prompt the user is trying to create a BPA when sync is not enabled.
            ElseIf DirectCast(ListView1.SelectedItems(0).Tag, FBEnumerations.RouteType) = FBEnumerations.RouteType.ActiveDirectory AndAlso Not m_ADSyncEnabled Then
                If MessageBox.Show(My.Resources.Resources.Admin_Viewer_ADSyncNotEnabled, My.Resources.Resources.Admin_Viewer_ADSyncNotEnabledCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    Me.Cursor = Cursors.Default
                End If
                Me.DialogResult = Windows.Forms.DialogResult.None
            Else
                ' Only reached when the selected type has no unmet prerequisite, which is what
                ' lets the dialog return OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub
End Class
End Namespace
