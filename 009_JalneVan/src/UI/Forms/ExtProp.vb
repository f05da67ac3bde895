' Shows a passed-in object's properties in a PropertyGrid. InitData binds the object and sets the
' caption, GetProperties defers to the base form, and FBObjectUpdate runs the base update, turning
' any exception into an error message and Cancel.
Namespace UI.Forms
Public Class ExtProp

    Private MyControl As JalneVan.Base

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Ext_Prop_String1)
            Return System.Windows.Forms.DialogResult.Cancel
        End Try
        Return System.Windows.Forms.DialogResult.OK
    End Function

    Protected Overrides Sub InitData()

        ' With no object passed, MyControl stays Nothing and the grid shows nothing.
        If m_FBObject Is Nothing Then

        Else
            MyControl = m_FBObject
        End If

        m_CaptionTitle = My.Resources.Ext_Prop_String2
        PropertyGrid1.SelectedObject = MyControl
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            With MyControl
                MyBase.GetProperties()
            End With
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Ext_Prop_String3)
        End Try
    End Sub
End Class
End Namespace
