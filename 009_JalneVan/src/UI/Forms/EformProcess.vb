' Dialog for naming an eform process. InitData takes the edited process, or a new one, and finds
' its project. FBObjectUpdate checks the name against that project before saving through the base
' class. A name that is blank after trimming, or already held by another process, flags the text
' box and returns Cancel.
Imports System.Drawing.Printing
Namespace UI.Forms
Public Class EformProcess

#Region " Private Variables"
    Private MyControl As JalneVan.EformProcess
    Private _FBProject As JalneVan.Project = Nothing
#End Region

    Private Sub EformProcess_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.ProcessName
        ' Places the caret after any existing name.
        Me.ProcessName.Select(Me.ProcessName.TextLength, Me.ProcessName.TextLength)
    End Sub


    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.EformProcess
        Else
            MyControl = CType(m_FBObject, JalneVan.EformProcess)
        End If
        m_CaptionTitle = My.Resources.Eform_Process_String1
        _FBProject = CType(MyControl.FindParent(FBEnumerations.ObjectType.Project), JalneVan.Project)

    End Sub
    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Eform_Process_String1)
        End Try
    End Sub
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        Try


            If Me.ProcessName.Text.Trim.Length = 0 Then
                HandleError(ProcessName, My.Resources.Eform_Process_String2)
                Return windows.forms.DialogResult.Cancel
            End If
            ' Clears an earlier error mark once the name is non-blank.
            ErrorProvider1.SetError(Me.ProcessName, String.Empty)

            ' Stores the trimmed name so the duplicate check and the saved value agree.
            Me.ProcessName.Text = Me.ProcessName.Text.Trim()

            ' Check for Duplicate Name


            _FBProject.EformProcesses.Filter.Name = Me.ProcessName.Text
            ' Reloads the project's processes with the name filter set to this name.
            _FBProject.EformProcesses.Fill()
            ' Only the first returned record is compared. Renaming process 7 to a name held by
            ' process 9 returns Cancel. Keeping process 7's own name finds ID 7 and passes.
            If _FBProject.EformProcesses.TotalCount > 0 Then
                'If a record comes back with in the Collection and its ID is not the ID of this object
                ' then another process already has this name
                If MyControl.EformProcessID <> _FBProject.EformProcesses(0).EformProcessID Then
                    HandleError(ProcessName, My.Resources.Eform_Process_DuplicateName)
                    Return DialogResult.Cancel
                End If
            End If
            MyBase.FBObjectUpdate()

        Catch ex As Exception
            ' An exception from validation or saving is reported and gives Cancel.
            FBFunctions.HandleError(My.Resources.Eform_Process_String1)
            Return windows.forms.DialogResult.Cancel
        End Try
        ' Reached only when the save completed without an exception.
        Return windows.forms.DialogResult.OK
    End Function
End Class
End Namespace
