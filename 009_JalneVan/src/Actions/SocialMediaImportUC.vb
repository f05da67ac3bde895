Imports System.Windows.Forms


Namespace Actions
Public Class SocialMediaImportUC

    Implements IDataValidatingUserConrol

#Region "IDataValidatingUserControl Implementation"

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean _
                    Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function

#End Region

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click

        Dim document = XDocument.Load("http://search.twitter.com/search.atom?q=jalnevan")
        Dim atomNameSpace As XNamespace = "http://www.w3.org/2005/Atom"
    End Sub

    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged

        ' The TypeOf check guards the CType below; with no selection or a non-Project item, the
        ' three field lists keep their old contents.
        If cboProject.SelectedIndex <> -1 And TypeOf cboProject.SelectedItem Is Project Then

            Dim oProject As Project = CType(cboProject.SelectedItem, Project)

            ' Fields are loaded only on first use of a project, and later selections reuse them.
            If Not oProject.Fields.Filled Then oProject.Fields.Fill()
            ' Each list is cleared first so switching projects never mixes fields from two
            ' projects.
            cboMediaField.Items.Clear()
            cboMediaField.DisplayMember = "Name"
            cboMediaField.ValueMember = "FieldID"

            cboDateField.Items.Clear()
            cboDateField.DisplayMember = "Name"
            cboDateField.ValueMember = "FieldID"

            cboSearchPhraseField.Items.Clear()
            cboSearchPhraseField.DisplayMember = "Name"
            cboSearchPhraseField.ValueMember = "FieldID"

            ' A Twitter ID  has to be on Text field. 
            ' A Date text field should contain the date the tweet was created
            ' Tweet Text has to be on a text field.
            ' A search phrase has to be on a text field

            For Each f As Field In oProject.Fields

                ' Only date-type fields go to the date list; every other type, not just text, is
                ' offered for the post text and search phrase.
                If f.Type = FBEnumerations.FieldType.DateField Then

                    cboDateField.Items.Add(f)
                Else
                    cboMediaField.Items.Add(f)
                    cboSearchPhraseField.Items.Add(f)

                End If
            Next
        End If
    End Sub
End Class
End Namespace
