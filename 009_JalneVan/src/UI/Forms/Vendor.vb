Imports System.ComponentModel
Imports JalneVan.UI.Forms

Namespace UI.Forms
Partial Public Class Vendor
    Inherits BaseControl
    ''' <summary>
    ''' Typed reference to the same object held in m_FBObject, assigned by InitData and read by the
    ''' property methods below.
    ''' </summary>
    Dim MyControl As JalneVan.Vendor

#Region " Control Events "

    Private Sub Vendor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ActiveControl = VendorName
        ' Focuses the name box with the caret placed after any existing text.
        VendorName.Select(VendorName.TextLength, VendorName.TextLength)
    End Sub

#End Region

#Region " Property Overrides "
    ''' <summary>
    ''' Over rides the design view and sets the controls default data
    ''' </summary>
    Protected Overrides Sub InitData()
        'Object_Properties
        If m_FBObject Is Nothing Then
            ' With no component supplied, a new Vendor is created and stored as m_FBObject so the
            ' base class works on this same instance.
            MyControl = New JalneVan.Vendor
            m_FBObject = MyControl
        Else
            ' CType throws if the supplied object is not a Vendor.
            MyControl = CType(m_FBObject, JalneVan.Vendor)
        End If

        'Set control caption
        m_CaptionTitle = My.Resources.Vendor_String2

    End Sub

    Protected Overrides Sub GetProperties()
        Try

            ' Exceptions here are reported with a resource message and not rethrown.
            MyBase.GetProperties()

            With MyControl
            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Vendor_String1)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Sets the value from the control by clsName to the public property of the component
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As DialogResult

        ' A name of only whitespace counts as empty, so Cancel is returned before the base update
        ' writes anything.
        If VendorName.Text.Trim.Length = 0 Then
            Me.HandleError(CType(VendorName, Control), My.Resources.Vendor_String3)
            Return Windows.Forms.DialogResult.Cancel
        Else
            ' Clears any earlier error mark once the name is valid.
            ErrorProvider1.SetError(VendorName, String.Empty)
        End If

        Try
            MyBase.FBObjectUpdate()

            With MyControl
            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Vendor_String2, ex)
            ' OK is returned only when validation and the base update both succeed.
            Return Windows.Forms.DialogResult.Cancel
        Finally
        End Try
        Return DialogResult.OK
    End Function
#End Region

End Class
End Namespace
