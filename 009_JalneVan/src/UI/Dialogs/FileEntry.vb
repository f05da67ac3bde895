Namespace UI.Forms

    ''' <summary>
    ''' Index entry for a new file (shown through BaseControl.ShowDialog): one box per project
    ''' field. On OK the values go into the file given as FBObject.
    ''' </summary>
    Public Class FileEntry
        Inherits BaseControl

        Public Property Fields As FieldCollection
        Private pnlFields As New TableLayoutPanel
        Private m_Boxes As New Dictionary(Of Integer, TextBox)

        Public Sub New()
            Me.FBCaptionTitle = "File Entry"
            Me.Size = New Size(420, 360)
            pnlFields.Dock = DockStyle.Fill
            pnlFields.AutoScroll = True
            pnlFields.ColumnCount = 2
            Me.Controls.Add(pnlFields)
        End Sub

        Private Sub FileEntry_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            Dim F As File = TryCast(FBObject, File)
            If Fields Is Nothing Then Exit Sub
            For Each Fld As Field In Fields
                Dim Lbl As New System.Windows.Forms.Label
                Lbl.Text = Fld.Name
                Lbl.AutoSize = True
                Dim Box As New TextBox
                Box.Width = 250
                If F IsNot Nothing Then Box.Text = F.Field(Fld.Number)
                m_Boxes(Fld.Number) = Box
                pnlFields.Controls.Add(Lbl)
                pnlFields.Controls.Add(Box)
            Next
        End Sub

        Public Overrides Function FBObjectUpdate() As DialogResult
            Dim F As File = TryCast(FBObject, File)
            If F IsNot Nothing Then
                For Each Item As KeyValuePair(Of Integer, TextBox) In m_Boxes
                    F.Field(Item.Key) = Item.Value.Text
                Next
            End If
            Return DialogResult.OK
        End Function

        ''' <summary>
        ''' Drops what was typed once the new file is given up (its save failed or was cancelled).
        ''' </summary>
        Public Sub FileEntryUnload()
            For Each Box As TextBox In m_Boxes.Values
                Box.Text = String.Empty
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Find File (shown through BaseControl.ShowDialog, or placed on a form): a from and a to box
    ''' per project field. On OK the values go into FileFilter (Field and FieldTo).
    ''' </summary>
    Public Class FileSearch
        Inherits BaseControl

        Public Property Fields As FieldCollection
        Public Property FileFilter As Filter.FileFilter
        ''' <summary>
        ''' Set by the workflow file search form (frmWFFileSearch).
        ''' </summary>
        Public Property ApplyVariables As Boolean
        ''' <summary>
        ''' One FlowLayoutPanel a field, holding its label and the boxes FIELDn and FIELDTOn (the
        ''' workflow find form reads and fills them by these names).
        ''' </summary>
        Friend WithEvents FlowLayoutPanel1 As New FlowLayoutPanel
        Private m_Boxes As New Dictionary(Of Integer, TextBox())

        Public Sub New()
            Me.FBCaptionTitle = "Find File"
            Me.Size = New Size(520, 360)
            FlowLayoutPanel1.Dock = DockStyle.Fill
            FlowLayoutPanel1.AutoScroll = True
            FlowLayoutPanel1.FlowDirection = FlowDirection.TopDown
            FlowLayoutPanel1.WrapContents = False
            Me.Controls.Add(FlowLayoutPanel1)
        End Sub

        Private Sub FileSearch_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            If Fields Is Nothing Then Exit Sub
            For Each Fld As Field In Fields
                Dim Lbl As New System.Windows.Forms.Label
                Lbl.Text = Fld.Name
                Lbl.AutoSize = True
                Dim Boxes() As TextBox = {New TextBox With {.Width = 170, .Name = "FIELD" & Fld.Number}, New TextBox With {.Width = 170, .Name = "FIELDTO" & Fld.Number}}
                If FileFilter IsNot Nothing Then
                    Boxes(0).Text = FileFilter.Field(Fld.Number)
                    Boxes(1).Text = FileFilter.FieldTo(Fld.Number)
                End If
                m_Boxes(Fld.Number) = Boxes
                Dim Row As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
                Row.Controls.AddRange(New Control() {Lbl, Boxes(0), Boxes(1)})
                FlowLayoutPanel1.Controls.Add(Row)
            Next
        End Sub

        Public Overrides Function FBObjectUpdate() As DialogResult
            If FileFilter IsNot Nothing Then
                For Each Item As KeyValuePair(Of Integer, TextBox()) In m_Boxes
                    FileFilter.Field(Item.Key) = Item.Value(0).Text
                    FileFilter.FieldTo(Item.Key) = Item.Value(1).Text
                Next
            End If
            Return DialogResult.OK
        End Function

    End Class

End Namespace
