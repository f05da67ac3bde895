<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_GroupTermUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OEM_GroupTermUC))
        Me.lsvGroups = New System.Windows.Forms.ListView()
        Me.GroupName = New System.Windows.Forms.ColumnHeader()
        Me.GroupID = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lsvGroups
        '
        Me.lsvGroups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.GroupName, Me.GroupID})
        resources.ApplyResources(Me.lsvGroups, "lsvGroups")
        Me.lsvGroups.Name = "lsvGroups"
        Me.lsvGroups.UseCompatibleStateImageBehavior = False
        Me.lsvGroups.View = System.Windows.Forms.View.Details
        '
        'GroupName
        '
        resources.ApplyResources(Me.GroupName, "GroupName")
        '
        'GroupID
        '
        resources.ApplyResources(Me.GroupID, "GroupID")
        '
        'OEM_GroupTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lsvGroups)
        Me.Name = "OEM_GroupTermUC"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lsvGroups As ListView
    Friend WithEvents GroupName As ColumnHeader
    Friend WithEvents GroupID As ColumnHeader
End Class
