' Edits a JalneVan.Widget through a form built on BaseControl. InitData reuses the widget already
' held in m_FBObject or creates a new one, then gives that same object to every bound input
' control. GetProperties always runs InitData before the base load. FBObjectUpdate requires a name
' and a title before it hands off to the base update. Leaving the name box fills in default
' control paths, and the Rights choice turns the group selector on or off.
Imports Core.Models
Imports Core.Models.Enums

Namespace UI.Forms
Public Class Widget
    Inherits BaseControl

    Private Sub Widget_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ActiveControl = txtWidgetName
        ' Starting the selection at the text length puts the caret after any existing name rather
        ' than selecting it.
        txtWidgetName.Select(txtWidgetName.TextLength, txtWidgetName.TextLength)
    End Sub

    Private Sub txtWidgetName_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidgetName.LostFocus
        If Not String.IsNullOrWhiteSpace(txtWidgetName.Text) Then
            ' Only empty fields get a default, so typed paths are kept; a name of "News" gives
            ' "Widgets/News/widget.ascx" and "Widgets/News/edit.ascx".
            If String.IsNullOrWhiteSpace(txtWidgetURL.Text) Then
                txtWidgetURL.Text = String.Format("Widgets/{0}/widget.ascx", txtWidgetName.Text)
            End If
            If String.IsNullOrWhiteSpace(txtEditURL.Text) Then
                txtEditURL.Text = String.Format("Widgets/{0}/edit.ascx", txtWidgetName.Text)
            End If
        End If
    End Sub

    Dim MyControl As JalneVan.Widget
    Dim _RightsPluginList As ArrayList

    Protected Overrides Sub InitData()
        ' An existing object means an edit, so it is cast and reused; otherwise a new widget
        ' becomes the shared object.
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Widget
            m_FBObject = MyControl
        Else
            MyControl = CType(m_FBObject, JalneVan.Widget)
        End If
        m_CaptionTitle = My.Resources.Widget_String_1
        txtWidgetName.FBObject = m_FBObject
        txtWidgetTitle.FBObject = m_FBObject
        txtWidgetURL.FBObject = m_FBObject
        txtEditURL.FBObject = m_FBObject
        txtColNum.FBObject = m_FBObject
        txtRowNum.FBObject = m_FBObject
        chkActive.FBObject = m_FBObject
        chkConfigurable.FBObject = m_FBObject
        chkDefault.FBObject = m_FBObject
    End Sub

    Protected Overrides Sub GetProperties()
        'Init the Data
        InitData()

        Try
            MyBase.GetProperties()
            With MyControl
            End With
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Project_String1)
        End Try


    End Sub

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        ' Old error markers are cleared first so a corrected field stops showing its earlier
        ' error.
        ErrorProvider1.SetError(txtWidgetName, String.Empty)
        ErrorProvider1.SetError(txtWidgetTitle, String.Empty)

        ' The check stops at the first failure, so the title is not checked while the name is
        ' blank.
        If txtWidgetName.Text.Trim.Length = 0 Then
            HandleError(txtWidgetName, My.Resources.Widget_String_2)
            Return Windows.Forms.DialogResult.Cancel
        Else
            ErrorProvider1.SetError(txtWidgetName, String.Empty)
        End If
        If txtWidgetTitle.Text.Trim.Length = 0 Then
            HandleError(txtWidgetTitle, My.Resources.Widget_String_3)
            Return Windows.Forms.DialogResult.Cancel
        Else
            ErrorProvider1.SetError(txtWidgetTitle, String.Empty)
        End If
        
        Try
            With MyControl
                MyBase.FBObjectUpdate()
            End With
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Project_String1, ex)
            Return Windows.Forms.DialogResult.Cancel
        End Try
        Return Windows.Forms.DialogResult.OK
    End Function

  
    Private Sub Rights_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rights.SelectedIndexChanged
        ' Choices 0 to 2 empty and disable the selector and mark each held group Unchanged; choice
        ' 3 enables it; any other index changes nothing.
        If Rights.SelectedIndex = 0 Or Rights.SelectedIndex = 1 Or Rights.SelectedIndex = 2 Then
            Dim Groups = CType(FbSelector1.TempCol, BaseCollection)
            If Groups Is Nothing Then
            Else
                For i As Integer = Groups.Count - 1 To 0 Step -1
                    Groups(i).SyncFlag = ObjectSyncFlag.Unchanged
                Next
            End If
            FbSelector1.listBox1.Items.Clear()
            FbSelector1.Enabled = False
        Else
            If Rights.SelectedIndex = 3 Then
                FbSelector1.Enabled = True
            End If
        End If
    End Sub

    Private Sub TabGroupInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabGroupInformation.Click

    End Sub
End Class
End Namespace
