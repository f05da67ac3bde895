' Searches logged system errors and shows the details of a chosen entry. The search button turns
' the four filter inputs into a report request and runs it through the business object passed to
' the constructor. It then binds the first returned table to the grid. Double-clicking a row
' copies its cells into an exception viewer hosted in a temporary dialog.
Imports JalneVan.Business
Imports System.Windows.Forms

Namespace UI.Forms
Public Class FBExceptionConsole

    Private m_FBBusiness As BaseBusiness

    ''' <summary>
    ''' Frees the unmanaged icon handle created for each detail dialog.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (hIcon As IntPtr) As Boolean
    Public Property FBBusiness() As BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(value As BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property

    ''' <summary>
    ''' Each click builds a new report, so every search sends all four filters, and blank textboxes
    ''' are passed as empty text.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim rSysErrors As New JalneVan.Report
        Dim parm As JalneVan.ReportParm
        Dim ds As DataSet

        '// Create criteria row
        rSysErrors.Name = "System Errors Report"
        rSysErrors.Source = "FBReport_SystemErrors"

        parm = New JalneVan.ReportParm

        parm.Name = "ExceptionID"
        parm.Description = "Filter"
        parm.Type = FBEnumerations.ReportParmType.Text
        parm.Size = 4000
        parm.Value = txtErrorID.Text

        rSysErrors.ReportParms.Add(parm)

        parm = New JalneVan.ReportParm

        parm.Name = "StartDate"
        parm.Description = "Filter"
        parm.Type = FBEnumerations.ReportParmType.DateField
        parm.Size = 4000
        ' An unchecked picker sends String.Empty instead of its displayed date.
        parm.Value = If(dtPickerStartDate.Checked, dtPickerStartDate.Value.ToShortDateString(), String.Empty)

        rSysErrors.ReportParms.Add(parm)

        parm = New JalneVan.ReportParm

        parm.Name = "EndDate"
        parm.Description = "Filter"
        parm.Type = FBEnumerations.ReportParmType.DateField
        parm.Size = 4000
        parm.Value = If(dtPickerEndDate.Checked, dtPickerEndDate.Value.ToShortDateString(), String.Empty)

        rSysErrors.ReportParms.Add(parm)

        parm = New JalneVan.ReportParm

        parm.Name = "MessageText"
        parm.Description = "Filter"
        parm.Type = FBEnumerations.ReportParmType.Text
        parm.Size = 4000
        parm.Value = txtMessageText.Text

        rSysErrors.ReportParms.Add(parm)

        ds = m_FBBusiness.RunReport(rSysErrors)

        ' Only the first table of the result is shown, so column sizing is applied again after
        ' every search.
        DataGridView1.DataSource = ds.Tables(0)
        For Each column As DataGridViewColumn In DataGridView1.Columns
            ' The stack trace column takes the leftover width, and the other columns size to their
            ' contents.
            If column.HeaderText.Equals("StackTrace") Then
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                If column.HeaderText.Equals("ErrorId") Then
                    ' Only the header text changes here; the column name used by cell lookups
                    ' stays as it was.
                    column.HeaderText = "Error ID"
                    column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Else
                    column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                End If
            End If
        Next


        DataGridView1.Columns("StackTrace").Visible = True
    End Sub

    Public Sub New(FBBusiness As BaseBusiness)

        InitializeComponent()

        '// Necessary to set the bus
        Me.FBBusiness = FBBusiness
    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        ' A double-click on the header row reports RowIndex -1, which has no data row behind it.
        If e.RowIndex < 0 Then Return

        Dim errrView As New FBExceptionViewer()
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        Dim frm As New Form()

        '// Set icon and parms
        Dim hIcon As IntPtr = My.Resources.FB_Admin_16.GetHicon()
        frm.Icon = Icon.FromHandle(hIcon)
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterParent
        frm.MaximizeBox = False
        frm.Height = 390
        frm.Width = 380
        frm.Text = "Log"

        ' The viewer's close button casts its Parent to Form, so the viewer must be added directly
        ' to this form.
        frm.Controls.Add(errrView)
        errrView.Dock = DockStyle.Fill
        frm.WindowState = FormWindowState.Normal


        errrView.txtErrorID.Text = row.Cells("ErrorID").Value.ToString()
        errrView.txtDate.Text = row.Cells("Date").Value.ToString()
        errrView.txtMessage.Text = row.Cells("Message").Value.ToString()
        errrView.txtStackTrace.Text = row.Cells("StackTrace").Value.ToString()

        frm.ShowDialog()
        frm.Dispose()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
    End Sub
End Class
End Namespace
