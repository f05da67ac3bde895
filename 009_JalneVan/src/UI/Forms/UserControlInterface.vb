' Contract for a user control that edits FBObject, can show itself as a dialog with an optional
' caption, and writes changes back through FBObjectUpdate.
Imports System.Windows.Forms

Namespace UI.Forms

    Public Interface UserControlInterface

		Property FBObject() As Object
		Property FBCaptionTitle As String
		WriteOnly Property FormParent() As Control

		Function ShowDialog() As DialogResult
		Function ShowDialog(FormCaption As String) As DialogResult
		Function FBObjectUpdate() As DialogResult
		Sub GetProperties()

	End Interface

End Namespace
