' Backs a detail form for editing one extended property. The constructor fills the
' reference-object-type list, and the Validating handler cancels when the key is blank or the
' reference object ID is not a whole number. The sub-properties button opens a nested
' ExtendedPropertyEditForm on the property held in XP, so XP must be set before that button does
' anything.
Imports System.ComponentModel

Namespace UI.Forms
Partial Public Class ExtendedPropertyEditFormDetail

    Public Property XP As ExtendedProperty
        Get
            Return m_XP
        End Get
        Set(value As ExtendedProperty)
            m_XP = value
        End Set
    End Property

    Private m_XP As ExtendedProperty

    Public Sub New()

        MyBase.New

        InitializeComponent()

        ' The combo box holds the enum values themselves rather than strings, sorted by their
        ' underlying numbers.
        For Each ot As FBEnumerations.ObjectType In System.Enum.GetValues(GetType(FBEnumerations.ObjectType))
            Me.cboReferenceObjectType.Items.Add(ot)
        Next

    End Sub

    Private Sub ExtendedPropertyEditFormDetail_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = My.Resources.Resources.Ext_Prop_String4
    End Sub

    Private Sub ExtendedPropertyEditForm_Validating(sender As Object, e As CancelEventArgs) Handles Me.Validating

        Dim CE As CancelEventArgs = e

        If String.IsNullOrWhiteSpace(Me.txtPropertyKey.Text) Then

            MessageBox.Show(My.Resources.Resources.Ext_Prop_String5, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CE.Cancel = True

        Else

            Dim tmp As Long 'Just for validation..

            ' An empty ID or text such as "12a" fails and cancels, while " 42 " passes because
            ' surrounding spaces are allowed.
            If Not Long.TryParse(Me.txtReferenceObjectID.Text, tmp) Then

                MessageBox.Show(My.Resources.Resources.Ext_Prop_String6, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                CE.Cancel = True

            Else

            End If

        End If

    End Sub
    Private Sub btnSubProps_Click(sender As Object, e As EventArgs) Handles btnSubProps.Click

        If Me.m_XP IsNot Nothing Then

            Using EPED As New ExtendedPropertyEditForm
                EPED.FBBase = Me.m_XP
                ' The dialog result is not acted on here.
                If EPED.ShowDialog = DialogResult.OK Then
                End If
            End Using

        End If

    End Sub
End Class
End Namespace
