<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_UserTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OEM_UserTermUC))
        Me.lsvUsers = New System.Windows.Forms.ListView()
        Me.UserName = New System.Windows.Forms.ColumnHeader()
        Me.UserDisplayName = New System.Windows.Forms.ColumnHeader()
        Me.Email = New System.Windows.Forms.ColumnHeader()
        Me.UserID = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lsvUsers
        '
        Me.lsvUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.UserName, Me.UserDisplayName, Me.Email, Me.UserID})
        resources.ApplyResources(Me.lsvUsers, "lsvUsers")
        Me.lsvUsers.Name = "lsvUsers"
        Me.lsvUsers.UseCompatibleStateImageBehavior = False
        Me.lsvUsers.View = System.Windows.Forms.View.Details
        '
        'UserName
        '
        resources.ApplyResources(Me.UserName, "UserName")
        '
        'UserDisplayName
        '
        resources.ApplyResources(Me.UserDisplayName, "UserDisplayName")
        '
        'Email
        '
        resources.ApplyResources(Me.Email, "Email")
        '
        'UserID
        '
        resources.ApplyResources(Me.UserID, "UserID")
        '
        'OEM_UserTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lsvUsers)
        Me.Name = "OEM_UserTermUC"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lsvUsers As ListView
    Friend WithEvents UserName As ColumnHeader
    Friend WithEvents UserDisplayName As ColumnHeader
    Friend WithEvents Email As ColumnHeader
    Friend WithEvents UserID As ColumnHeader
End Class
